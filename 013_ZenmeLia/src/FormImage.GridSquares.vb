Option Strict Off
Option Explicit On
Imports System.Drawing
Imports TaltaRio
Partial Public Class FormImage

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' ResizeLiveImage uses this as height = width * Ratio and as width = height / Ratio. A
    ''' 640-pixel-wide display therefore gets a height of 480, and a 480-pixel-high display gets a
    ''' width of 640.
    ''' </summary>
    Private Const Ratio As Double = 0.75                            '-width/height ratio

    '********************************************************************************
    'Subroutine:    ResizeLiveImage
    'Description:   Resize and position the live image based on window size
    'Parameters:    None
    'Returns:       None
    'History:       09/02/2011, Created
    '********************************************************************************
    Private Sub ResizeLiveImage()
        ' This flag records whether the preview had to be stopped for the resize, so that it is
        ' started again only in that case.
        Dim ReStartPreview As Boolean = False

        Try
            Dim dDiff As Double
            Dim dRatio As Double
            dRatio = Ratio
            ' dDiff compares the tab's height with the width left to the right of btnLiveSelect.
            ' For example, an 800x500 tab with the button ending at 90 leaves 700 pixels of width,
            ' so dDiff is 500 / 700 = 0.714.
            dDiff = tabLiveCamera.ClientRectangle.Height / (tabLiveCamera.ClientRectangle.Width - (btnLiveSelect.Right + 10))

            'get the new width and height
            Dim iTop As Integer
            Dim iLeft As Integer
            Dim iHeight As Integer
            Dim iWidth As Integer
            iLeft = btnLiveSelect.Right + 10
            iTop = 0
            ' When Ratio is at least dDiff, the area is wide for a 0.75 picture, so height is the
            ' limit. A 500-high area gives a width of 667, which fits in 700. Otherwise width is
            ' the limit. An 800x600 tab gives dDiff 0.857, so the width is 700 and the height is
            ' 525.
            If dRatio >= dDiff Then
                iHeight = tabLiveCamera.ClientRectangle.Height
                iWidth = ConvertToInteger(ConvertToDouble(iHeight) / dRatio)
            Else
                iWidth = tabLiveCamera.ClientRectangle.Width - (btnLiveSelect.Right + 10)
                iHeight = ConvertToInteger(iWidth * dRatio)
            End If
            'resize the image
            If VideoGrabber1.PausePreview() Then
                VideoGrabber1.ResumePreview()
                VideoGrabber1.StopPreview()
                ReStartPreview = True
            End If
            ' The same width and height are given to the display location, the control size and
            ' the requested video size so that all three agree.
            VideoGrabber1.Display_AutoSize = True
            VideoGrabber1.Display_SetLocation(iLeft, iTop, iWidth, iHeight)    'set the location for the display
            VideoGrabber1.Height = iHeight
            VideoGrabber1.Width = iWidth
            VideoGrabber1.UseNearestVideoSize(iWidth, iHeight, True)

            ' If an exception occurs after StopPreview, this restart is skipped and the preview
            ' stays stopped until it is started elsewhere.
            If ReStartPreview Then
                VideoGrabber1.StartPreview()
            End If
        Catch ex As System.Exception
            ' Errors are reported here rather than rethrown, so no caller ever sees an exception
            ' from a resize.
            DisplayException(ex)
        End Try
    End Sub

    '********************************************************************************
    'Subroutine:    btnLiveCameraSetup_Click
    'Description:   Shows the camera's dialog
    'Parameters:    Standard
    'Returns:       None
    'History:       09/02/2011, Created
    '********************************************************************************
    Private Sub btnLiveCameraSetup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLiveCameraSetup.Click
        ' This opens the capture control's video device dialog. The handler does nothing else, so
        ' no resize follows a change made in the dialog.
        VideoGrabber1.ShowDialog(VidGrab.TDialog.dlg_VideoDevice)
    End Sub

    Private Sub btnStream_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStream.Click
        VideoGrabber1.ShowDialog(VidGrab.TDialog.dlg_StreamConfig)
    End Sub

    Private Sub btnImageFlip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImageFlip.Click
        ' m_ImageTop is not changed here. Repeated flips alternate only if LoadImageSide updates
        ' it.
        LoadImageSide(picImage, Not (m_ImageTop), False)
    End Sub

    ''' <summary>
    ''' This draws a translucent gray square with a red two-pixel crosshair and outline at a
    ''' position on picImage. The position's X is mirrored across the image width. The square is a
    ''' quarter of the image size divided by CameraZoom, so CameraZoom must be non-zero.
    ''' </summary>
    Public Sub UpdateImageCursor(ByVal dPositionX As Double, ByVal dPositionY As Double, ByVal CameraZoom As Integer)
        Dim Color As Color
        Dim iAlpha As Integer = 190
        Dim drInfo As DataRow = Nothing
        Try
            ' This runs before any drawing because the cursor is painted directly into
            ' picImage.Image. It therefore overlays whatever UpdateImagePane leaves there.
            UpdateImagePane(False, True, False, False, False)
            Dim imageWidth As Integer                                           '-size of the picture
            Dim imageHeight As Integer                                          '-size of the picture
            g_Dorrovel.GetImageSize(imageWidth, imageHeight)
            Dim dMicronWidth As Single                                           '-size of the square
            Dim dMicronHeight As Single                                           '-size of the square
            ' The two sizes come from the same image size. For example, a 1280x960 image at
            ' CameraZoom 2 gives a 160x120 square.
            dMicronWidth = imageWidth / 4 / CameraZoom
            dMicronHeight = imageHeight / 4 / CameraZoom

            Color = System.Drawing.Color.Gray
            ' An alpha of 190 out of 255 makes the gray mostly opaque while the board still shows
            ' through faintly.
            Color = System.Drawing.Color.FromArgb(iAlpha, Color)

            Using g As Graphics = Graphics.FromImage(picImage.Image)
            ' X is mirrored so that the cursor matches the squares, which are also placed as the
            ' image width minus an offset. For example, position 200 on a 1000-wide image is drawn
            ' at 800.
            dPositionX = picImage.Image.Width - dPositionX
            Using cursorBrush As New SolidBrush(Color)
                g.FillRectangle(cursorBrush, CType(dPositionX - dMicronWidth / 2, Single), CType(dPositionY - dMicronHeight / 2, Single), dMicronWidth, dMicronHeight)
            End Using

            Dim Point1 As Point
            Dim Point2 As Point

            ' Each crosshair arm is drawn twice, the second time one pixel further down or right,
            ' to make it two pixels thick. The +1 on the start points keeps the arms inside the
            ' square's left and top edges.
            Color = System.Drawing.Color.Red
            Using cursorPen As New Pen(Color)
            Point1.X = CType(dPositionX - dMicronWidth / 2, Integer) + 1
            Point1.Y = CType(dPositionY, Integer)
            Point2.X = CType(dPositionX + dMicronWidth / 2, Integer)
            Point2.Y = CType(dPositionY, Integer)
            g.DrawLine(cursorPen, Point1, Point2)

            Point1.X = CType(dPositionX, Integer)
            Point1.Y = CType(dPositionY - dMicronHeight / 2, Integer) + 1
            Point2.X = CType(dPositionX, Integer)
            Point2.Y = CType(dPositionY + dMicronHeight / 2, Integer)
            g.DrawLine(cursorPen, Point1, Point2)

            Point1.X = CType(dPositionX - dMicronWidth / 2, Integer) + 1
            Point1.Y = CType(dPositionY + 1, Integer)
            Point2.X = CType(dPositionX + dMicronWidth / 2, Integer)
            Point2.Y = CType(dPositionY + 1, Integer)
            g.DrawLine(cursorPen, Point1, Point2)

            Point1.X = CType(dPositionX + 1, Integer)
            Point1.Y = CType(dPositionY - dMicronHeight / 2, Integer) + 1
            Point2.X = CType(dPositionX + 1, Integer)
            Point2.Y = CType(dPositionY + dMicronHeight / 2, Integer)
            g.DrawLine(cursorPen, Point1, Point2)

            ' The outline is offset by one pixel to match the crosshair offsets. Refresh runs
            ' before Dispose, so the control repaints the modified bitmap.
            g.DrawRectangle(cursorPen, CType(dPositionX - dMicronWidth / 2, Integer) + 1, CType(dPositionY - dMicronHeight / 2, Integer) + 1, dMicronWidth, dMicronHeight)
            End Using
            picImage.Refresh()
            End Using
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' This records the back-right corner by querying the prober. The first two arguments are the
    ''' m_GridSize fields that the enabling check here and btnCreateGridComponent_Click read
    ''' afterwards.
    ''' </summary>
    Private Sub btnGridSetBackRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGridSetBackRight.Click
        Try
            ' The handler leaves silently while a scan is running. btnCreateGridComponent_Click
            ' sets g_ScanInProcess for the whole time it builds the grid image.
            If g_ScanInProcess Then Return
            If g_Prober Is Nothing Then
                Dim Msg As String
                Msg = "Prober not connected. Use Tools->Options->Hardware to connect a Prober and try again."
                DisplayMessage(Msg, MsgBoxStyle.Information, "Set Back Right", False)
                Return
            End If
            Dim ProberError As Prober.ProberError
            ' The corners are accepted only while the sequence is aligned. The same condition is
            ' checked again when the grid is created.
            If Not g_Dorrovel.SequenceAligned() Then
                Dim Msg As String
                Msg = "Cannot set Back Right of board. The sequence must be aligned to create a Grid Component."
                DisplayMessage(Msg, MsgBoxStyle.Information, "Create Grid", False)
                Return
            End If
            Dim dRight_Y, dBack_X As Double
            ProberError = g_Prober.QueryXYXY(m_GridSize.BackRightX, m_GridSize.BackRightY, dBack_X, dRight_Y, False, -1, False)
            ' A prober error is shown but does not stop the handler. The enabling check below
            ' still passes if both corners already hold non-zero X values.
            If ProberError <> TaltaRio.Prober.ProberError.None Then
                DisplayMessage(g_Prober.ErrorMessage(ProberError), vbInformation, "Query Prober Back Position", True)
            End If
            ' The create controls are enabled only once both corners have a non-zero X. A corner
            ' at exactly X = 0 therefore counts as unset.
            If (m_GridSize.BackRightX <> 0 And m_GridSize.FrontLeftX <> 0) Then
                btnCreateGridComponent.Enabled = True
                chkCreateGridImage.Enabled = True
                chkCreateGridComponent.Enabled = True
                txtGridSpacing.Enabled = True
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' This handler is the same as the back-right one, except that the prober answer goes into the
    ''' FrontLeft fields.
    ''' </summary>
    Private Sub btnGridSetFrontLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGridSetFrontLeft.Click
        Try
            If g_ScanInProcess Then Return
            If g_Prober Is Nothing Then
                Dim Msg As String
                Msg = "Prober not connected. Use Tools->Options->Hardware to connect a Prober and try again."
                DisplayMessage(Msg, MsgBoxStyle.Information, "Set Back Right", False)
                Return
            End If
            Dim ProberError As Prober.ProberError
            If Not g_Dorrovel.SequenceAligned() Then
                Dim Msg As String
                Msg = "Cannot set Front Right of board. The sequence must be aligned to create an image."
                DisplayMessage(Msg, MsgBoxStyle.Information, "Create Image", False)
                Return
            End If
            Dim dLeft_Y, dFront_X As Double
            ' The prober reading is stored in m_GridSize.FrontLeftX and FrontLeftY. The enabling
            ' check below and btnCreateGridComponent_Click read these fields.
            ProberError = g_Prober.QueryXYXY(m_GridSize.FrontLeftX, m_GridSize.FrontLeftY, dFront_X, dLeft_Y, False, -1, False)
            If ProberError <> TaltaRio.Prober.ProberError.None Then
                DisplayMessage(g_Prober.ErrorMessage(ProberError), vbInformation, "Query Prober Front Position", True)
            End If
            ' Whichever corner is set second, this check enables the create controls. That happens
            ' only if both X values are non-zero.
            If (m_GridSize.BackRightX <> 0 And m_GridSize.FrontLeftX <> 0) Then
                btnCreateGridComponent.Enabled = True
                chkCreateGridImage.Enabled = True
                chkCreateGridComponent.Enabled = True
                txtGridSpacing.Enabled = True
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' This validates the two corners and the spacing, then locks the controls. It optionally
    ''' creates a grid component and optionally builds its image into picGrid. It then clears the
    ''' corners so that a new grid must be marked again.
    ''' </summary>
    Private Sub btnCreateGridComponent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateGridComponent.Click
        ' The id stays -1 unless CreateGridComponent or g_Component.GetId supplies one. The id is
        ' then passed to CreateComponentImage.
        Dim lCompId As Long = -1
        Try
            If g_ScanInProcess Then
                Return
            End If
            If g_Prober Is Nothing Then
                Dim Msg As String
                Msg = "Prober not connected. Use Tools->Options->Hardware to connect a Prober and try again."
                DisplayMessage(Msg, MsgBoxStyle.Information, "Set Back Right", False)
                Return
            End If
            If Not g_Dorrovel.SequenceAligned() Then
                Dim Msg As String
                Msg = "Cannot create image. The sequence must be aligned to create a Grid Component."
                DisplayMessage(Msg, MsgBoxStyle.Information, "Create Grid", False)
                Return
            End If
            ' This check guards the case where the button is pressed after the corners were
            ' cleared by an earlier run.
            If m_GridSize.FrontLeftX = 0 Or m_GridSize.BackRightX = 0 Then
                'we dont have a grid to create
                Dim Msg As String
                Msg = "Invalid Back Right/Front Left information."
                DisplayMessage(Msg, MsgBoxStyle.Information, "Create Grid", False)
                Return
            End If
            ' Val returns 0 for non-numeric text, so text such as "abc" is rejected. The spacing
            ' is checked only when a component is to be created. An image-only run ignores the
            ' spacing.
            If Val(txtGridSpacing.Text) <= 0 And chkCreateGridComponent.Checked = True Then
                'we have an invalid grid spacing
                Dim Msg As String
                Msg = "Invalid Grid Spacing, must be greater than zero."
                DisplayMessage(Msg, MsgBoxStyle.Information, "Create Grid", False)
                Return
            End If
            ' Everything that could start another grid or change the zoom is disabled, and the
            ' wait cursor is shown. Every early Return happens before this point, so none of them
            ' leaves the controls locked.
            g_Dorrovel.EnablePanes(False, False, False, True, False, False)
            btnGridSetBackRight.Enabled = False
            btnCreateGridComponent.Enabled = False
            chkCreateGridImage.Enabled = False
            chkCreateGridComponent.Enabled = False
            txtGridSpacing.Enabled = False
            btnGridSetFrontLeft.Enabled = False
            btnGridZoomIn.Enabled = False
            btnGridZoomOut.Enabled = False
            g_Dorrovel.Cursor = System.Windows.Forms.Cursors.WaitCursor
            'do we want to create a grid component
            If Me.chkCreateGridComponent.Checked Then
                'create the grid
                If Not g_Dorrovel.CreateGridComponent("Grid", Val(txtGridSpacing.Text), m_GridSize.BackRightX, m_GridSize.BackRightY, m_GridSize.FrontLeftX, m_GridSize.FrontLeftY, lCompId) Then
                    ' If the component could not be created, the image step is skipped by clearing
                    ' its checkbox.
                    chkCreateGridImage.Checked = False
                End If
            End If
            'do we want to create a picture off the grid
            If chkCreateGridImage.Checked Then
                ' Setting the flag makes the corner and create handlers return at once while
                ' CreateComponentImage runs.
                g_ScanInProcess = True
                If Not Me.chkCreateGridComponent.Checked Then
                    ' When no component was created in this run, the image is tied to the id of
                    ' the current g_Component.
                    lCompId = ConvertToLong(g_Component.GetId())
                End If

                Me.CreateComponentImage(m_GridSize.FrontLeftX, m_GridSize.FrontLeftY, m_GridSize.BackRightX, m_GridSize.BackRightY, m_ImageTop, picGrid, lCompId)
                g_ScanInProcess = False
            End If
            ' All four corner values are cleared whether or not either step succeeded. The create
            ' button, checkboxes and spacing box stay disabled until both corners are marked
            ' again.
            m_GridSize.BackRightX = 0                                           '-set back right to 0
            m_GridSize.FrontLeftX = 0
            m_GridSize.BackRightY = 0                                           '-set back right to 0
            m_GridSize.FrontLeftY = 0
            ' Only the corner and zoom buttons are re-enabled here. The create controls wait for
            ' the corner handlers.
            btnGridSetBackRight.Enabled = True
            btnGridSetFrontLeft.Enabled = True
            btnGridZoomIn.Enabled = True
            btnGridZoomOut.Enabled = True
        Catch ex As Exception
            g_ScanInProcess = False
            btnGridSetBackRight.Enabled = True
            btnGridSetFrontLeft.Enabled = True
            btnGridZoomIn.Enabled = True
            btnGridZoomOut.Enabled = True
            DisplayException(ex)
        End Try
        ' These lines follow the Try block, and the Catch does not rethrow, so the cursor and
        ' panes are restored even after an exception.
        g_Dorrovel.Cursor = System.Windows.Forms.Cursors.Default
        g_Dorrovel.EnablePanes(True, True, True, True, True, True)
    End Sub

    Private Sub btnGridZoomIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGridZoomIn.Click
        Try
            ' Level 5 is the largest grid zoom. Exit Try skips the change entirely.
            If (m_GridZoomLevel >= 5) Then Exit Try

            m_GridZoomLevel = m_GridZoomLevel + 1                    '-increment the zoom
            ' If the picture box could not be resized to the new level, the level is stepped back
            ' so that it still matches the display.
            If Not ResizeGridPictureBox(picGrid, panelGrid) Then
                m_GridZoomLevel = m_GridZoomLevel - 1
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btnGridZoomOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGridZoomOut.Click
        Try
            ' Level 1 is the smallest grid zoom, which DisplayGridExtents treats as fit to screen.
            If (m_GridZoomLevel <= 1) Then Exit Try

            m_GridZoomLevel = m_GridZoomLevel - 1
            If Not ResizeGridPictureBox(picGrid, panelGrid) Then
                m_GridZoomLevel = m_GridZoomLevel + 1
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' This draws one translucent, colour-coded square with its value onto picGrid. The position is
    ''' measured from the back-right corner of the grid picture of the component m_GridCompId, as its
    ''' ComponentPictures row holds it, and mirrored across the image width. It returns True when there
    ''' is no image or no such row, and False only when an exception is caught.
    ''' </summary>
    Public Function DrawGridSquare(ByVal iSystemNumber As Integer, ByVal dXPosition As Double, ByVal dYPosition As Double, ByVal dValue As Double, ByVal dMicronSpacing As Double, ByVal bDifference As Boolean, ByVal bConvert As Boolean, ByVal bSecondImage As Boolean, ByVal iImageNumber As Integer) As Boolean
        Dim Color As Color
        Const iAlpha As Integer = 150

        Try
            If picGrid.Image Is Nothing Then
                Return True
            End If

            ' If no row matches m_GridCompId, nothing is drawn and the function still returns
            ' True.
            Dim dtComponent As DataTable = FormProber.GetComponentPictures(m_GridCompId)
            If dtComponent IsNot Nothing Then
                If dtComponent.Rows.Count > 0 Then
                    Dim drComponent As DataRow = dtComponent.Rows(0)
                    ' The corner and pixel sizes go through ConvertUOM with the same unit
                    ' arguments as the position below. This keeps all the values in one unit
                    ' before they are subtracted and divided.
                    Dim dGridStartMicronsX As Double = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drComponent.Item("BackRightX")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                    Dim dGridStartMicronsY As Double = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drComponent.Item("BackRightY")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                    Dim dXPixelImage As Double = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drComponent.Item("PixelSizeX")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                    Dim dYPixelImage As Double = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drComponent.Item("PixelSizeY")), "Microns", g_Dorrovel.m_UnitOfMeasure))

                    Dim g As Graphics
                    g = Graphics.FromImage(picGrid.Image)
                    Dim dXPosition_Microns As Double
                    Dim dYPosition_Microns As Double
                    ' When bConvert is False, the caller's coordinates are used as they are. They
                    ' must then already be in the unit that the converted corner values use.
                    If bConvert Then
                        dXPosition_Microns = ConvertToDouble(g_Dorrovel.ConvertUOM(dXPosition, "Microns", g_Dorrovel.m_UnitOfMeasure))
                        dYPosition_Microns = ConvertToDouble(g_Dorrovel.ConvertUOM(dYPosition, "Microns", g_Dorrovel.m_UnitOfMeasure))
                    Else
                        dXPosition_Microns = dXPosition
                        dYPosition_Microns = dYPosition
                    End If
                    Dim iSize As Integer = 9
                    Dim font As New Font(FontFamily.GenericMonospace, iSize, FontStyle.Bold, GraphicsUnit.Pixel)

                    Dim iPicBoxWidth, iPicBoxHeight As Integer
                    Dim dWPercent, dHPercent As Double

                    dWPercent = 0.25
                    dHPercent = 0.25

                    g_Dorrovel.GetImageSize(iPicBoxWidth, iPicBoxHeight)
                    ' A quarter of the image size is taken, and half of that becomes a margin on X
                    ' and Y. For example, 1280x960 gives 320x240, so the margins are 160 and 120.
                    iPicBoxWidth = iPicBoxWidth * dWPercent
                    iPicBoxHeight = iPicBoxHeight * dHPercent

                    Dim dWidth As Single                                              '-size of the square
                    Dim dHeight As Single                                              '-size of the square
                    dWidth = CType(dMicronSpacing / dXPixelImage, Single)
                    dHeight = CType(dMicronSpacing / dYPixelImage, Single)
                    Dim X As Single
                    Dim Y As Single
                    ' For the first of two copies, X is shifted a further half image width plus 50
                    ' pixels. This places the first copy's squares apart from the second copy's.
                    If bSecondImage Then
                        If iImageNumber = 1 Then
                            'first image
                            X = CType(picGrid.Image.Width - ((dXPosition_Microns - dGridStartMicronsX) / (dXPixelImage) + (picGrid.Image.Width / 2) + 50 + iPicBoxWidth / 2), Single)
                            Y = CType((dYPosition_Microns - dGridStartMicronsY) / (dYPixelImage) + (iPicBoxHeight / 2) - dHeight / 2, Single)
                        Else
                            X = CType(picGrid.Image.Width - ((dXPosition_Microns - dGridStartMicronsX) / (dXPixelImage) + (iPicBoxWidth / 2) + dWidth / 2), Single)
                            Y = CType((dYPosition_Microns - dGridStartMicronsY) / (dYPixelImage) + (iPicBoxHeight / 2) - dHeight / 2, Single)
                        End If
                    Else
                        ' Example: position 5000, corner 1000 and pixel size 10 give 400 pixels. A
                        ' spacing of 500 gives a 50-pixel square. On a 2000-wide image, X = 2000 -
                        ' (400 + 160 + 25) = 1415. Y at 3000 gives 200 + 120 - 25 = 295.
                        X = CType(picGrid.Image.Width - ((dXPosition_Microns - dGridStartMicronsX) / (dXPixelImage) + (iPicBoxWidth / 2) + dWidth / 2), Single)
                        Y = CType((dYPosition_Microns - dGridStartMicronsY) / (dYPixelImage) + (iPicBoxHeight / 2) - dHeight / 2, Single)
                    End If

                    ' When g_External is Nothing, Color keeps its default value, whose RGB parts
                    ' are zero. The square is then drawn as translucent black.
                    If iSystemNumber > 0 Then
                        If g_External IsNot Nothing Then
                            If bDifference Then
                                Color = g_External.GetDifferenceGridColor(iSystemNumber, dValue)
                            Else
                                Color = g_External.GetGridColor(iSystemNumber, dValue)
                            End If
                        End If
                    Else
                        Color = Drawing.Color.White
                    End If

                    ' An alpha of 150 out of 255 keeps the board visible under the square.
                    Color = System.Drawing.Color.FromArgb(iAlpha, Color)
                    Using squareBrush As New SolidBrush(Color)
                        g.FillRectangle(squareBrush, X, Y, dWidth, dHeight)
                    End Using

                    ' The value is centred in the square by subtracting the measured text size
                    ' from the square size and halving the difference.
                    Dim sizeF As System.Drawing.SizeF = g.MeasureString(dValue.ToString(), font)
                    g.DrawString(dValue.ToString(), font, Brushes.Black, X + (dWidth - sizeF.Width) / 2, Y + (dHeight - sizeF.Height) / 2)
                    picGrid.Refresh()
                    font.Dispose()
                    g.Dispose()
                End If
                ' The row data has already been copied into locals, so the table can be released
                ' here.
                dtComponent.Clear()
                dtComponent.Dispose()
                dtComponent = Nothing
            End If
        Catch ex As Exception
            DisplayException(ex)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' This draws one named, colour-coded square onto picImage. The first square, while
    ''' m_dImageRightX is zero, is handed to DrawImageSquarePixel at drInfo's X and Y. Later squares
    ''' are converted to microns and camera coordinates, then placed relative to m_dImageRightX and
    ''' m_dImageBackY.
    ''' </summary>
    Public Function DrawImageSquare(ByVal iSystemNumber As Integer, ByVal drInfo As DataRow, ByVal dXPosition As Double, ByVal dYPosition As Double, ByVal sName As String, ByVal dValue As Double, ByVal dMicronSpacing As Double, ByVal bGrid As Boolean, ByVal bComps As Boolean, ByVal bDifference As Boolean, ByVal bScan As Boolean, ByVal bSecondImage As Boolean, ByVal iImageNumber As Integer, Optional ByVal bPreScan As Boolean = False) As Boolean
        Dim Color As Color
        Const iAlpha As Integer = 150
        Dim drTemp As DataRow = Nothing
        Dim dWidth As Single                                              '-size of the square
        Dim dHeight As Single                                              '-size of the square
        Dim X As Single
        Dim Y As Single

        Try
            If picImage.Image Is Nothing Then
                Return True
            End If

            ' When TabControl is not on index 1, the image is reloaded through LoadImage before
            ' this square is drawn.
            If TabControl.SelectedIndex <> 1 Then
                LoadImage(picImage, bSecondImage)
            End If

            Dim bIsFirstSquare As Boolean
            bIsFirstSquare = False
            drTemp = Nothing
            ' Without a current sequence row, nothing is drawn and the function still returns
            ' True.
            If Not g_Sequence.GetCurrentDataRow(drTemp) Then
                Return True
            End If
            If drTemp Is Nothing Then
                Return True
            End If

            If m_dImageRightX = 0 Then
                bIsFirstSquare = True
            Else
                bIsFirstSquare = False
            End If

            Dim dMicronY As Double
            If bIsFirstSquare Then
                ' drInfo's X and Y replace the arguments and are used directly as pixel
                ' coordinates. If both are zero or negative, Exit Try ends the call with True and
                ' draws nothing.
                If drInfo IsNot Nothing Then
                    dXPosition = ConvertToDouble(drInfo.Item("X"))
                    dYPosition = ConvertToDouble(drInfo.Item("Y"))
                End If

                If dXPosition > 0 Or dYPosition > 0 Then
                    DrawImageSquarePixel(iSystemNumber, dXPosition, dYPosition, sName, dValue, dMicronSpacing, bGrid, bComps, bDifference, bScan, bSecondImage, iImageNumber, bPreScan)
                    Return True
                Else
                    Exit Try
                End If
            Else
                Dim iSize As Integer = 9 * m_ZoomLevel
                ' GetComponentCenter receives drInfo and the two position variables. The
                ' conversions below use whatever values the positions hold after this call.
                g_Dorrovel.GetComponentCenter(drInfo, dXPosition, dYPosition, False, False, 0, 0)
                Dim g As Graphics
                g = Graphics.FromImage(picImage.Image)
                Dim dXPosition_Microns As Double
                dXPosition_Microns = ConvertToDouble(g_Dorrovel.ConvertUOM(dXPosition, "Microns", g_Dorrovel.m_UnitOfMeasure))
                dMicronY = ConvertToDouble(g_Dorrovel.ConvertUOM(dYPosition, "Microns", g_Dorrovel.m_UnitOfMeasure))
                ' The converted micron position and the form's offsets are passed to
                ' GetCameraPosition before the square is placed.
                g_Dorrovel.GetCameraPosition(dXPosition, dYPosition, dXPosition_Microns, dMicronY, m_dOffsetX, m_dOffsetY)
                Dim font As New Font(FontFamily.GenericMonospace, iSize, FontStyle.Bold, GraphicsUnit.Pixel)

                Dim sizeF As System.Drawing.SizeF = g.MeasureString(sName, font)

                Dim iPicBoxWidth, iPicBoxHeight As Integer
                Dim dWPercent, dHPercent As Double

                ' With no spacing, the square is sized to the measured label, so the name just
                ' fills it.
                If dMicronSpacing = 0 Then
                    'default size
                    dMicronSpacing = 2000
                    dWidth = sizeF.Width
                    dHeight = sizeF.Height
                Else
                    ' A spacing of 2000 with a pixel size of 20 gives a 100-pixel square.
                    dWidth = CType(dMicronSpacing / m_dXPixelImage, Single)
                    dHeight = CType(dMicronSpacing / m_dYPixelImage, Single)
                End If

                dWPercent = 0.25
                dHPercent = 0.25

                g_Dorrovel.GetImageSize(iPicBoxWidth, iPicBoxHeight)
                iPicBoxWidth = iPicBoxWidth * dWPercent
                iPicBoxHeight = iPicBoxHeight * dHPercent
                ' The placement is the same as in DrawGridSquare, but it is measured from
                ' m_dImageRightX and m_dImageBackY and uses this form's pixel sizes.
                If bSecondImage Then
                    If iImageNumber = 1 Then
                        'first image
                        X = CType(picImage.Image.Width - ((dXPosition_Microns - m_dImageRightX) / (m_dXPixelImage) + (picImage.Image.Width / 2) + 50 + iPicBoxWidth / 2), Single)
                        Y = CType((dMicronY - m_dImageBackY) / (m_dYPixelImage) + (iPicBoxHeight / 2) - dHeight / 2, Single)
                    Else
                        X = CType(picImage.Image.Width - ((dXPosition_Microns - m_dImageRightX) / (m_dXPixelImage) + (iPicBoxWidth / 2) + dWidth / 2), Single)
                        Y = CType((dMicronY - m_dImageBackY) / (m_dYPixelImage) + (iPicBoxHeight / 2) - dHeight / 2, Single)
                    End If
                Else
                    X = CType(picImage.Image.Width - ((dXPosition_Microns - m_dImageRightX) / (m_dXPixelImage) + (iPicBoxWidth / 2) + dWidth / 2), Single)
                    Y = CType((dMicronY - m_dImageBackY) / (m_dYPixelImage) + (iPicBoxHeight / 2) - dHeight / 2, Single)
                End If

                ' The colour is chosen in this order. bComps gives white. With an external system,
                ' bGrid picks the difference or grid colour. Without bGrid, a difference scan uses
                ' the grid colour, a plain difference uses the difference colour, a plain scan
                ' uses the grid colour, and otherwise the component colour is used. Without an
                ' external system, 2500 gives red, 3000 gives dark orange, and 0 gives green.
                If bComps = False Then
                    If iSystemNumber > 0 And g_External IsNot Nothing Then
                        If bGrid Then
                            If bDifference Then
                                Color = g_External.GetDifferenceGridColor(iSystemNumber, dValue)
                            Else
                                Color = g_External.GetGridColor(iSystemNumber, dValue)
                            End If
                        Else
                            If bDifference Then
                                If bScan Then
                                    Color = g_External.GetGridColor(iSystemNumber, dValue)
                                Else
                                    Color = g_External.GetDifferenceGridColor(iSystemNumber, dValue)
                                End If
                            Else
                                If bScan = True Then
                                    Color = g_External.GetGridColor(iSystemNumber, dValue)
                                Else
                                    Color = g_External.GetComponentColor(iSystemNumber, dValue)
                                End If
                            End If
                        End If
                    Else
                        If ConvertToDouble(dValue) > 0 Then
                            If dValue < 3000 Then
                                Color = Drawing.Color.Red
                            Else
                                Color = Drawing.Color.DarkOrange
                            End If
                        Else
                            Color = Drawing.Color.Green
                        End If
                    End If
                Else
                    Color = Drawing.Color.White
                End If
                ' A prescan always draws blue, whatever colour was chosen above.
                If bPreScan Then
                    Color = Drawing.Color.Blue
                End If
                Color = System.Drawing.Color.FromArgb(iAlpha, Color)
                g.FillRectangle(New SolidBrush(Color), X, Y, dWidth, dHeight)
                g.DrawString(sName, font, Brushes.Black, X + ((dWidth - sizeF.Width) / 2), Y + ((dHeight - sizeF.Height) / 2))
                picImage.Refresh()
                g.Dispose()
            End If

        Catch ex As Exception
            ' The computed X, Y and size are shown before the exception so that a bad placement
            ' can be seen. Values not yet computed show as zero.
            Dim Str As String
            Str = X.ToString + "|" + Y.ToString + "|" + dWidth.ToString + "|" + dHeight.ToString
            DisplayMessage(Str, MsgBoxStyle.OkOnly, Nothing, True)
            DisplayException(ex)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' This draws a square whose top-left corner is exactly at the given pixel position, with no
    ''' mirroring, margins or unit conversion. The colour rules are the same as in DrawImageSquare.
    ''' The label font is 15 times m_ZoomLevel. The function returns True unless an exception is
    ''' caught.
    ''' </summary>
    Public Function DrawImageSquarePixel(ByVal iSystemNumber As Integer, ByVal sglXPosition As Single, ByVal sglYPosition As Single, ByVal sName As String, ByVal dValue As Double, ByVal dMicronSpacing As Double, ByVal bGrid As Boolean, ByVal bComps As Boolean, ByVal bDifference As Boolean, ByVal bScan As Boolean, ByVal bSecondImage As Boolean, ByVal iImageNumber As Integer, Optional ByVal bPreScan As Boolean = False) As Boolean
        Dim Color As Color
        Const iAlpha As Integer = 150
        Dim drTemp As DataRow = Nothing
        Try
            Dim iSize As Integer = 15 * m_ZoomLevel
            ' Only drTemp is checked, not the return value. Without a current sequence row, Exit
            ' Try returns True and draws nothing.
            g_Sequence.GetCurrentDataRow(drTemp)
            If drTemp Is Nothing Then
                Exit Try
            End If

            Dim g As Graphics
            g = Graphics.FromImage(picImage.Image)

            Dim font As New Font(FontFamily.GenericMonospace, iSize, FontStyle.Bold, GraphicsUnit.Pixel)

            'get the size of the name
            Dim sizeF As System.Drawing.SizeF = g.MeasureString(sName, font)
            Dim sglWidth As Single
            Dim sglHeight As Single
            ' A spacing of zero sizes the square to the label. Otherwise the square is the spacing
            ' divided by m_dXPixelImage and m_dYPixelImage.
            If dMicronSpacing = 0 Then
                'default size
                dMicronSpacing = 2000
                sglWidth = sizeF.Width
                sglHeight = sizeF.Height
            Else
                sglWidth = CType(dMicronSpacing / m_dXPixelImage, Single)
                sglHeight = CType(dMicronSpacing / m_dYPixelImage, Single)
            End If
            If bComps = False Then
                If iSystemNumber > 0 And g_External IsNot Nothing Then
                    If bGrid = True Then
                        If bDifference = True Then
                            Color = g_External.GetDifferenceGridColor(iSystemNumber, dValue)
                        Else
                            Color = g_External.GetGridColor(iSystemNumber, dValue)
                        End If
                    Else
                        If bDifference Then
                            If bScan = True Then
                                Color = g_External.GetGridColor(iSystemNumber, dValue)
                            Else
                                Color = g_External.GetDifferenceGridColor(iSystemNumber, dValue)
                            End If
                        Else
                            If bScan Then
                                Color = g_External.GetGridColor(iSystemNumber, dValue)
                            Else
                                Color = g_External.GetComponentColor(iSystemNumber, dValue)
                            End If
                        End If
                    End If
                Else
                    If ConvertToDouble(dValue) > 0 Then
                        If dValue < 3000 Then
                            Color = Drawing.Color.Red
                        Else
                            Color = Drawing.Color.DarkOrange
                        End If
                    Else
                        Color = Drawing.Color.Green
                    End If
                End If
            Else
                Color = Drawing.Color.White
            End If
            If bPreScan Then
                Color = Drawing.Color.Blue
            End If
            Color = System.Drawing.Color.FromArgb(iAlpha, Color)
            ' The fill starts at the given point, and the label is centred inside the square from
            ' that point.
            g.FillRectangle(New SolidBrush(Color), sglXPosition, sglYPosition, sglWidth, sglHeight)
            g.DrawString(sName, font, Brushes.Black, sglXPosition + (sglWidth - sizeF.Width) / 2, sglYPosition + (sglHeight - sizeF.Height) / 2)

            picImage.Refresh()
            g.Dispose()
        Catch ex As Exception
            DisplayException(ex)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Level 1 is fit to screen. If the resize fails, the level is set to 2.
    ''' </summary>
    Public Sub DisplayGridExtents()
        m_GridZoomLevel = 1                                     '-fit to screen
        If Not ResizeGridPictureBox(picGrid, panelGrid) Then
            m_GridZoomLevel = m_GridZoomLevel + 1
        End If
    End Sub

    ''' <summary>
    ''' Passing -1 keeps the stored id, so the grid reloads the last component given. Any other id
    ''' replaces m_GridCompId before the image is reloaded.
    ''' </summary>
    Public Sub ClearGrid(ByVal lCompId As Long, ByVal bTwoCopies As Boolean)
        If lCompId <> -1 Then
            m_GridCompId = lCompId                                  '-saves the id for later use
        End If
        LoadComponentImage(picGrid, m_GridCompId, bTwoCopies)
    End Sub

    ''' <summary>
    ''' Level 1 is fit to screen. If the resize fails, the level is set to 2. This level also scales
    ''' the label fonts.
    ''' </summary>
    Public Sub DisplayImageExtents()
        m_ZoomLevel = 1                                     '-fit to screen
        If Not ResizePictureBox(picImage, panelImage) Then
            m_ZoomLevel = m_ZoomLevel + 1
        End If
    End Sub

    ''' <summary>
    ''' This reloads picImage through LoadImage. bTwoCopies is passed straight through.
    ''' </summary>
    Public Sub ClearImage(ByVal bTwoCopies As Boolean)
        LoadImage(picImage, bTwoCopies)
    End Sub

    ''' <summary>
    ''' The cross cursor is shown only while a grid image is loaded.
    ''' </summary>
    Private Sub picGrid_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picGrid.MouseEnter
        Try
            If picGrid.Image Is Nothing Then Return
            Me.Cursor = System.Windows.Forms.Cursors.Cross
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

End Class
