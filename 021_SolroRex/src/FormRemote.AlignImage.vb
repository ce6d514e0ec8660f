Imports Microsoft.Win32

Partial Public Class FormRemote
    Inherits System.Windows.Forms.Form

    'Properties

    'Align Point Variables

#Region "Waveform Analysis"

    ''' <summary>
    ''' DrawWaveforms paints through CreateGraphics, so the drawing is not kept by the control and
    ''' is lost on the next repaint of pbSignatures unless this is called again. The measured trace
    ''' is drawn in red and the reference in green, each scaled to its own Y extent.
    ''' </summary>
    Private Sub DrawWaveforms(ByVal iRange As Integer)

        Dim ptDrawPoint As New PointF(0, 0), sFmt2 As New System.Drawing.Font("Arial", 6)
        Dim aBrush As New SolidBrush(Color.Red), bBrush As New SolidBrush(Color.Green), sLbl As String
        Dim dScale, dScaleX, dScaleY As Double, i, iLastX, iLastY As Integer, iStartX, iStartY As Integer
        Dim iSizeX, iSizeY, iMidpointX, iMidpointY As Integer
        Dim g As Graphics = pbSignatures.CreateGraphics()

        iSizeY = pbSignatures.ClientSize.Height
        iSizeX = pbSignatures.ClientSize.Width

        ' The grid is 70% of the client width, centred. Its height is 66% of that width, so
        ' ClientSize.Height only moves the box vertically. For a 400x300 client: iStartX 60,
        ' iLastX 280, iLastY 185 (184.8 rounded), iStartY 58, midpoint (200,150).
        iStartX = CInt(iSizeX / 2) - CInt(CInt(iSizeX * 0.7) / 2)
        iStartY = CInt(iSizeY / 2) - CInt(CInt((iSizeX * 0.7) * 0.66) / 2)
        iLastX = iSizeX * 0.7
        iLastY = (iSizeX * 0.7) * 0.66
        iMidpointX = iStartX + CInt(iLastX / 2)
        iMidpointY = iStartY + CInt(iLastY / 2)

        'Clear the image
        Try
            ' Errors from clearing are swallowed so the grid is still attempted.
            g.Clear(Color.White)
        Catch
        End Try

        'Draw the grid
        For i = 0 To 10
            ' Eleven lines at tenths of the width (and, in the next loop, of the height) give a
            ' 10x10 grid.
            g.DrawLine(Pens.Black, iStartX + CInt((i / 10) * iLastX), iStartY, iStartX + CInt((i / 10) * iLastX), iStartY + iLastY)
        Next
        For i = 0 To 10
            g.DrawLine(Pens.Black, iStartX, iStartY + CInt((i / 10) * iLastY), iStartX + iLastX, iStartY + CInt((i / 10) * iLastY))
        Next

        'Draw the pin waveform
        If Not daPinWaveforms Is Nothing AndAlso Not (iaPinWaveformXSizes(iRange) = 0 And iaPinWaveformYSizes(iRange) = 0) Then
            ' For a time trace, X steps evenly across the box and Y is placed as (YMax - v) *
            ' dScaleY below the top. With YMax 5, YMin -5 and iLastY 185, v=5 lands at the top
            ' edge and v=-5 lands 185 pixels lower.
            If baPinWaveformOvertimes(iRange) Then 'Nonlinear waveform, time as X
                ' The vertical span is |YMax| + |YMin|, which matches the real extent when YMin <=
                ' 0 <= YMax.
                dScaleY = iLastY / (Math.Abs(daPinWaveformYMaxs(iRange)) + Math.Abs(daPinWaveformYMins(iRange)))
                ' The Y count is used as the number of points, so each sample takes iLastX / count
                ' pixels.
                dScaleX = iLastX / iaPinWaveformYSizes(iRange)
                ' The loop stops at count - 2 so that i + 1 stays in range, drawing count - 1
                ' segments.
                For i = 0 To iaPinWaveformYSizes(iRange) - 2
                    'process each point and plot
                    g.DrawLine(Pens.Red, CSng(iMidpointX + (i * dScaleX) - (iLastX / 2)), CSng(iMidpointY + (daPinWaveformYMaxs(iRange) * dScaleY) - CSng(daPinWaveforms(i) * dScaleY) - (iLastY / 2)), CSng(iMidpointX + ((i + 1) * dScaleX) - (iLastX / 2)), CSng(iMidpointY + (daPinWaveformYMaxs(iRange) * dScaleY) - CSng(daPinWaveforms(i + 1) * dScaleY) - (iLastY / 2)))
                Next
            Else 'Linear waveform with voltage as X
                ' dScale is the X-to-Y count ratio. The loop takes X values from an index scaled
                ' by dScale, which VB rounds to a whole index, and takes Y values from offset XSizes
                ' onward in the same array. Y is placed as for a time trace, and X at (v - XMin) *
                ' dScaleX right of the box's left edge.
                dScale = iaPinWaveformXSizes(iRange) / iaPinWaveformYSizes(iRange)
                dScaleY = iLastY / (Math.Abs(daPinWaveformYMaxs(iRange)) + Math.Abs(daPinWaveformYMins(iRange)))
                dScaleX = iLastX / (Math.Abs(daPinWaveformXMaxs(iRange)) + Math.Abs(daPinWaveformXMins(iRange)))
                'Plot the points
                For i = 0 To iaPinWaveformYSizes(iRange) - 2
                    'process each point and plot
                    g.DrawLine(Pens.Red, CSng(iMidpointX - (daPinWaveformXMins(iRange) * dScaleX) + CSng(daPinWaveforms(i * dScale) * dScaleX) - (iLastX / 2)), CSng(iMidpointY + (daPinWaveformYMaxs(iRange) * dScaleY) - CSng(daPinWaveforms(i + iaPinWaveformXSizes(iRange)) * dScaleY) - (iLastY / 2)), CSng(iMidpointX - (daPinWaveformXMins(iRange) * dScaleX) + CSng(daPinWaveforms((i + 1) * dScale) * dScaleX) - (iLastX / 2)), CSng(iMidpointY + (daPinWaveformYMaxs(iRange) * dScaleY) - CSng(daPinWaveforms(i + iaPinWaveformXSizes(iRange) + 1) * dScaleY) - (iLastY / 2)))
                Next
                'Draw last line
                g.DrawLine(Pens.Red, CSng(iMidpointX - (daPinWaveformXMins(iRange) * dScaleX) + CSng(daPinWaveforms((iaPinWaveformYSizes(iRange) - 1) * dScale) * dScaleX) - (iLastX / 2)), CSng(iMidpointY + (daPinWaveformYMaxs(iRange) * dScaleY) - CSng(daPinWaveforms(iaPinWaveformXSizes(iRange) + iaPinWaveformYSizes(iRange) - 1) * dScaleY) - (iLastY / 2)), CSng(iMidpointX - (daPinWaveformXMins(iRange) * dScaleX) + CSng(daPinWaveforms(0 * dScale) * dScaleX) - (iLastX / 2)), CSng(iMidpointY + (daPinWaveformYMaxs(iRange) * dScaleY) - CSng(daPinWaveforms(iaPinWaveformXSizes(iRange)) * dScaleY) - (iLastY / 2)))
            End If
            ' The caption shows the three readings rounded to two decimals and separated by two
            ' spaces, so 1.23456 appears as 1.23.
            sLbl = Math.Round(daPinReadings(iRange), 2).ToString & "  " & Math.Round(daPinReadings2(iRange), 2).ToString & "  " & Math.Round(daPinReadings3(iRange), 2).ToString
            ptDrawPoint.X = 2
            ' The caption sits two pixels below the grid's bottom edge, at the left margin.
            ptDrawPoint.Y = iLastY + iStartY + 2
            g.DrawString(sLbl, sFmt2, aBrush, ptDrawPoint)
        End If

        'Draw the pin waveform
        If Not daPinRefWaveforms Is Nothing AndAlso Not (iaPinRefWaveformXSizes(iRange) = 0 And iaPinRefWaveformYSizes(iRange) = 0) Then
            ' This branch uses the same math as the measured trace but reads the Ref arrays, so
            ' the reference is scaled to its own extent rather than to the measured one.
            If baPinRefWaveformOvertimes(iRange) Then 'Nonlinear waveform, time as X
                dScaleY = iLastY / (Math.Abs(daPinRefWaveformYMaxs(iRange)) + Math.Abs(daPinRefWaveformYMins(iRange)))
                dScaleX = iLastX / iaPinRefWaveformYSizes(iRange)
                For i = 0 To iaPinRefWaveformYSizes(iRange) - 2
                    'process each point and plot
                    g.DrawLine(Pens.Green, CSng(iMidpointX + (i * dScaleX) - (iLastX / 2)), CSng(iMidpointY + (daPinRefWaveformYMaxs(iRange) * dScaleY) - CSng(daPinRefWaveforms(i) * dScaleY) - (iLastY / 2)), CSng(iMidpointX + ((i + 1) * dScaleX) - (iLastX / 2)), CSng(iMidpointY + (daPinRefWaveformYMaxs(iRange) * dScaleY) - CSng(daPinRefWaveforms(i + 1) * dScaleY) - (iLastY / 2)))
                Next
            Else 'Linear waveform with voltage as X
                dScale = iaPinRefWaveformXSizes(iRange) / iaPinRefWaveformYSizes(iRange)
                dScaleY = iLastY / (Math.Abs(daPinRefWaveformYMaxs(iRange)) + Math.Abs(daPinRefWaveformYMins(iRange)))
                dScaleX = iLastX / (Math.Abs(daPinRefWaveformXMaxs(iRange)) + Math.Abs(daPinRefWaveformXMins(iRange)))
                'Plot the points
                For i = 0 To iaPinRefWaveformYSizes(iRange) - 2
                    'process each point and plot
                    g.DrawLine(Pens.Green, CSng(iMidpointX - (daPinRefWaveformXMins(iRange) * dScaleX) + CSng(daPinRefWaveforms(i * dScale) * dScaleX) - (iLastX / 2)), CSng(iMidpointY + (daPinRefWaveformYMaxs(iRange) * dScaleY) - CSng(daPinRefWaveforms(i + iaPinRefWaveformXSizes(iRange)) * dScaleY) - (iLastY / 2)), CSng(iMidpointX - (daPinRefWaveformXMins(iRange) * dScaleX) + CSng(daPinRefWaveforms((i + 1) * dScale) * dScaleX) - (iLastX / 2)), CSng(iMidpointY + (daPinRefWaveformYMaxs(iRange) * dScaleY) - CSng(daPinRefWaveforms(i + iaPinRefWaveformXSizes(iRange) + 1) * dScaleY) - (iLastY / 2)))
                Next
                'Draw last line
                g.DrawLine(Pens.Green, CSng(iMidpointX - (daPinRefWaveformXMins(iRange) * dScaleX) + CSng(daPinRefWaveforms((iaPinRefWaveformYSizes(iRange) - 1) * dScale) * dScaleX) - (iLastX / 2)), CSng(iMidpointY + (daPinRefWaveformYMaxs(iRange) * dScaleY) - CSng(daPinRefWaveforms(iaPinRefWaveformXSizes(iRange) + iaPinRefWaveformYSizes(iRange) - 1) * dScaleY) - (iLastY / 2)), CSng(iMidpointX - (daPinRefWaveformXMins(iRange) * dScaleX) + CSng(daPinRefWaveforms(0 * dScale) * dScaleX) - (iLastX / 2)), CSng(iMidpointY + (daPinRefWaveformYMaxs(iRange) * dScaleY) - CSng(daPinRefWaveforms(iaPinRefWaveformXSizes(iRange)) * dScaleY) - (iLastY / 2)))
            End If
            sLbl = Math.Round(daPinRefReadings(iRange), 2).ToString & "  " & Math.Round(daPinRefReadings2(iRange), 2).ToString & "  " & Math.Round(daPinRefReadings3(iRange), 2).ToString
            ptDrawPoint.X = 2
            ' The reference caption always sits one font height plus two pixels under the measured
            ' caption's position, even when no measured trace was drawn.
            ptDrawPoint.Y = iLastY + iStartY + 2 + sFmt2.Height + 2
            g.DrawString(sLbl, sFmt2, bBrush, ptDrawPoint)
        End If
        g.Dispose()
    End Sub

#End Region

#Region "Workstation Repair Functions"

    ''' <summary>
    ''' Unchecking first means a repeated success still raises CheckedChanged twice, and the box
    ''' ends up showing only this call's result. The list is rebuilt from the tab-separated reply;
    ''' an empty reply leaves one blank item, because Split of "" returns a single empty string.
    ''' </summary>
    Private Sub btnGetSequences_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetSequences.Click
        Dim sSeqs As String = ""
        chkGetSequences.Checked = False
        chkGetSequences.Checked = ClientDLL.GetSequences(sSeqs)
        cboSequences.Items.Clear()
        cboSequences.Items.AddRange(Split(sSeqs, vbTab))
    End Sub
    Private Sub btnGetComponents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetComponents.Click
        Dim sComps As String = ""
        chkGetComponents.Checked = False
        chkGetComponents.Checked = ClientDLL.GetComponents(sComps)
        cboComponents.Items.Clear()
        cboComponents.Items.AddRange(Split(sComps, vbTab))
    End Sub
    Private Sub btnGetAligned_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetAligned.Click

        chkGetAligned.Checked = False
        chkGetAligned.Checked = ClientDLL.GetAligned()
    End Sub
    Private Sub btnGetLoadedFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetLoadedFile.Click
        Dim sFilePath As String = ""
        chkGetLoadedFile.Checked = False
        chkGetLoadedFile.Checked = ClientDLL.GetFileLoaded(sFilePath)
        txtFilePath.Text = sFilePath
    End Sub
    Private Sub btnGetFailedComponents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetFailedComponents.Click
        ' The two one-element arrays are passed along with the names, but only the tab-separated
        ' component names are used here.
        Dim sCmps As String = "", daShortR(0), daSpacingV(0) As Double
        chkGetFailedComponents.Checked = False
        chkGetFailedComponents.Checked = ClientDLL.GetFailedComponents(sCmps, daShortR, daSpacingV)
        cboFailedComponents.Items.Clear()
        cboFailedComponents.Items.AddRange(Split(sCmps, vbTab))
    End Sub
    ''' <summary>
    ''' This runs on each selection change and forwards the displayed text, not an index.
    ''' </summary>
    Private Sub cboFailedComponents_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFailedComponents.SelectedValueChanged
        ClientDLL.SelectComponentNet(cboFailedComponents.Text)
    End Sub

    ''' <summary>
    ''' The pin is sent as its 1-based position in cboPins. The first item sends "1", and with no
    ''' selection (index -1) it sends "0".
    ''' </summary>
    Private Sub btnSelectPin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectPin.Click
        chkSelectPin.Checked = False
        chkSelectPin.Checked = ClientDLL.SelectPin((cboPins.SelectedIndex + 1).ToString)
    End Sub

    ''' <summary>
    ''' This list's order sets the numbers btnSelectPin_Click sends, so it must be refilled after
    ''' the component changes.
    ''' </summary>
    Private Sub btnGetPinNames_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetPinNames.Click
        Dim sPins As String = ""
        chkGetPinNames.Checked = False
        chkGetPinNames.Checked = ClientDLL.GetPinNames(sPins)
        cboPins.Items.Clear()
        cboPins.Items.AddRange(Split(sPins, vbTab))
    End Sub
    Private Sub btnGetPins_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetPins.Click
        Dim iNumPins As Integer

        chkGetPins.Checked = False
        chkGetPins.Checked = ClientDLL.GetComponentPins(iNumPins)
        txtNumberOfPins.Text = iNumPins.ToString()
    End Sub

    Private Sub btnDHPinDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDHPinDown.Click
        chkDHPinDown.Checked = False
        ' The Z1 and Z2 check boxes choose which head or heads take part.
        chkDHPinDown.Checked = ClientDLL.DHPinDown(chkZ1.Checked, chkZ2.Checked)
    End Sub
    Private Sub btnGetNetPin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetNetPin.Click
        Dim iTopPin, iBottomPin As Integer
        chkGetNetPin.Checked = False
        ' The two numbers returned are shown unchanged in the top and bottom boxes.
        chkGetNetPin.Checked = ClientDLL.GetNetPin(iTopPin, iBottomPin)
        txtTopPin.Text = iTopPin.ToString
        txtBottomPin.Text = iBottomPin.ToString
    End Sub
#End Region

#Region "Align Image Functions"
    ''' <summary>
    ''' The order of steps is: pick the camera, home Z before any XY move, move to the chosen point,
    ''' then delete and retake the current picture and show it. Home (index 0) makes no XY move.
    ''' Current (index 2) takes an extra picture before reading its stored point and moves with the
    ''' flag False.
    ''' </summary>
    Private Sub cbAlignPoint_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbAlignPoint.SelectedIndexChanged
        Dim iCamera As Integer

        ' Index 2 uses camera 2. Every other index, including -1 for no selection, uses camera 1.
        If cbAlignPoint.SelectedIndex <> 2 Then iCamera = 1 Else iCamera = 2

        ' Z is homed before every point change, Home included.
        ClientDLL.ProberZHome()
        Select Case cbAlignPoint.SelectedIndex
            Case 0
                'Home Point
            Case 1
                'Last Point
                ClientDLL.GetStoredAlignPoint(cbAlignPoint.SelectedIndex, dAlignX, dAlignY, sStoredImagePath)
                ClientDLL.MoveXYPoint(dAlignX, dAlignY, True)
            Case 2
                'Current Point
                ClearImage(sCurrentImagePath)
                ' This early capture is deleted again by the ClearImage call after the Select,
                ' before the final picture is taken.
                ClientDLL.CurrentCameraPicture(sCurrentImagePath, "BMP", iCamera)
                ClientDLL.GetStoredAlignPoint(cbAlignPoint.SelectedIndex, dAlignX, dAlignY, sStoredImagePath)
                ClientDLL.MoveXYPoint(dAlignX, dAlignY, False)
            Case 3
                'Align Cross 1 Point
                ClientDLL.GetStoredAlignPoint(cbAlignPoint.SelectedIndex, dAlignX, dAlignY, sStoredImagePath)
                ClientDLL.MoveXYPoint(dAlignX, dAlignY, True)
            Case 4
                'Align Cross 2 Point
                ClientDLL.GetStoredAlignPoint(cbAlignPoint.SelectedIndex, dAlignX, dAlignY, sStoredImagePath)
                ClientDLL.MoveXYPoint(dAlignX, dAlignY, True)
        End Select

        ' Deleting the old file first means DisplayImage finds no file, and shows no stale image,
        ' if the new capture fails to write one.
        ClearImage(sCurrentImagePath)
        ClientDLL.CurrentCameraPicture(sCurrentImagePath, "BMP", iCamera)
        DisplayImage(sCurrentImagePath)
    End Sub

    Private Sub btnAlignHome_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlignHome.Click
        Dim iCamera As Integer

        If cbAlignPoint.SelectedIndex <> 2 Then iCamera = 1 Else iCamera = 2

        ' The move flag follows the same rule as the camera choice: True unless Current (index 2)
        ' is selected.
        ClientDLL.MoveXYPoint(0, 0, (cbAlignPoint.SelectedIndex <> 2))

        ClearImage(sCurrentImagePath)
        ClientDLL.CurrentCameraPicture(sCurrentImagePath, "BMP", iCamera)
        DisplayImage(sCurrentImagePath)
    End Sub

    Private Sub btnAlignBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlignBack.Click
        Dim iCamera As Integer

        If cbAlignPoint.SelectedIndex <> 2 Then iCamera = 1 Else iCamera = 2

        ' The jog signs are: Back -Y, Forward +Y, Left +X, Right -X, each by the Val of the travel
        ' box. Every jog ends with a fresh capture and display.
        ClientDLL.MoveXYDistance(0, -Val(txtAlignTravel.Text), (cbAlignPoint.SelectedIndex <> 2))

        ClearImage(sCurrentImagePath)
        ClientDLL.CurrentCameraPicture(sCurrentImagePath, "BMP", iCamera)
        DisplayImage(sCurrentImagePath)
    End Sub

    Private Sub btnAlignLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlignLeft.Click
        Dim iCamera As Integer

        If cbAlignPoint.SelectedIndex <> 2 Then iCamera = 1 Else iCamera = 2

        ClientDLL.MoveXYDistance(Val(txtAlignTravel.Text), 0, (cbAlignPoint.SelectedIndex <> 2))

        ClearImage(sCurrentImagePath)
        ClientDLL.CurrentCameraPicture(sCurrentImagePath, "BMP", iCamera)
        DisplayImage(sCurrentImagePath)
    End Sub

    Private Sub btnAlignRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlignRight.Click
        Dim iCamera As Integer

        If cbAlignPoint.SelectedIndex <> 2 Then iCamera = 1 Else iCamera = 2

        ClientDLL.MoveXYDistance(-Val(txtAlignTravel.Text), 0, (cbAlignPoint.SelectedIndex <> 2))

        ClearImage(sCurrentImagePath)
        ClientDLL.CurrentCameraPicture(sCurrentImagePath, "BMP", iCamera)
        DisplayImage(sCurrentImagePath)
    End Sub

    Private Sub btnAlignForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlignForward.Click
        Dim iCamera As Integer

        If cbAlignPoint.SelectedIndex <> 2 Then iCamera = 1 Else iCamera = 2

        ClientDLL.MoveXYDistance(0, Val(txtAlignTravel.Text), (cbAlignPoint.SelectedIndex <> 2))

        ClearImage(sCurrentImagePath)
        ClientDLL.CurrentCameraPicture(sCurrentImagePath, "BMP", iCamera)
        DisplayImage(sCurrentImagePath)
    End Sub

    Private Sub btnAlignStoredImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlignStoredImage.Click
        ' If no stored point has been read, the path is empty, File.Exists returns False, and no
        ' new image is loaded.
        DisplayImage(sStoredImagePath)
    End Sub

    Private Sub btnAlignSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlignSet.Click
        ' SetAlign receives the selected index, and the aligned state is then read back rather
        ' than assumed.
        ClientDLL.SetAlign(cbAlignPoint.SelectedIndex)
        chkAlignAligned.Checked = ClientDLL.GetAligned()
    End Sub
    Private Sub btnAlignClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlignClear.Click
        ClientDLL.ClearAlign()
        chkAlignAligned.Checked = ClientDLL.GetAligned()
    End Sub

    Private Sub ContextMenuStrip1_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        ' Clearing before adding keeps the menu at exactly these two items however often it opens.
        ContextMenuStrip1.Items.Clear()
        ContextMenuStrip1.Items.Add("Copy", Nothing, AddressOf CopyImage)
        ContextMenuStrip1.Items.Add("Save", Nothing, AddressOf SaveImage)
    End Sub
    Private Sub CopyImage(ByVal sender As Object, ByVal e As System.EventArgs)
        Clipboard.SetImage(picImage.Image)
    End Sub
    Private Sub SaveImage(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Saving always writes the same fixed file, replacing any earlier save.
        picImage.Image.Save(IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "RemoteAlignImage.bmp"), System.Drawing.Imaging.ImageFormat.Bmp)
    End Sub

    Private Sub btnAlignUpdateImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlignUpdateImage.Click
        Dim iCamera As Integer

        If cbAlignPoint.SelectedIndex <> 2 Then iCamera = 1 Else iCamera = 2

        ClearImage(sCurrentImagePath)
        ClientDLL.CurrentCameraPicture(sCurrentImagePath, "BMP", iCamera)
        DisplayImage(sCurrentImagePath)
    End Sub

    ''' <summary>
    ''' The stream-loaded image is copied into a new Bitmap, so nothing depends on the stream after
    ''' Using closes it. GDI+ needs the source stream for the life of an image made by FromStream,
    ''' and the copy leaves the file free for ClearImage to delete.
    ''' </summary>
    Private Sub DisplayImage(ByVal sFilePath As String)
        Try
            ' The Try absorbs the NullReferenceException raised when picImage has no image yet, as
            ' on first use.
            If Not bmpImage Is Nothing Then bmpImage.Dispose() : bmpImage = Nothing
            picImage.Image.Dispose()
            picImage.Image = Nothing
        Catch
        End Try
        If System.IO.File.Exists(sFilePath) Then
            Using fs As New System.IO.FileStream(sFilePath, IO.FileMode.Open, IO.FileAccess.Read)
                bmpImage = New Bitmap(Image.FromStream(fs))
            End Using
            picImage.Image = bmpImage
        End If
    End Sub

    ''' <summary>
    ''' The bitmap is released before the file is deleted. Any failure, such as a locked file, is
    ''' swallowed and leaves the old file in place.
    ''' </summary>
    Private Sub ClearImage(ByVal sFilePath As String)
        Try
            If Not bmpImage Is Nothing Then bmpImage.Dispose() : bmpImage = Nothing
            If Not picImage.Image Is Nothing Then picImage.Image.Dispose() : picImage.Image = Nothing
            If System.IO.File.Exists(sFilePath) Then
                System.IO.File.Delete(sFilePath)
            End If
        Catch
        End Try
    End Sub

    Private Sub btnRingLightSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRingLightSet.Click
        Dim iRing1, iRing2 As Integer
        ' When a ring light's box is unchecked it is sent 0. Otherwise the Decimal Value is
        ' converted implicitly to Integer.
        If chkRingLight1.Checked Then iRing1 = nudRingLight1.Value Else iRing1 = 0
        If chkRingLight2.Checked Then iRing2 = nudRingLight2.Value Else iRing2 = 0
        ClientDLL.RingLightControl(iRing1, iRing2)
    End Sub

