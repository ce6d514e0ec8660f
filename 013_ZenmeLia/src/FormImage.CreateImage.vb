Option Strict Off
Option Explicit On

Partial Public Class FormImage
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Records the front-left corner of the area to image by asking the prober for its current
    ''' position. Zero in a stored X value means "not set" across this form, so a corner at X = 0
    ''' cannot be recorded. The Create Image button is enabled only once both stored X values are
    ''' nonzero.
    ''' </summary>
    Private Sub btnFrontLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFrontLeft.Click
        Dim FrontLeftX As Double
        Dim FrontLeftY As Double
        Dim BackRightX As Double
        Dim BackRightY As Double
        Try
            If g_ScanInProcess Then
                DisplayMessage("Scan in process, cannot set Front Left Position.", MsgBoxStyle.Information, "Set Front Left", True)
                Exit Sub
            End If

            If g_Prober Is Nothing Then
                DisplayMessage("Prober not connected. Use Tools->Options->Hardware to connect a Prober and try again.", MsgBoxStyle.Information, "Set Back Right", True)
                Exit Sub
            End If

            ' The sequence must be aligned before any corner is recorded, the same check
            ' btnCreateImage_Click repeats before scanning.
            If Not g_Dorrovel.SequenceAligned() Then
                DisplayMessage("Cannot set Front Right of board. The sequence must be aligned to create an image.", MsgBoxStyle.Information, "Create Image", True)
                Exit Sub
            End If

            Dim err As TaltaRio.Prober.ProberError
            ' QueryXYXY fills all four ByRef doubles, but only the first pair is kept here as the
            ' front-left corner. A nonzero error code stops the handler before m_BaseSize changes.
            err = g_Prober.QueryXYXY(FrontLeftX, FrontLeftY, BackRightX, BackRightY, False, -1, False)

            If err <> 0 Then
                DisplayMessage(g_Prober.ErrorMessage(err), MsgBoxStyle.Information, "Query Prober Front Position", True)
                Exit Sub
            End If

            m_BaseSize.FrontLeftX = FrontLeftX
            m_BaseSize.FrontLeftY = FrontLeftY

            ' The X value is stored before this check, so a zero reading still overwrites any
            ' earlier front-left X and leaves the corner counted as unset.
            If m_BaseSize.FrontLeftX = 0 Then
                DisplayMessage("Front Left Position Not Set, X Position Cannot be Zero", MsgBoxStyle.OkOnly, Nothing, False)
                Exit Sub
            Else
                DisplayMessage("Front Left Position Set", MsgBoxStyle.OkOnly, Nothing, False)
            End If

            ' Create Image is enabled only when both corners are known. If only the back-right X
            ' is missing, the user is told why the button stays off.
            If m_BaseSize.BackRightX <> 0 And m_BaseSize.FrontLeftX <> 0 Then
                btnCreateImage.Enabled = True
            ElseIf m_BaseSize.BackRightX = 0 Then
                DisplayMessage("Back Right Position Not Set, Create Image Not Enabled", MsgBoxStyle.OkOnly, Nothing, False)
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Starts a full board scan. It runs the precondition checks, sets the shared g_ScanInProcess
    ''' flag, locks the panes and buttons, runs CreateImage, and then restores everything. Early
    ''' Exit Sub calls inside the Try skip the restore block, which is why each exit after the flag
    ''' is set clears the flag itself.
    ''' </summary>
    Private Sub btnCreateImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateImage.Click

        Try
            If g_ScanInProcess Then
                DisplayMessage("Scan in process, cannot Create Image.", MsgBoxStyle.Information, "Create Image", False)
                Exit Sub
            End If

            If g_Sequence Is Nothing Then
                DisplayMessage("Cannot Create Image. No Sequence.", MsgBoxStyle.Information, "Create Image", False)
                Exit Sub
            End If

            Dim CurrentRow As DataRow = Nothing
            If Not g_Sequence.GetCurrentDataRow(CurrentRow) Then
                DisplayMessage("Cannot Create Image. No Sequence.", MsgBoxStyle.Information, "Create Image", False)
                Exit Sub
            End If

            If CurrentRow Is Nothing Then
                DisplayMessage("Cannot Create Image. No Sequence.", MsgBoxStyle.Information, "Create Image", False)
                Exit Sub
            End If

            ' The sequence row's Side decides m_ImageTop. That value goes to the scan and is
            ' reused later by picImage_MouseUp when it turns clicks into prober moves.
            Dim bImageTop As Boolean
            If ConvertToString(CurrentRow("Side")) = "Top" Then
                bImageTop = True
            Else
                bImageTop = False
            End If

            If g_Prober Is Nothing Then
                DisplayMessage("Prober not connected. Use Tools->Options->Hardware to connect a Prober and try again.", MsgBoxStyle.Information, "Create Image", False)
                Exit Sub
            End If

            ' The flag is raised before the remaining checks so that other handlers refuse to
            ' start while this one runs. Both later early exits must lower it again.
            g_ScanInProcess = True

            If Not g_Dorrovel.SequenceAligned() Then
                DisplayMessage("Cannot create image. The sequence must be aligned to create an image.", MsgBoxStyle.Information, "Create Image", False)
                g_ScanInProcess = False
                Exit Sub
            End If

            ' Uses the same zero-means-unset rule as the corner handlers. This guards against a
            ' button that was left enabled after CreateImage cleared the corners.
            If ((m_BaseSize.FrontLeftX = 0) Or (m_BaseSize.BackRightX = 0)) Then
                DisplayMessage("Invalid Back Right/Front Left information.", MsgBoxStyle.Information, "Create Image", False)
                g_ScanInProcess = False
                Exit Sub
            End If

            g_Dorrovel.EnablePanes(False, False, False, True, False, False)

            btnBackRight.Enabled = False
            btnCreateImage.Enabled = False
            btnFrontLeft.Enabled = False
            btnZoomIn.Enabled = False
            btnZoomOut.Enabled = False
            btnImageMaximize.Enabled = False
            ' Cancel is live only during a scan. btnCancel_Click raises g_Dorrovel.CancelOp, and
            ' CreateImage clears it again in its Finally block.
            btnCancel.Enabled = True

            m_ImageTop = bImageTop
            Call CreateImage(m_BaseSize.FrontLeftX, m_BaseSize.FrontLeftY, m_BaseSize.BackRightX, m_BaseSize.BackRightY, m_ImageTop, picImage)

        Catch ex As Exception
            DisplayException(ex)
        End Try

        ' The code after End Try runs both after success and after a caught exception, so the
        ' buttons are always restored. Create Image is left disabled because CreateImage zeroes
        ' the stored corners, so both corners must be set again.
        btnBackRight.Enabled = True
        btnFrontLeft.Enabled = True
        btnZoomIn.Enabled = True
        btnZoomOut.Enabled = True

        btnImageMaximize.Enabled = True
        btnCancel.Enabled = False
        g_ScanInProcess = False

        g_Dorrovel.EnablePanes(True, True, True, True, True, True)

        g_Dorrovel.DisplayCameraImage()

    End Sub

    ''' <summary>
    ''' Works out the stitched image size from the board extent and the camera scale of the current
    ''' slot, then has g_Dorrovel build the image. It then records the size and aspect ratio, resets
    ''' zoom to 1, clears the stored corners, and loads the result into the picture box.
    ''' </summary>
    Private Function CreateImage(ByVal FrontLeftX As Double, ByVal FrontLeftY As Double, ByVal BackRightX As Double, ByVal BackRightY As Double, ByVal bTopSide As Boolean, ByRef picImage As PictureBox) As Boolean

        Dim dMicronsPerPixelX As Double
        Dim dMicronsPerPixelY As Double
        Dim iImageWidth As Integer
        Dim iImageHeight As Integer

        Try

            ' g_Measurement is a tab-separated string of eight numbers: X then Y microns per pixel
            ' for the Top, Middle, Bottom and Base slots, in that order. Any other Slot value
            ' leaves both scales at zero.
            If g_Measurement Is Nothing Then
                DisplayMessage("Cannot find information on the number of microns per pixel.", MsgBoxStyle.Information, "Create Image", True)
                g_ScanInProcess = False
                Return False
            End If

            Dim currRow As DataRow = Nothing
            ' The Boolean result is not checked. If currRow comes back Nothing, indexing it
            ' throws, and the Catch below reports the error.
            g_Sequence.GetCurrentDataRow(currRow)

            Dim Slot As String = ConvertToString(currRow("Slot"))
            Select Case Slot
                Case "Top"
                    dMicronsPerPixelX = StringToDouble(Split(g_Measurement, vbTab)(0))
                    dMicronsPerPixelY = StringToDouble(Split(g_Measurement, vbTab)(1))
                Case "Middle"
                    dMicronsPerPixelX = StringToDouble(Split(g_Measurement, vbTab)(2))
                    dMicronsPerPixelY = StringToDouble(Split(g_Measurement, vbTab)(3))
                Case "Bottom"
                    dMicronsPerPixelX = StringToDouble(Split(g_Measurement, vbTab)(4))
                    dMicronsPerPixelY = StringToDouble(Split(g_Measurement, vbTab)(5))
                Case "Base"
                    dMicronsPerPixelX = StringToDouble(Split(g_Measurement, vbTab)(6))
                    dMicronsPerPixelY = StringToDouble(Split(g_Measurement, vbTab)(7))
            End Select

            ' GetImageSize returns the size of one camera frame in pixels. Every later count is
            ' built from whole frames of this size.
            g_Dorrovel.GetImageSize(iImageWidth, iImageHeight)

            Dim CountX As Integer
            Dim CountY As Integer

            Dim intWidthSteps As Integer
            Dim intHeightSteps As Integer

            ' board width in microns / microns per pixel, plus one and a half camera images
            CountX = ConvertToInteger(ConvertToDouble(FrontLeftX - BackRightX) / dMicronsPerPixelX) + iImageWidth + ConvertToInteger(iImageWidth / 2)
            ' Y uses the same formula as X. If a front-left coordinate is smaller than the
            ' back-right one, the difference is negative and the padding partly cancels it.
            CountY = ConvertToInteger(ConvertToDouble(FrontLeftY - BackRightY) / dMicronsPerPixelY) + iImageHeight + ConvertToInteger(iImageHeight / 2)

            ' pics
            intWidthSteps = ConvertToInteger(Math.Truncate(ConvertToDouble(CountX) / ConvertToDouble(iImageWidth)))
            intHeightSteps = ConvertToInteger(Math.Truncate(ConvertToDouble(CountY) / ConvertToDouble(iImageHeight)))

            ' pixels
            CountX = intWidthSteps * iImageWidth
            CountY = intHeightSteps * iImageHeight

            Dim lngResolutionX As Double
            Dim lngResolutionY As Double

            lngResolutionX = dMicronsPerPixelX
            lngResolutionY = dMicronsPerPixelY

            g_Dorrovel.Cursor = Cursors.WaitCursor
            ' A cancel left over from an earlier operation is cleared so this scan is not aborted
            ' at once.
            g_Dorrovel.CancelOp = ConvertToInteger(False)

            Call g_Dorrovel.CreateImage(FrontLeftX, FrontLeftY, BackRightX, BackRightY, lngResolutionX, lngResolutionY, intWidthSteps, intHeightSteps, CountX, CountY, bTopSide, picImage)

            ' The recorded size is the computed frame-aligned count, not a value read back from
            ' the bitmap that g_Dorrovel produced.
            m_CurrentImageWidth = CountX
            m_CurrentImageHeight = CountY

            ' A zero dimension would make the ratio meaningless, so the ratio falls back to 1.
            ' Example: 4480 / 3360 gives about 1.333.
            If m_CurrentImageWidth > 0 And m_CurrentImageHeight > 0 Then
                m_CurrentImageRatio = CDbl(m_CurrentImageWidth / m_CurrentImageHeight)
            Else
                m_CurrentImageRatio = 1
            End If

            ' Zoom restarts at level 1 for the new image. The corners are zeroed so the next scan
            ' needs both corners set again.
            m_ZoomLevel = 1
            m_BaseSize.BackRightX = 0
            m_BaseSize.FrontLeftX = 0
            m_BaseSize.BackRightY = 0
            m_BaseSize.FrontLeftY = 0

            LoadImage(picImage, False)

        Catch ex As Exception
            DisplayException(ex)
        Finally
            ' Runs even when the scan throws, so neither the cancel request nor the wait cursor
            ' carries over.
            g_Dorrovel.CancelOp = ConvertToInteger(False)
            g_Dorrovel.Cursor = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Builds a component close-up using the same pipeline as CreateImage, but writes into the
    ''' separate grid fields and displays the result through LoadComponentImage in picGrid. Unlike
    ''' CreateImage, it pads by two full frames per axis and leaves the stored board corners
    ''' untouched.
    ''' </summary>
    Private Function CreateComponentImage(ByVal FrontLeftX As Double, ByVal FrontLeftY As Double, ByVal BackRightX As Double, ByVal BackRightY As Double, ByVal bTopSide As Boolean, ByRef picImage As PictureBox, ByVal lCompId As Long) As Boolean

        Dim dMicronsPerPixelX As Double
        Dim dMicronsPerPixelY As Double
        Dim iImageWidth As Integer
        Dim iImageHeight As Integer

        Try

            If g_Measurement Is Nothing Then
                DisplayMessage("Cannot find information on the number of microns per pixel.", MsgBoxStyle.Information, "Create Image", True)
                g_ScanInProcess = False
                Return False
            End If

            Dim currRow As DataRow = Nothing
            g_Sequence.GetCurrentDataRow(currRow)

            Dim Slot As String = ConvertToString(currRow("Slot"))

            Select Case Slot
                Case "Top"
                    dMicronsPerPixelX = StringToDouble(Split(g_Measurement, vbTab)(0))
                    dMicronsPerPixelY = StringToDouble(Split(g_Measurement, vbTab)(1))
                Case "Middle"
                    dMicronsPerPixelX = StringToDouble(Split(g_Measurement, vbTab)(2))
                    dMicronsPerPixelY = StringToDouble(Split(g_Measurement, vbTab)(3))
                Case "Bottom"
                    dMicronsPerPixelX = StringToDouble(Split(g_Measurement, vbTab)(4))
                    dMicronsPerPixelY = StringToDouble(Split(g_Measurement, vbTab)(5))
                Case "Base"
                    dMicronsPerPixelX = StringToDouble(Split(g_Measurement, vbTab)(6))
                    dMicronsPerPixelY = StringToDouble(Split(g_Measurement, vbTab)(7))
            End Select

            g_Dorrovel.GetImageSize(iImageWidth, iImageHeight)

            Dim intWidthSteps As Integer
            Dim intHeightSteps As Integer

            ' Example: a 2000 µm span at 10 µm per pixel with 640-pixel frames gives 200 + 1280 =
            ' 1480. Truncating 1480 / 640 = 2.31 gives 2 frames, so the width becomes 1280 pixels.
            Dim CountX As Integer = ConvertToInteger(ConvertToDouble(FrontLeftX - BackRightX) / dMicronsPerPixelX) + (iImageWidth * 2)
            Dim CountY As Integer = ConvertToInteger(ConvertToDouble(FrontLeftY - BackRightY) / dMicronsPerPixelY) + (iImageHeight * 2)
            Dim lngResolutionX As Double
            Dim lngResolutionY As Double

            intWidthSteps = ConvertToInteger(Math.Truncate(ConvertToDouble(CountX) / ConvertToDouble(iImageWidth)))
            intHeightSteps = ConvertToInteger(Math.Truncate(ConvertToDouble(CountY) / ConvertToDouble(iImageHeight)))
            CountX = intWidthSteps * iImageWidth
            CountY = intHeightSteps * iImageHeight

            lngResolutionX = dMicronsPerPixelX
            lngResolutionY = dMicronsPerPixelY

            g_Dorrovel.Cursor = Cursors.WaitCursor
            g_Dorrovel.CancelOp = ConvertToInteger(False)

            g_Dorrovel.CreateComponentImage(FrontLeftX, FrontLeftY, BackRightX, BackRightY, lngResolutionX, lngResolutionY, intWidthSteps, intHeightSteps, CountX, CountY, bTopSide, picImage, lCompId)
            m_GridImageWidth = CountX
            m_GridImageHeight = CountY

            If m_GridImageWidth > 0 And m_GridImageHeight > 0 Then
                m_GridImageRatio = CDbl(m_GridImageWidth / m_GridImageHeight)
            Else
                m_GridImageRatio = 1
            End If

            ' Only the grid zoom level is reset. The board image zoom in m_ZoomLevel is left
            ' alone.
            m_GridZoomLevel = 1
            LoadComponentImage(picGrid, lCompId, False)

        Catch ex As Exception
            DisplayException(ex)
        Finally
            g_Dorrovel.CancelOp = ConvertToInteger(False)
            g_Dorrovel.Cursor = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Zoom levels run from 1 to 5. The level changes first, and if ResizePictureBox reports
    ''' failure it is put back, so m_ZoomLevel always matches the displayed size.
    ''' </summary>
    Private Sub btnZoomOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoomOut.Click
        Try

            If m_ZoomLevel > 1 Then
                m_ZoomLevel = m_ZoomLevel - 1
                If ResizePictureBox(picImage, panelImage) = False Then
                    m_ZoomLevel = m_ZoomLevel + 1
                End If
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    Private Sub btnZoomIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoomIn.Click

        Try

            ' Level 5 is the upper limit. Beyond it the click does nothing.
            If m_ZoomLevel < 5 Then

                m_ZoomLevel = m_ZoomLevel + 1
                If ResizePictureBox(picImage, panelImage) = False Then
                    m_ZoomLevel = m_ZoomLevel - 1
                End If
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' The cross cursor is shown only when there is an image to point at.
    ''' </summary>
    Private Sub picImage_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picImage.MouseEnter
        Try

            If picImage.Image Is Nothing Then Exit Sub
            Me.Cursor = Cursors.Cross

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub picImage_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picImage.MouseLeave
        Try

            If picImage.Image Is Nothing Then Exit Sub
            Me.Cursor = Cursors.Default

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Scales the mouse position in the control to a pixel in the full image. Example: a 4480-pixel
    ''' image in a 1120-pixel-wide box with e.X = 100 gives pixel 400.
    ''' </summary>
    Private Sub picImage_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picImage.MouseMove
        Try

            If picImage.Image Is Nothing Then Exit Sub

            Dim MousePosition As New Point(ConvertToInteger(ConvertToDouble(picImage.Image.Width) / ConvertToDouble(picImage.Width) * ConvertToDouble(e.X)), ConvertToInteger(ConvertToDouble(picImage.Image.Height) / ConvertToDouble(picImage.Height) * ConvertToDouble(e.Y)))

            m_MouseRCX = MousePosition.X
            m_MouseRCY = MousePosition.Y
            ' m_MouseX counts from the right edge of the image, so 4480 − 400 = 4080 in the
            ' example. That mirrored value, not the label value, is what picImage_MouseUp sends to
            ' the prober.
            m_MouseX = picImage.Image.Width - MousePosition.X
            m_MouseY = MousePosition.Y

            ' The label shows the unmirrored pixel position as "X|Y".
            lblImagePosition.Text = ConvertToString(m_MouseRCX) & "|" & ConvertToString(m_MouseRCY)
            MousePosition = Nothing

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Shows the board side in the CAD view: top selects the left radio button, otherwise the right
    ''' one is selected.
    ''' </summary>
    Public Sub CADBoardSide(ByVal bTop As Boolean)

        Try

            If bTop Then
                rbEvreniaLeft.Checked = True
            Else
                rbEvreniaRight.Checked = True
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Clears the images and CAD selection lists and deletes the workstation temp files. The folder
    ''' is the common application data path with its last 14 characters cut off.
    ''' </summary>
    Public Sub CleanScreen()

        Try

            picImage.Image = Nothing
            cbEvreniaComponents.Items.Clear()
            cbEvreniaNets.Items.Clear()
            cbEvreniaPins.Items.Clear()
            cbEvreniaVias.Items.Clear()
            lbEvreniaNodes.Items.Clear()

            ' The file is checked for existence before deletion, so a missing temp file is simply
            ' skipped.
            If System.IO.File.Exists(Application.CommonAppDataPath.Substring(0, (Application.CommonAppDataPath.Length - 14)) & g_ConvertNameToFileName("WorkstationTemp", ".F2B")) Then
                System.IO.File.Delete(Application.CommonAppDataPath.Substring(0, (Application.CommonAppDataPath.Length - 14)) & g_ConvertNameToFileName("WorkstationTemp", ".F2B"))
            End If

            If System.IO.File.Exists(Application.CommonAppDataPath.Substring(0, (Application.CommonAppDataPath.Length - 14)) & g_ConvertNameToFileName("WorkstationTemp", ".XML")) Then
                System.IO.File.Delete(Application.CommonAppDataPath.Substring(0, (Application.CommonAppDataPath.Length - 14)) & g_ConvertNameToFileName("WorkstationTemp", ".XML"))
            End If

            picPCB.Image = Nothing
            picGrid.Image = Nothing

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Makes the CAD selection match the given component, pin or net. It first clears the
    ''' annotations, then may select the current item in the tree, and then selects the matching
    ''' combo box entries.
    ''' </summary>
    Public Sub SyncCAD(ByVal CompName As String, ByVal PinName As String, ByVal PinNumber As Integer, ByVal NetName As String, ByVal bSelectTree As Boolean)

        Try

            Dim bFound As Boolean = False

            Call Evrenia.ClearAnnotationVB()

            ' otherwise, bCADLoaded = True, but no part selected, so don't even call below
            ' line, there will be a sequenceid found error

            If Not (bCADLoaded) Then
                Dim sCompName As String
                sCompName = ""
                ' A SelectedIndex of 0 or less counts as no selection here, so the first list
                ' entry is never used as a name.
                If Not (g_Dorrovel.IsComponentSequence()) Then
                    ' net selected, not component name, let's change it
                    If Not (cbEvreniaNets.SelectedIndex <= 0) Then
                        sCompName = cbEvreniaNets.Text
                    End If
                Else
                    ' component, not net sequence
                    If Not (cbEvreniaComponents.SelectedIndex <= 0) Then
                        sCompName = cbEvreniaComponents.Text
                    End If
                End If

                ' bSelectTree true?  only from form.db.vb RTCASS FormDBCase_MouseUp, and maybe PinToCad elsewhere, not here
                If (bSelectTree) And Not (sCompName = "") Then
                    If Not g_Dorrovel.RemoteSelectComponentNet(sCompName) Then ' select it in tree
                        DisplayMessage("Component Not Found in current Sequence", MsgBoxStyle.OkOnly, "CAD Sync", True)
                    End If
                End If
            End If

            ' A component name takes priority: when CompName is given, NetName is ignored.
            ' Matching is exact text, and the first match wins.
            If Not (CompName Is Nothing) Then
                Dim i As Integer
                For i = 0 To cbEvreniaComponents.Items.Count - 1
                    If ConvertToString(cbEvreniaComponents.Items(i)) = CompName Then
                        ' Setting SelectedIndex raises the combo box's SelectedIndexChanged event,
                        ' so any handler attached to it runs here.
                        cbEvreniaComponents.SelectedIndex = i
                        bFound = True
                        Exit For
                    End If
                Next
                If bFound Then
                    ' The pin is looked up only after its component is found. Pin entries are
                    ' matched as "Component.Pin".
                    If Not PinName Is Nothing Then
                        For i = 0 To cbEvreniaPins.Items.Count - 1
                            If ConvertToString(cbEvreniaPins.Items(i)) = (CompName & "." & PinName.ToString()) Then
                                cbEvreniaPins.SelectedIndex = i
                                Exit For
                            End If
                        Next
                    End If
                End If
            ElseIf Not NetName Is Nothing Then
                For i As Integer = 0 To cbEvreniaNets.Items.Count - 1
                    If ConvertToString(cbEvreniaNets.Items(i)) = NetName Then
                        cbEvreniaNets.SelectedIndex = i
                        Exit For
                    End If
                Next
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Sets the integer form of True. The button is disabled so the request is made only once
        ' per scan.
        g_Dorrovel.CancelOp = ConvertToInteger(True)
        btnCancel.Enabled = False
    End Sub

    ''' <summary>
    ''' Does nothing while the grabber is hidden, so after DisableLiveCamera this call has no
    ''' effect.
    ''' </summary>
    Public Sub LiveCamera(ByVal bOn As Boolean)
        Try

            With VideoGrabber1
                If .Visible Then
                    If bOn Then
                        .StartPreview()
                    Else
                        .StopPreview()
                    End If
                End If
            End With
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Public Sub DisableLiveCamera()
        Try
            ' Hides and disables the grabber rather than disposing it. LiveCamera's Visible check
            ' depends on this.
            If Not VideoGrabber1 Is Nothing Then
                VideoGrabber1.Visible = False
                VideoGrabber1.Enabled = False
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A left click on the board image asks g_Dorrovel to move the prober to that spot. It uses the
    ''' mirrored position from the last MouseMove and the side recorded by the last button-started
    ''' scan.
    ''' </summary>
    Private Sub picImage_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picImage.MouseUp
        '*** PinToCad picImageMouseUp stuff here:***

        Try
            If e.Button <> Windows.Forms.MouseButtons.Left Then
                Exit Sub
            End If

            ' don't select a board if going to move the prober, otherwise it will pop up only if
            ' not mo, since mo doesn't select a PCB

            If Not (picImage.Image Is Nothing) Then
                ' When all four fields are zero or below, no usable image has been set up yet, so
                ' the click is ignored.
                If (m_dImageRightX <= 0) And (m_dImageBackY <= 0) And (m_dXPixelImage <= 0) And (m_dYPixelImage <= 0) Then
                    ' nothing in all of these variables that may be compared?  still have a black/white bump board before first selection
                    Exit Sub
                End If
                g_Dorrovel.MoveProberFromImagePane(m_MouseX, m_MouseY, picImage.Image.Width, picImage.Image.Height, m_ImageTop)
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try

        '*** end PinToCad picImageMouseUp stuff ***

    End Sub

    ''' <summary>
    ''' Fills the camera selection dialog with the grabber's device list. The chosen zero-based
    ''' index is stored both on the control and under the "LiveCamera" registry key. The windows are
    ''' docked while the dialog is open.
    ''' </summary>
    Private Sub btnLiveSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLiveSelect.Click
        ' select camera UI, from LiveCam app from Grab2 demo from Vid32 OCX

        Dim form As New FormSelectCamera
        g_Dorrovel.DockWindows(True)

        Dim CameraBox As ComboBox = form.CameraComboBox()

        'select camera : sets VideoGrabber1.VideoDevice index (zero based), VideoGrabber1.VideoInput

        If CameraBox Is Nothing Then Exit Sub

        ' fill the list with video channels
        VideoGrabber1.RefreshDevicesAndCompressorsLists()
        Dim strArr() As String

        ' VideoDevices is one CRLF-separated string. Keeping its order makes a list position equal
        ' to the grabber's device index.
        strArr = Split(VideoGrabber1.VideoDevices, vbCrLf)
        CameraBox.Items.AddRange(strArr)
        Dim DR As DialogResult
        DR = ShowModalDialog(form, False)

        If DR = Windows.Forms.DialogResult.OK Then
            ' set property of control
            VideoGrabber1.VideoDevice = CameraBox.SelectedIndex
            Call SetRegKey("LiveCamera", ConvertToString(CameraBox.SelectedIndex), "", Nothing)
        End If

        g_Dorrovel.DockWindows(False)

    End Sub

    Private Sub btnLiveStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLiveStart.Click
        ' Starts the preview directly, without the Visible check that LiveCamera makes.
        VideoGrabber1.StartPreview()
    End Sub

    Private Sub btnLiveStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLiveStop.Click
        VideoGrabber1.StopPreview()

    End Sub

    Private Sub btnLiveCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLiveCopy.Click
        ' copy snapshot to the clipboard
        VideoGrabber1.CaptureFrameTo(VidGrab.TFrameCaptureDest.fc_Clipboard, "")

    End Sub

    Private Sub btnLiveSaveBMP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLiveSaveBMP.Click
        LiveCameraSaveBMP()

    End Sub

    ''' <summary>
    ''' Lets the user pick a target path and writes the current frame there as a bitmap. The capture
    ''' happens only when FileName is not empty.
    ''' </summary>
    Private Sub LiveCameraSaveBMP()
        ' capture the image to disk in BMP format
        Try

            SaveFileDialog1.CheckPathExists = True
            SaveFileDialog1.DefaultExt = "bmp"
            SaveFileDialog1.Filter = "Bitmap File (*.bmp)|*.bmp"
            ' Overwriting an existing file needs the user's confirmation in the dialog.
            SaveFileDialog1.OverwritePrompt = True
            SaveFileDialog1.Title = "Save Snapshot to BMP File"
            If SaveFileDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If

            If Not (SaveFileDialog1.FileName = "") Then
                VideoGrabber1.CaptureFrameTo(VidGrab.TFrameCaptureDest.fc_BmpFile, SaveFileDialog1.FileName)
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub
End Class
