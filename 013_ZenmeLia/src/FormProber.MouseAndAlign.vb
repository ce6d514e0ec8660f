Imports HWControl
Imports HWComControls
Imports HWVDBConvert
Imports HWVDBDatabase
Imports HWVDBDatabase.GlobalData
Imports DorrovelAlign
Imports TaltaRio
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports DorrovelAcquisition
Imports System.Data.OleDb
Imports System.Drawing.Printing

Partial Public Class FormProber
    Inherits System.Windows.Forms.Form

#Region "Private variables"


#End Region

    ''' <summary>
    ''' Calculates the XY image coordinates
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Sub CalcMouseXY(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picOffset.MouseMove, picRealign.MouseMove, _
     picAlign.MouseMove, picPanelize.MouseMove, picTeach.MouseMove, picCamera.MouseMove, picAcquire.MouseMove
        Dim sngpacing As Double
        'Position the cursor on the image and mouseclick to move prober
        Dim MouseYPos As Double
        Dim MouseXPos As Double
        Dim ibmpdatacnvrt As Double
        Dim iCamera As Integer
        Dim objpicturebox As PictureBox
        Dim objGraphics As Graphics

        Try
            'objpicturebox is the picture box that holds the image

            objpicturebox = CType(sender, PictureBox)
            If objpicturebox Is Nothing Then Exit Sub
            If objpicturebox.Image Is Nothing Then Exit Sub
            ' Ratio of bitmap pixels to displayed pixels, based on width alone and applied to both
            ' axes. For example, a 1280-wide image in a 640-wide box gives 2.
            ibmpdatacnvrt = objpicturebox.Image.Width / objpicturebox.ClientSize.Width 'delwidth/pictbox.clientsize(height or width)

            'Mouse X & Y and pixel locations. X & Y in pixel at these function
            'points to the the second statement in the code where the floating
            'point numbers m_XFactor and m_YFactor are in microns.
            ' = finds either the X center of prober if did not align, or prober
            ' position during align in find center X location
            'The double is returned to next function as MouseXPos and MouseYPos
            iCamera = GetCamera()

            ' With positive box sizes, both products are positive only when e.X and e.Y are both
            ' above 0. Only then are the offsets and the readout updated.
            If ConvertToDouble((objpicturebox.Width)) * ConvertToDouble(e.X) > 0 And ConvertToDouble(objpicturebox.Height) * ConvertToDouble(e.Y) > 0 Then
                If iCamera = 0 Then
                    ' Camera 0 measures X as centre minus pointer, and other cameras measure
                    ' pointer minus centre. Example: box width 640, e.X 400, ratio 2 gives -160
                    ' for camera 0 and +160 otherwise.
                    m_MouseX = ((objpicturebox.ClientSize.Width / 2) - e.X) * ibmpdatacnvrt
                    ' The readout value is the pixel offset times the camera's factor, passed
                    ' through ConvertUOM between the user's unit and microns.
                    MouseXPos = ConvertToDouble(g_Dorrovel.ConvertUOM((m_MouseX * m_XFactor), g_Dorrovel.m_UnitOfMeasure, "Microns"))
                Else
                    m_MouseX = (e.X - (objpicturebox.ClientSize.Width / 2)) * ibmpdatacnvrt
                    MouseXPos = ConvertToDouble(g_Dorrovel.ConvertUOM((m_MouseX * m_XFactor2), g_Dorrovel.m_UnitOfMeasure, "Microns"))
                End If

                'Find the Y center
                m_MouseY = (e.Y - (objpicturebox.ClientSize.Height / 2)) * ibmpdatacnvrt
                If iCamera = 0 Then
                    MouseYPos = ConvertToDouble(g_Dorrovel.ConvertUOM((m_MouseY * m_YFactor), g_Dorrovel.m_UnitOfMeasure, "Microns"))
                Else
                    MouseYPos = ConvertToDouble(g_Dorrovel.ConvertUOM((m_MouseY * m_YFactor2), g_Dorrovel.m_UnitOfMeasure, "Microns"))
                End If
                'Send to the next function
                DisplayMouseXYPosition(MouseXPos.ToString, MouseYPos.ToString)
            End If

            Select Case TabControl.SelectedIndex
                Case 4
                    ' Spacing is shown only while the acquire panel is enabled. The pointer's
                    ' absolute position is the readout offset plus the tab 4 X/Y text box.
                    If pnlAcquire.Enabled = True Then
                        'If user selected to move to Z1 position then always calculate the distance from defined Z1 to defined Z2 position.
                        'Subtract the X and Y offsets since the defined Z1 and Z2 X and Y coordinates are based on "Un-Offsetted" coordinates.
                        If rbAcquireZ1.Checked Then
                            ' Both coordinates of the opposite point must be nonzero. Otherwise
                            ' spacing stays 0, which is below any positive minimum and so shows
                            ' red.
                            If Not (m_dAcquireZ2X = 0) And Not (m_dAcquireZ2Y = 0) Then

                                ' Euclidean distance from the pointer's absolute position to the
                                ' stored Z2 point, with the offset removed. Example: dx 3000 and
                                ' dy 4000 give 5000.
                                sngpacing = Math.Sqrt((MouseXPos + ConvertToDouble(m_TextBoxes(4).TextBoxXPos.Text) - ConvertToDouble(g_Dorrovel.ConvertUOM(m_dAcquireZ2X - m_XYZOffset.XOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))) ^ 2 + _
                                                       (MouseYPos + ConvertToDouble(m_TextBoxes(4).TextBoxYPos.Text) - ConvertToDouble(g_Dorrovel.ConvertUOM(m_dAcquireZ2Y - m_XYZOffset.YOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))) ^ 2)
                            Else
                                sngpacing = 0
                            End If
                        Else
                            ' Moving Z2 measures against the stored Z1 point, using the same rules
                            ' as the Z1 branch.
                            If Not (m_dAcquireZ1X = 0) And Not (m_dAcquireZ1Y = 0) Then
                                sngpacing = Math.Sqrt((MouseXPos + ConvertToDouble(m_TextBoxes(4).TextBoxXPos.Text) - ConvertToDouble(g_Dorrovel.ConvertUOM(m_dAcquireZ1X - m_XYZOffset.XOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))) ^ 2 + _
                                                       (MouseYPos + ConvertToDouble(m_TextBoxes(4).TextBoxYPos.Text) - ConvertToDouble(g_Dorrovel.ConvertUOM(m_dAcquireZ1Y - m_XYZOffset.YOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))) ^ 2)

                            Else
                                sngpacing = 0
                            End If
                        End If

                        ' The text is painted directly onto the control and is not part of the
                        ' image, so the next repaint of picAcquire erases it. The grey fill first
                        ' clears the previous value at the same spot.
                        objGraphics = picAcquire.CreateGraphics()
                        objGraphics.FillRectangle(Brushes.LightGray, 9, 9, 100, SystemFonts.DefaultFont.Height + 2)

                        ' Green only when spacing is strictly above the prober's minimum for the
                        ' g_OptHardware(32) setting and strictly below the converted 25000 limit.
                        ' Equal values show red.
                        If sngpacing > ConvertToDouble(g_Dorrovel.ConvertUOM((g_Prober.GetMinimumSpacing(CInt(g_OptHardware(32)))), g_Dorrovel.m_UnitOfMeasure, "Microns")) And sngpacing < ConvertToDouble(g_Dorrovel.ConvertUOM(25000, g_Dorrovel.m_UnitOfMeasure, "Microns")) Then
                            objGraphics.DrawString("Spacing: " & CInt(sngpacing).ToString.PadRight(8), SystemFonts.DefaultFont, Brushes.Green, 10, 10)
                        Else
                            objGraphics.DrawString("Spacing: " & CInt(sngpacing).ToString.PadRight(8), SystemFonts.DefaultFont, Brushes.Red, 10, 10)
                        End If
                        objGraphics.Dispose()

                    End If
                Case 2
                    ' The teach readout needs its own image loaded, even when the event came from
                    ' another picture box.
                    If picTeach.Image Is Nothing Then Exit Sub
                    ' Spacing is drawn on the teach tab only for two-pin setups.
                    If IsTwoPin() Then
                        'If user selected to move to Z1 position then always calculate the distance from defined Z1 to defined Z2 position.
                        'Subtract the X and Y offsets since the defined Z1 and Z2 X and Y coordinates are based on "Un-Offsetted" coordinates.
                        If rbTeachProbeRight.Checked Then
                            If Not (m_dTeachZ2X = 0) And Not (m_dTeachZ2Y = 0) Then
                                sngpacing = Math.Sqrt((MouseXPos + ConvertToDouble(m_TextBoxes(2).TextBoxXPos.Text) - ConvertToDouble(g_Dorrovel.ConvertUOM(m_dTeachZ2X - m_XYZOffset.XOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))) ^ 2 + _
                                                       (MouseYPos + ConvertToDouble(m_TextBoxes(2).TextBoxYPos.Text) - ConvertToDouble(g_Dorrovel.ConvertUOM(m_dTeachZ2Y - m_XYZOffset.YOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))) ^ 2)
                            Else
                                sngpacing = 0
                            End If
                        Else
                            If Not (m_dTeachZ1X = 0) And Not (m_dTeachZ1Y = 0) Then
                                sngpacing = Math.Sqrt((MouseXPos + ConvertToDouble(m_TextBoxes(2).TextBoxXPos.Text) - ConvertToDouble(g_Dorrovel.ConvertUOM(m_dTeachZ1X - m_XYZOffset.XOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))) ^ 2 + _
                                                       (MouseYPos + ConvertToDouble(m_TextBoxes(2).TextBoxYPos.Text) - ConvertToDouble(g_Dorrovel.ConvertUOM(m_dTeachZ1Y - m_XYZOffset.YOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))) ^ 2)

                            Else
                                sngpacing = 0
                            End If
                        End If

                        objGraphics = picTeach.CreateGraphics()
                        ' The teach readout sits 20 pixels lower than the acquire one (fill at y
                        ' 29, text at y 30) and is padded to 6 characters.
                        objGraphics.FillRectangle(Brushes.LightGray, 9, 29, 100, SystemFonts.DefaultFont.Height + 2)

                        ' The upper limit here is the negated Z offset of m_XYZOffsetDelta, not a
                        ' fixed value. A non-negative ZOffset therefore makes every spacing red.
                        If sngpacing > ConvertToDouble(g_Dorrovel.ConvertUOM((g_Prober.GetMinimumSpacing(CInt(g_OptHardware(32)))), g_Dorrovel.m_UnitOfMeasure, "Microns")) And sngpacing < ConvertToDouble(g_Dorrovel.ConvertUOM(-m_XYZOffsetDelta.ZOffset, g_Dorrovel.m_UnitOfMeasure, "Microns")) Then
                            objGraphics.DrawString("Spacing: " & CInt(sngpacing).ToString.PadRight(6), SystemFonts.DefaultFont, Brushes.Green, 10, 30)
                        Else
                            objGraphics.DrawString("Spacing: " & CInt(sngpacing).ToString.PadRight(6), SystemFonts.DefaultFont, Brushes.Red, 10, 30)
                        End If
                        objGraphics.Dispose()

                    End If
            End Select
        Catch ex As Exception
            ' Any failure in the calculation, such as a non-numeric text box, is reported here and
            ' the readout is left unchanged.
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the X/Y readout strings into the mouse text boxes of the tab chosen by m_TabSel. A
    ''' missing box or a Nothing string leaves that box unchanged.
    ''' </summary>
    Private Sub DisplayMouseXYPosition(ByVal sx As String, ByVal sy As String)
        'This routine displays the XY coordinates stored for this operation
        If m_TabSel < m_TextBoxes.GetLowerBound(0) Or m_TabSel > m_TextBoxes.GetUpperBound(0) Then Exit Sub
        If Not (m_TextBoxes(m_TabSel).TextBoxMouseX Is Nothing) And Not (sx Is Nothing) Then m_TextBoxes(m_TabSel).TextBoxMouseX.Text = sx
        If Not (m_TextBoxes(m_TabSel).TextBoxMouseY Is Nothing) And Not (sy Is Nothing) Then m_TextBoxes(m_TabSel).TextBoxMouseY.Text = sy
    End Sub


    ''' <summary>
    ''' Click image on screen to move prober
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MoveProberXY(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picOffset.MouseDown, picRealign.MouseDown, _
    picAlign.MouseDown, picPanelize.MouseDown, picTeach.MouseDown, picCamera.MouseDown, picAcquire.MouseDown
        ' Position the cursor on the image and mouseclick to move prober
        Dim XPos As Double
        Dim YPos As Double = 0
        Dim StageTheta As Double = 0

        Try
            'Exit if a right click on the image, this will not move prober
            If e.Button = Windows.Forms.MouseButtons.Right Then Exit Sub
            'Exit if no prober is linked
            If g_Prober Is Nothing Then Exit Sub


            'User must select a slot before moving the prober or clicking on the image
            If sender Is picOffset Then
                If cboSlot.Text = "None" Then
                    DisplayMessage("Select a slot before clicking image", MsgBoxStyle.OkOnly, Nothing, True)
                    Exit Sub
                End If
            End If

            'Calculates the XY image coordinates
            CalcMouseXY(sender, e)
            ' In stored image mode the readout and spacing update, but nothing below runs, so no
            ' positions are stored.
            If m_StoredImageMode Then Exit Sub
            'Need to make sure that the Z height is at default position before moving in X and Y direction damage to the probe and pad can occur
            'Move the Z to height 0 and do not move the Theta. 

            'X Y moves must be based on Z0. Make performing an X Y move is done at X0 Y0 where all the alignment was done
            If MoveZ(0, True, True) = False Then Exit Sub

            'Get the current X position, Y position, and Theta position
            GetXYPosition(XPos, YPos, StageTheta, True)
            If Double.IsNaN(XPos) Then DisplayMessage("Unable to read the current XY position.", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Move XY Position", False) : Exit Sub

            'Calculate the current absolute position of the probe in microns for move
            Dim XCurrentPosition As Double
            Dim YCurrentPosition As Double
            If GetCamera() = 0 Then
                ' Target equals the current stage position in the user's unit plus the pixel
                ' offset times the factor. Camera 0 adds (centre minus X) and others subtract (X
                ' minus centre), so both move the same way for the same click. Example: stage
                ' 10000, offset -160, factor 5 gives 9200.
                XCurrentPosition = StringToDouble(g_Dorrovel.ConvertUOM(XPos, "Microns", g_Dorrovel.m_UnitOfMeasure)) + m_MouseX * m_XFactor
                ' Y adds the offset for every camera. Example: stage 2000, offset -280, factor 5
                ' gives 600.
                YCurrentPosition = StringToDouble(g_Dorrovel.ConvertUOM(YPos, "Microns", g_Dorrovel.m_UnitOfMeasure)) + m_MouseY * m_YFactor
            Else
                XCurrentPosition = StringToDouble(g_Dorrovel.ConvertUOM(XPos, "Microns", g_Dorrovel.m_UnitOfMeasure)) - m_MouseX * m_XFactor2
                YCurrentPosition = StringToDouble(g_Dorrovel.ConvertUOM(YPos, "Microns", g_Dorrovel.m_UnitOfMeasure)) + m_MouseY * m_YFactor2
            End If

            'Move the prober in the X and Y and display the coordinates, don't move Theta
            If MoveXY(XCurrentPosition, YCurrentPosition, True, True, False, True, False, False) = False Then

                Exit Sub
            End If
            'During teach accuracy, store these values for Spacing calculation
            If sender Is picAcquire Then
                ' Each radio button is tested on its own, so the click is stored under whichever
                ' of Z1 or Z2 is checked.
                If rbAcquireZ1.Checked Then
                    m_dAcquireZ1X = XCurrentPosition
                    m_dAcquireZ1Y = YCurrentPosition
                End If
                If rbAcquireZ2.Checked Then
                    m_dAcquireZ2X = XCurrentPosition
                    m_dAcquireZ2Y = YCurrentPosition
                End If
            End If

            'During teach only, store the Z1 & Z2 positions
            If sender Is picTeach Then
                If rbTeachProbeRight.Checked Then

                    m_dTeachZ1X = XCurrentPosition
                    m_dTeachZ1Y = YCurrentPosition
                End If
                If rbTeachProbeLeft.Checked Then

                    m_dTeachZ2X = XCurrentPosition
                    m_dTeachZ2Y = YCurrentPosition
                End If
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Click handler for the horizontal and vertical line overlays. It uses the same target formula
    ''' as MoveProberXY but never records Z1 or Z2 points.
    ''' </summary>
    Private Sub Picline_MoveProberXY(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picOffsetHorizontalLine.MouseDown, _
            picAlignHorizontalLine.MouseDown, picTeachHorizontalLine.MouseDown, picRealignHorizontalLine.MouseDown, picPanelHorizontalLine.MouseDown, _
            picAcquireHorizontalLine.MouseDown, picCameraHorizontalLine.MouseDown, _
            picOffsetVerticalLine.MouseDown, picAlignVerticalLine.MouseDown, picTeachVerticalLine.MouseDown, picRealignVerticalLine.MouseDown, _
            picPanelVerticalLine.MouseDown, picAcquireVerticalLine.MouseDown, picCameraVerticalLine.MouseDown
        ' Position the cursor on the image and mouseclick to move prober
        Dim XPos As Double
        Dim YPos As Double = 0
        Dim StageTheta As Double = 0

        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then Exit Sub
            If g_Prober Is Nothing Then Exit Sub
            'User must select a slot before moving the prober
            If sender Is picOffset Then
                If cboSlot.Text = "None" Then
                    DisplayMessage("Select a slot before clicking image", MsgBoxStyle.OkOnly, Nothing, True)
                    Exit Sub
                End If
            End If


            'The line following will point out the exact movement of the prober
            picLine_MouseMove(sender, e)

            If m_StoredImageMode Then Exit Sub

            'X Y moves must be based on Z0:   this function moves this prober z to 0.
            If MoveZ(0, True, True) = False Then Exit Sub

            'Get the current X position, Y position, and Theta position
            GetXYPosition(XPos, YPos, StageTheta, True)
            If Double.IsNaN(XPos) Then DisplayMessage("Unable to read the current XY position.", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Move XY Position", False) : Exit Sub


            'Calculate the current absolute position of the probe in microns for move
            Dim XCurrentPosition As Double
            Dim YCurrentPosition As Double
            If GetCamera() = 0 Then
                XCurrentPosition = StringToDouble(g_Dorrovel.ConvertUOM(XPos, "Microns", g_Dorrovel.m_UnitOfMeasure)) + m_MouseX * m_XFactor
                YCurrentPosition = StringToDouble(g_Dorrovel.ConvertUOM(YPos, "Microns", g_Dorrovel.m_UnitOfMeasure)) + m_MouseY * m_YFactor
            Else
                XCurrentPosition = StringToDouble(g_Dorrovel.ConvertUOM(XPos, "Microns", g_Dorrovel.m_UnitOfMeasure)) - m_MouseX * m_XFactor2
                YCurrentPosition = StringToDouble(g_Dorrovel.ConvertUOM(YPos, "Microns", g_Dorrovel.m_UnitOfMeasure)) + m_MouseY * m_YFactor2
            End If

            'Move the prober in the X and Y and display the coordinates, don't move Theta
            If MoveXY(XCurrentPosition, YCurrentPosition, True, True, False, True, False, False) = False Then
                Exit Sub
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Sets the alignment point.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub SetAlignment(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAlignSet.Click, btnRealignSet.Click
        ' Button handler for btnAlignSet and btnRealignSet. It takes the point type from the tab's
        ' combo box, gets the coordinates, stores them through the four-argument SetAlignment, and
        ' then moves the combo to the next point.
        Dim dRealignX As Double
        Dim dRealignY As Double
        Dim dAlignX As Double
        Dim dAlignY As Double
        Dim AlignmentArray As AlignmentXY
        Dim blnUseZ1 As Boolean
        Dim blnShowGreenRectangle As Boolean = False
        Dim cboAlignmentPoint As ComboBox
        Dim btnDefineAlignmentPoint As Button
        Dim sngAlignX As Double
        Dim sngAlignY As Double

        Try
            'if the position is 0.0, not a valid entry
            If m_TextBoxes(TabControl.SelectedIndex).TextBoxXPos.Text = "0" Or m_TextBoxes(TabControl.SelectedIndex).TextBoxYPos.Text = "0" Then
                DisplayMessage("Not a valid alignment point.", MsgBoxStyle.Information, "Set Alignment Point", False)
                Exit Sub
            End If


            'Populate the defined X and Y coordinates from the stored alignments variables 
            sngAlignX = StringToDouble(m_TextBoxes(TabControl.SelectedIndex).TextBoxXPos.Text)
            sngAlignY = StringToDouble(m_TextBoxes(TabControl.SelectedIndex).TextBoxYPos.Text)

            'Convert from micon to machine units and then to user's units.
            sngAlignX = StringToDouble(g_Dorrovel.ConvertUOM(sngAlignX, "Microns", g_Dorrovel.m_UnitOfMeasure))
            sngAlignY = StringToDouble(g_Dorrovel.ConvertUOM(sngAlignY, "Microns", g_Dorrovel.m_UnitOfMeasure))

            'For easy coding, a new variable is used. sngAlignX and sngAlignY are stored depedning if Teach or realignment procedure. The issue is that if the user Aligns the Prober with the X2 and Y2 prober,
            If TabControl.SelectedIndex = 1 Then
                cboAlignmentPoint = cboAlign
                btnDefineAlignmentPoint = btnAlignSet
                AlignmentArray = m_AlignmentXY
                blnUseZ1 = True
            Else
                cboAlignmentPoint = cboRealign
                btnDefineAlignmentPoint = btnRealignSet
                AlignmentArray = m_RealignmentXY
                blnUseZ1 = False
            End If


            'The user will get a choice of Z1, Z2, Alignment Point 1, and Alignment point 2 when setting the alignment in teach
            'Clicking on a point will find the current coordinates of the selected movement on the screen and store them for later use.

            'Get the current X and Y values  
            Select Case cboAlignmentPoint.Text
                ' QueryXYXY returns two XY pairs. The first pair is used for the Z1 camera and the
                ' second for the Z2 camera. A non-SUCCESS result aborts without storing anything.
                Case "Z1 Camera"

                    If g_Prober.QueryXYXY(dRealignX, dRealignY, dAlignX, dAlignY, True, -1, False) <> TaltaRio.Prober.ProberError.SUCCESS Then Exit Sub
                    sngAlignX = dRealignX
                    sngAlignY = dRealignY
                Case "Z2 Camera"

                    If g_Prober.QueryXYXY(dRealignX, dRealignY, dAlignX, dAlignY, True, -1, False) <> TaltaRio.Prober.ProberError.SUCCESS Then Exit Sub
                    sngAlignX = dAlignX
                    sngAlignY = dAlignY
                ' Alignment points keep the converted text box coordinates from above.
                Case "Alignment 1"

                Case "Alignment 2"

            End Select

            'Saves the alignment values to the AlignmentArray structure
            SetAlignment(cboAlignmentPoint.Text, blnUseZ1, sngAlignX, sngAlignY)
            Select Case cboAlignmentPoint.Text

                ' After a camera point is stored, the combo moves on: Z1 goes to index 2 and Z2
                ' goes to index 3.
                Case "Z1 Camera"
                    cboAlignmentPoint.SelectedIndex = 2
                Case "Z2 Camera"
                    cboAlignmentPoint.SelectedIndex = 3
                Case "Alignment 1"

                    'Check if both alignment models have been found.
                    'If so, user can not reset these alignments.
                    If AlignmentArray.Align2X > 0 And AlignmentArray.Align2Y > 0 Then
                        btnDefineAlignmentPoint.Enabled = False
                        If TabControl.SelectedIndex = 1 Then
                            ' If the sequence already holds an alignment, the tabs are enabled at
                            ' once and the pane may hide. Otherwise the user must press Save.
                            If SequenceHasStoredAlignment() Then
                                EnableTabs()
                                blnShowGreenRectangle = True
                            Else
                                btnAlignSave.Enabled = True
                            End If
                        Else
                            btnRealignSave.Enabled = True
                        End If
                    ElseIf IsTwoHeadProber() And ConvertToBoolean(g_OptProber(6)) Then
                        cboAlignmentPoint.SelectedIndex = 4
                    Else
                        If TabControl.SelectedIndex = 1 Then
                            cboAlignmentPoint.SelectedIndex = 2
                        Else
                            cboAlignmentPoint.SelectedIndex = 2

                        End If
                    End If

                Case "Alignment 2"

                    'Check if both alignment models have been found.
                    'If so, user can not reset these alignments.
                    If AlignmentArray.Align1X > 0 And AlignmentArray.Align1Y > 0 Then
                        btnDefineAlignmentPoint.Enabled = False
                        If TabControl.SelectedIndex = 1 Then
                            If SequenceHasStoredAlignment() Then
                                blnShowGreenRectangle = True
                                EnableTabs()
                            Else
                                btnAlignSave.Enabled = True
                            End If
                        Else
                            btnRealignSave.Enabled = True
                        End If
                    ElseIf IsTwoHeadProber() And ConvertToBoolean(g_OptProber(6)) Then
                        cboAlignmentPoint.SelectedIndex = 3
                    Else
                        If TabControl.SelectedIndex = 1 Then
                            cboAlignmentPoint.SelectedIndex = 1
                        Else
                            cboAlignmentPoint.SelectedIndex = 1
                        End If
                    End If
            End Select
            ' The prober pane is hidden at most once, because m_HideOnAlign is cleared before the
            ' hide call.
            If blnShowGreenRectangle = True Then
                If m_HideOnAlign Then
                    m_HideOnAlign = False
                    g_Dorrovel.HideProberPane()
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    'Button Save Align Handler
    ''' <summary>
    ''' Save the alignment point.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnAlignSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlignSave.Click
        ' Validates the align-tab points, adds the XY offsets, and writes both points to the
        ' current sequence row. Head points are also written when g_OptProber(6) is set. It then
        ' refreshes the sequence grid and marks the board aligned.
        Dim AlignmentArray As AlignmentXY
        Dim dSeparation As Double
        Dim drowcur As DataRow = Nothing
        Dim ialigngathx As Integer
        Dim ialigngathy As Integer
        Dim ialigngatsx As Integer
        Dim ialigngatsy As Integer
        Dim blnFlipped As Boolean
        Dim strAlignment As String = Nothing

        Try

            g_Dorrovel.Cursor = Cursors.WaitCursor

            'Check if alignment points are valid or not

            AlignmentArray = m_AlignmentXY
            ' A zero X or Y marks a point as unset. With both points unset, the message reads
            ' "alignment 1, alignment 2 point(s)".
            If AlignmentArray.Align1X = 0 Or AlignmentArray.Align1Y = 0 Then
                strAlignment = "alignment 1"
            End If

            If AlignmentArray.Align2X = 0 Or AlignmentArray.Align2Y = 0 Then
                If Not strAlignment Is Nothing Then
                    strAlignment = strAlignment & ", alignment 2 "
                Else
                    strAlignment = "alignment 2 "
                End If
            End If

            If Not strAlignment Is Nothing Then
                DisplayMessage("Please reset alignment points to valid  " & strAlignment & "point(s)." & ControlChars.NewLine & _
                               "Alignment points can not be set at left or right home (0)." & ControlChars.NewLine & _
                               "The alignment points have been reset. Please selected new Alignment Points", MsgBoxStyle.Critical, "Save Alignment Points", False)

                ' Reset path: clears images and coordinates, writes them back to m_AlignmentXY,
                ' and returns the buttons and combo to their starting state so both points must be
                ' taught again.
                ClearAlignment()
                AlignmentArray.Align1Img = Nothing
                AlignmentArray.Align2Img = Nothing
                AlignmentArray.Align1X = 0
                AlignmentArray.Align1Y = 0
                AlignmentArray.Align2X = 0
                AlignmentArray.Align2Y = 0
                m_AlignmentXY = AlignmentArray
                btnAlignSave.Enabled = False
                btnAlignSet.Enabled = True
                cboAlign.SelectedIndex = 0
                Exit Sub
            End If

            ' Straight-line distance between the two points, with no offsets yet added. Example:
            ' points (1000,1000) and (11000,9000) give about 12806, which passes the 12700
            ' minimum.
            dSeparation = Math.Sqrt((AlignmentArray.Align1X - AlignmentArray.Align2X) ^ 2 + (AlignmentArray.Align1Y - AlignmentArray.Align2Y) ^ 2)
            If Math.Abs(dSeparation) < 12700 Then
                ' The message shows the 12700 minimum through ConvertUOM, while the test above
                ' compares the raw distance.
                DisplayMessage("Alignment point(s) must be at least " & g_Dorrovel.ConvertUOM(12700, g_Dorrovel.m_UnitOfMeasure, "Microns") & " apart." & ControlChars.NewLine & _
                               "There further apart the more accurate the alignment." & ControlChars.NewLine & _
                               "The alignment points have been reset. Please selected new Alignment Points", MsgBoxStyle.Critical, "Save Alignment Points", False)

                g_Dorrovel.ClearAlignment()

                AlignmentArray.Align1Img = Nothing
                AlignmentArray.Align2Img = Nothing
                AlignmentArray.Align1X = 0
                AlignmentArray.Align1Y = 0
                AlignmentArray.Align2X = 0
                AlignmentArray.Align2Y = 0
                m_AlignmentXY = AlignmentArray
                btnAlignSave.Enabled = False
                btnAlignSet.Enabled = True
                cboAlign.SelectedIndex = 0
                Exit Sub
            End If

            ' Pending tree changes are applied first, and the grid is kept read-only while the
            ' sequence row is written.
            g_Dorrovel.TreeFormApplyChanges(-1, 0, True)
            'Set the grid to read only mode
            g_Dorrovel.TreeFormGridEnable(False, 0)

            'Get the current data row
            g_Sequence.GetCurrentDataRow(drowcur)
            ' Without a current sequence row nothing is written. The grid is made writable and
            ' refreshed, and the points are reset.
            If drowcur Is Nothing Then
                DisplayMessage("The Sequence was not found so the alignment was not saved.", MsgBoxStyle.Information, "Align Save", True)
                g_Dorrovel.TreeFormGridEnable(True, 0)

                'The alignment did not occur but the Calibration and Acquistion dataset were filled with 
                'bad data therefore enable this sub procedure to fill the data table with -1 for the IDs

                g_Dorrovel.SequenceGridDataOnly(True)

                g_Dorrovel.TreeFormGridUpdate(0, False)
                g_Dorrovel.SequenceGridDataOnly(False)
                ClearAlignment()
                AlignmentArray.Align1Img = Nothing
                AlignmentArray.Align2Img = Nothing
                AlignmentArray.Align1X = 0
                AlignmentArray.Align1Y = 0
                AlignmentArray.Align2X = 0
                AlignmentArray.Align2Y = 0
                m_AlignmentXY = AlignmentArray
                btnAlignSave.Enabled = False
                btnAlignSet.Enabled = True
                cboAlign.SelectedIndex = 0
                Exit Sub
            End If

            ' Offsets are added to the X coordinates in every case. Y coordinates get the Y offset
            ' only on single-head probers, because two-head probers keep Y unchanged here.
            AlignmentArray.Align1X = AlignmentArray.Align1X + m_XYZOffset.XOffset
            If IsTwoHeadProber() Then
                ' Screw Z Move in Tools menu will adjust the Y Stage Height. 
            Else
                AlignmentArray.Align1Y = AlignmentArray.Align1Y + m_XYZOffset.YOffset
            End If
            AlignmentArray.Align2X = AlignmentArray.Align2X + m_XYZOffset.XOffset
            If IsTwoHeadProber() Then
                ' Screw Z Move in Tools menu will adjust the Y Stage Height. 
            Else
                AlignmentArray.Align2Y = AlignmentArray.Align2Y + m_XYZOffset.YOffset
            End If

            'If the unit was flipped we need to swap the axes as well
            If ConvertToString(drowcur("Side")) = "Top" Then
                blnFlipped = True
            Else
                blnFlipped = False
            End If

            ' Points 1 and 2 are written in microns with the second argument False. The head
            ' alignments below use True.
            g_Dorrovel.SetSequenceAlignments(blnFlipped, False, 1, ConvertToDouble(g_Dorrovel.ConvertUOM(AlignmentArray.Align1X, g_Dorrovel.m_UnitOfMeasure, "Microns")), _
                                ConvertToDouble(g_Dorrovel.ConvertUOM(AlignmentArray.Align1Y, g_Dorrovel.m_UnitOfMeasure, "Microns")), AlignmentArray.Align1Img, _
                                ialigngathx, ialigngathy, ialigngatsx, ialigngatsy, False)

            g_Dorrovel.SetSequenceAlignments(blnFlipped, False, 2, ConvertToDouble(g_Dorrovel.ConvertUOM(AlignmentArray.Align2X, g_Dorrovel.m_UnitOfMeasure, "Microns")), _
                                ConvertToDouble(g_Dorrovel.ConvertUOM(AlignmentArray.Align2Y, g_Dorrovel.m_UnitOfMeasure, "Microns")), AlignmentArray.Align2Img, _
                                ialigngathx, ialigngathy, ialigngatsx, ialigngatsy, False)


            ' adjust the Y Stage Height
            If ConvertToBoolean(g_OptProber(6)) Then
                ' first write 1st and 2nd alignment of Zcamera 1
                g_Dorrovel.SetSequenceAlignments(blnFlipped, True, 1, ConvertToDouble(g_Dorrovel.ConvertUOM(m_AlignHeadsXY.Align1X, g_Dorrovel.m_UnitOfMeasure, "Microns")), _
                                ConvertToDouble(g_Dorrovel.ConvertUOM(m_AlignHeadsXY.Align1Y, g_Dorrovel.m_UnitOfMeasure, "Microns")), m_AlignHeadsXY.Align1Img, _
                                ialigngathx, ialigngathy, ialigngatsx, ialigngatsy, False)

                g_Dorrovel.SetSequenceAlignments(blnFlipped, True, 2, ConvertToDouble(g_Dorrovel.ConvertUOM(m_AlignHeadsXY.Align2X, g_Dorrovel.m_UnitOfMeasure, "Microns")), _
                                ConvertToDouble(g_Dorrovel.ConvertUOM(m_AlignHeadsXY.Align2Y, g_Dorrovel.m_UnitOfMeasure, "Microns")), m_AlignHeadsXY.Align2Img, _
                                ialigngathx, ialigngathy, ialigngatsx, ialigngatsy, False)


            End If

            ' Keeps a micron copy of the saved points with offsets included, along with their
            ' images.
            m_AlignStoredXY.Align1X = ConvertToDouble(g_Dorrovel.ConvertUOM(AlignmentArray.Align1X, g_Dorrovel.m_UnitOfMeasure, "Microns"))
            m_AlignStoredXY.Align1Y = ConvertToDouble(g_Dorrovel.ConvertUOM(AlignmentArray.Align1Y, g_Dorrovel.m_UnitOfMeasure, "Microns"))
            m_AlignStoredXY.Align2X = ConvertToDouble(g_Dorrovel.ConvertUOM(AlignmentArray.Align2X, g_Dorrovel.m_UnitOfMeasure, "Microns"))
            m_AlignStoredXY.Align2Y = ConvertToDouble(g_Dorrovel.ConvertUOM(AlignmentArray.Align2Y, g_Dorrovel.m_UnitOfMeasure, "Microns"))
            m_AlignStoredXY.Align1Img = AlignmentArray.Align1Img
            m_AlignStoredXY.Align2Img = AlignmentArray.Align2Img

            ' Only the head images are kept, not their coordinates.
            m_AlignStoredZ.Align1Img = m_AlignHeadsXY.Align1Img
            m_AlignStoredZ.Align2Img = m_AlignHeadsXY.Align2Img

            'Set the grid to writable mode
            g_Dorrovel.TreeFormGridEnable(True, 0)
            'Update all the grid tables
            g_Dorrovel.SequenceGridDataOnly(True)

            'Set the data to fill the data table with known calibrations values only
            g_Dorrovel.TreeFormGridUpdate(0, False)
            g_Dorrovel.SequenceGridDataOnly(False)

            ' On success, save is disabled, the aligned indicator is set, auto-align and the tabs
            ' become available, and the set button stays in the state SetAlignment left it.
            btnAlignSave.Enabled = False
            g_Dorrovel.IndicateAlignedOrNot(True)
            btnAutoAlign.Enabled = True
            EnableTabs()

        Catch ex As Exception
            DisplayException(ex)
        Finally
            ' The Finally block restores the cursor on every path, including the early Exit Sub
            ' returns.
            g_Dorrovel.Cursor = Cursors.Default
        End Try
    End Sub

End Class