#End Region

#Region "Debug tab"
    Private Sub btnClearStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearStop.Click
        ' Unlike the other buttons, this one does not uncheck its box before the call.
        chkClearStop.Checked = ClientDLL.ClearStop()
    End Sub
    Private Sub btnProberMoveHome_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProberMoveHome.Click
        chkProberMoveHome.Checked = False
        chkProberMoveHome.Checked = ClientDLL.ProberMoveHome()
    End Sub
    Private Sub btnDHSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDHSetup.Click
        chkProberDHSetup.Checked = ClientDLL.DHSetup(chkInternal.Checked, chkChannelA.Checked, chkZ1Signal.Checked)
    End Sub
    Private Sub btnDH2Setup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDH2Setup.Click
        ' The first three flags are the same boxes DHSetup uses, followed by pulse, Z1 pulse, DMM
        ' and oscilloscope.
        chkProberDH2Setup.Checked = ClientDLL.DH2Setup(chkInternal.Checked, chkChannelA.Checked, chkZ1Signal.Checked, chkUsePulse.Checked, chkZ1Pulse.Checked, chkDMM.Checked, chkOsc.Checked)
    End Sub
    Private Sub chkPinDownCompUp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPinDownCompUp.CheckedChanged
        ' This runs on every check change in both directions, including changes made in code, and
        ' sends the new state each time.
        chkPinDownCompUpDone.Checked = ClientDLL.PinDownCompUp(chkPinDownCompUp.Checked)
    End Sub

#End Region

End Class

''' <summary>
''' These helpers read and write values under the workstation's key in HKEY_CURRENT_USER\Software,
''' and read the install directory from HKEY_LOCAL_MACHINE. Each one catches any exception, shows
''' its message, source, target and stack in a message box, and returns a fixed fallback.
''' </summary>
Module ModRegistry
    ''' <summary>
    ''' With a subKey the value is written to &lt;base&gt;\subKey\regKey under the name subKey;
    ''' otherwise it goes to &lt;base&gt;\regKey under the name regKey. For example,
    ''' SetRegKey("Port","5000","Net") writes Net=5000 in &lt;base&gt;\Net\Port. It returns -1 if
    ''' the key could not be created, and 0 otherwise, including after an exception.
    ''' </summary>
    Public Function SetRegKey(ByVal regKey As String, ByVal keyVal As String, ByVal subKey As String) As Integer
        Try
            With Registry.CurrentUser
                Dim key4Path As String
                Dim regKEY4, key4 As Microsoft.Win32.RegistryKey
                ' Software is opened writable so that CreateSubKey below can create keys beneath
                ' it. If Software cannot be opened, the next call raises an exception and the
                ' Catch handles it.
                regKEY4 = .OpenSubKey("Software", True)
                key4Path = "Dorrovel\Workstation 4.0\"
                If subKey <> "" Then
                    key4Path += subKey + "\" + regKey
                Else
                    key4Path += regKey
                End If
                ' CreateSubKey creates any missing intermediate keys, or opens the key if it
                ' already exists.
                key4 = regKEY4.CreateSubKey(key4Path)
                If key4 Is Nothing Then Return -1
                If subKey <> "" Then
                    key4.SetValue(subKey, keyVal)
                Else
                    key4.SetValue(regKey, keyVal)
                End If
            End With
        Catch excep As Exception
            MsgBox("Exception Error" + vbCrLf + _
              "Message:  " + excep.Message() + vbCrLf + _
              "Source:   " + excep.Source() + vbCrLf + _
              "Target:   " + excep.TargetSite.Name + vbCrLf + _
              "Stack:   " + LTrim(excep.StackTrace))
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' This reads where SetRegKey writes: with a subKey the value named subKey in
    ''' &lt;base&gt;\subKey\regKey, which must be non-empty; without one the value regKey from
    ''' &lt;base&gt;\regKey. A missing key gives defaultVal, and a missing value in the no-subKey
    ''' case comes back as Nothing.
    ''' </summary>
    Public Function GetRegKey(ByVal regKey As String, ByVal defaultVal As String, ByVal subKey As String) As String
        Try
            With Registry.CurrentUser
                Dim key4Path, keyVal As String
                Dim regKEY4, key4 As Microsoft.Win32.RegistryKey
                regKEY4 = .OpenSubKey("Software", True)
                key4Path = "Dorrovel\Workstation 4.0\"
                If subKey <> "" Then
                    key4Path += subKey + "\" + regKey
                Else
                    key4Path += regKey
                End If
                key4 = regKEY4.OpenSubKey(key4Path)
                If key4 Is Nothing Then Return defaultVal
                If subKey <> "" Then
                    keyVal = key4.GetValue(subKey)
                    ' In VB a missing value (Nothing) compares equal to "", so it also yields
                    ' defaultVal.
                    If keyVal = "" Then Return defaultVal
                    Return key4.GetValue(subKey)
                Else
                    Return key4.GetValue(regKey)
                End If
            End With
        Catch excep As Exception
            MsgBox("Exception Error" + vbCrLf + _
              "Message:  " + excep.Message() + vbCrLf + _
              "Source:   " + excep.Source() + vbCrLf + _
              "Target:   " + excep.TargetSite.Name + vbCrLf + _
              "Stack:   " + LTrim(excep.StackTrace))
        End Try
        ' After an exception the result is "", not defaultVal.
        Return ""
    End Function

    ''' <summary>
    ''' This reads InstallDir from the install key under HKEY_LOCAL_MACHINE. A missing key or an
    ''' exception gives "", while a missing value comes back as Nothing.
    ''' </summary>
    Public Function GetInstallPath() As String
        Try
            With Registry.LocalMachine
                Dim regKEY As String, nodeName As String
                Dim key As Microsoft.Win32.RegistryKey

                regKEY = "Software\Dorrovel, Inc.\Dorrovel Workstation 4.3\"
                nodeName = "InstallDir"

                key = .OpenSubKey(regKEY)
                If key Is Nothing Then Return ""
                Return key.GetValue(nodeName)
            End With
        Catch excep As Exception
            MsgBox("Exception Error" + vbCrLf + _
              "Message:  " + excep.Message() + vbCrLf + _
              "Source:   " + excep.Source() + vbCrLf + _
              "Target:   " + excep.TargetSite.Name + vbCrLf + _
              "Stack:   " + LTrim(excep.StackTrace))
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' This opens, or creates, &lt;base&gt;\regKey and deletes only the value named regKey, leaving
    ''' the key itself in place. If the key has other values but not regKey, DeleteValue throws, and
    ''' the error goes to the message box. It always returns 0.
    ''' </summary>
    Public Function DelRegKey(ByVal regKey As String) As Integer
        Try
            With Registry.CurrentUser
                Dim keyPath As String
                Dim key As Microsoft.Win32.RegistryKey
                keyPath = "Software\Dorrovel\Workstation 4.0\" + regKey

                key = .CreateSubKey(keyPath)
                If key.ValueCount > 0 Then
                    key.DeleteValue(regKey)
                End If
            End With
        Catch excep As Exception
            MsgBox("Exception Error" + vbCrLf + _
                "Message:  " + excep.Message() + vbCrLf + _
                "Source:   " + excep.Source() + vbCrLf + _
                "Target:   " + excep.TargetSite.Name + vbCrLf + _
                "Stack:   " + LTrim(excep.StackTrace))
        End Try
        Return 0
    End Function

End Module
