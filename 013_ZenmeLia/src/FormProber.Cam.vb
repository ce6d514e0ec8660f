Imports System.IO

Partial Public Class FormProber
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Grabs NumOfPicInColumn rows by NumOfPicInRow columns of camera frames in serpentine order,
    ''' starting at the back-right corner. Each frame becomes a tile of an ImgWidth by ImgHeight
    ''' image drawn at 0.25 scale, which is shown in picImage and written with its corner and scaled
    ''' pixel size into the ComponentPictures row whose CompNetId is lCompId, updated where there is
    ''' one and added where there is none. A failed move, a missing component or sequence row, or a
    ''' cancel returns without saving.
    ''' </summary>
    Public Sub CreateComponentImage(ByVal FrontLeftX As Double, ByVal FrontLeftY As Double, ByVal BackRightX As Double, ByVal BackRightY As Double, ByVal XTravel As Double, ByVal YTravel As Double, ByVal NumOfPicInRow As Integer, ByVal NumOfPicInColumn As Integer, ByVal ImgWidth As Integer, ByVal ImgHeight As Integer, ByVal bTopSide As Boolean, ByRef picImage As PictureBox, ByVal lCompId As Long)
        Dim ImgBuffer As System.Drawing.Bitmap
        Dim partImg As System.Drawing.Bitmap
        ' The thumbnail is allocated at quarter size up front; for example, ImgWidth 2000 and
        ' ImgHeight 1500 give a 500 by 375 bitmap.
        Dim bmpThumb As System.Drawing.Bitmap = New System.Drawing.Bitmap(ConvertToInteger(ImgWidth * dBoardImageScale), ConvertToInteger(ImgHeight * dBoardImageScale))
        Dim DrawSurface As System.Drawing.Graphics
        DrawSurface = Graphics.FromImage(bmpThumb)
        Dim i, j As Integer
        Dim ms As New System.IO.MemoryStream()
        Dim byt As Byte()
        Dim relY As Integer = 0
        Dim bRight As Boolean = True
        Dim bDone As Boolean
        Dim relXNext As Integer
        Dim iStatus As Integer
        Dim ImgRect As System.Drawing.Rectangle
        Dim varDataRow As DataRow = Nothing
        Dim CompRow As DataRow
        Dim CompDataTable As DataTable

        ImgBuffer = Nothing
        Dim width As Integer
        Dim sSQL As String

        Try
            ' width and height are the tile size in full-scale thumbnail pixels; tile placement
            ' below steps relXNext by width and relY by height.
            width = m_ImageSizeX
            Dim height As Integer = m_ImageSizeY

            Dim YMicrons As Double = BackRightY
            Dim ModChOffset As Integer = 0

            ' Z goes to 0 before the stage travels to the first position; a failed move ends the
            ' method with nothing drawn or saved.
            If Not MoveZ(0, True, True) Then
                Return
            End If

            If Not MoveXY(BackRightX, BackRightY, True, True, False, True, False, False) Then
                Return
            End If

            ' This first grab is taken only so that its width and height can size the stage step.
            GetCameraImage(ImgBuffer, iStatus, 0, False)

            txtCameraStatus.Text = Hex(iStatus)

            ' The stage step between adjacent frames is travel per pixel times the frame size; for
            ' example, XTravel 2.5 and a 640 pixel wide frame give 1600 per column.
            Dim dXChangeInMicrons As Double = XTravel * ImgBuffer.Width
            Dim dYChangeInMicrons As Double = YTravel * ImgBuffer.Height

            ' relXNext is the left edge, in full-scale thumbnail pixels, of the next tile;
            ' starting at ImgWidth lays the first tile against the right edge, and later columns
            ' extend leftward.
            relXNext = ImgWidth

            If g_Component Is Nothing Then
                Return
            End If

            ' The current sequence row supplies the Slot used later to pick the pixel size, so
            ' nothing is captured without it.
            g_Sequence.GetCurrentDataRow(varDataRow)

            If varDataRow Is Nothing Then
                Return
            End If

            ' Exactly one matching component row is required; zero or several rows skip the
            ' capture and the save entirely.
            sSQL = "SELECT * FROM Components WHERE CompNetId = " + lCompId.ToString()
            CompDataTable = New DataTable()

            g_Component.ExecuteQuery(sSQL, CompDataTable)
            If (CompDataTable IsNot Nothing) AndAlso CompDataTable.Rows.Count = 1 Then
                CompRow = CompDataTable.Rows(0)

                ' X stage position of each column, rising from BackRightX by one step per column;
                ' for example, BackRightX 5000, step 1600 and 3 columns give 5000, 6600 and 8200.
                Dim mmicrons(NumOfPicInRow - 1) As Double

                For i = 0 To NumOfPicInRow - 1
                    mmicrons(i) = BackRightX + (dXChangeInMicrons * (i))
                Next

                ' Rows alternately walk forward and backward through mmicrons, so the stage
                ' reverses direction every row instead of returning to the first column.
                For j = 0 To NumOfPicInColumn - 1
                    For i = 0 To NumOfPicInRow - 1

                        bDone = False

                        ' Events are pumped at each tile and CancelOp is then checked, so a cancel
                        ' ends the scan at the next tile; Exit Sub still runs the Finally block.
                        g_Dorrovel.DoEvents(False)

                        If ConvertToBoolean(g_Dorrovel.CancelOp) = True Then
                            Exit Sub
                        End If

                        If bDone = False Then

                            If bRight = True Then

                                ' Forward row: column i goes to mmicrons(i), and its tile is
                                ' placed one width further left than the previous tile.
                                If Not MoveXY(mmicrons(i), YMicrons, True, True, False, True, False, False) Then
                                    Return
                                End If

                                ' Three grabs are taken at each stop, and the tile is cut from
                                ' ImgBuffer as it stands after the third.
                                GetCameraImage(ImgBuffer, iStatus, 0, False)
                                GetCameraImage(ImgBuffer, iStatus, 0, False)
                                GetCameraImage(ImgBuffer, iStatus, 0, False)
                                txtCameraStatus.Text = Hex(iStatus)
                                relXNext -= width
                            Else
                                ' Reverse row: columns are visited from last to first while
                                ' relXNext moves right by one width each time, so each column
                                ' lands at the same thumbnail X as in a forward row.
                                If Not MoveXY(mmicrons(NumOfPicInRow - i - 1), YMicrons, True, True, False, True, False, False) Then
                                    Return
                                End If

                                GetCameraImage(ImgBuffer, iStatus, 0, False)
                                GetCameraImage(ImgBuffer, iStatus, 0, False)
                                GetCameraImage(ImgBuffer, iStatus, 0, False)
                                txtCameraStatus.Text = Hex(iStatus)
                                relXNext += width
                            End If

                            ' Source crop: a tile whose left edge falls below 0 loses its first
                            ' |relXNext| pixels; for example, relXNext -560 with width 640 keeps
                            ' columns 560 to 639. A negative relY would likewise crop rows from
                            ' the top.
                            If relXNext < 0 Then
                                If relY >= 0 Then
                                    ImgRect = New Rectangle(Math.Abs(relXNext), 0, width + relXNext, height)
                                Else
                                    ImgRect = New Rectangle(Math.Abs(relXNext), Math.Abs(relY), width + relXNext, height - Math.Abs(relY))
                                End If
                            Else
                                If relY >= 0 Then
                                    ImgRect = New Rectangle(0, 0, width, height)
                                Else
                                    ImgRect = New Rectangle(0, Math.Abs(relY), width, height - Math.Abs(relY))
                                End If
                            End If

                            ' A tile lying wholly left of the thumbnail has zero or negative width
                            ' and is skipped without drawing.
                            If ImgRect.Height > 0 And ImgRect.Width > 0 Then
                                ' The crop is copied as 24-bit RGB into its own bitmap, which is
                                ' disposed after drawing.
                                partImg = ImgBuffer.Clone(ImgRect, Drawing.Imaging.PixelFormat.Format24bppRgb)

                                ' Destination: a clipped tile starts at x 0 with the reduced
                                ' width, otherwise it starts at relXNext with the full width; in
                                ' both cases it starts at row relY.
                                If relXNext < 0 Then
                                    If relY >= 0 Then
                                        ImgRect = New Rectangle(0, relY, width + relXNext, height)
                                    Else
                                        ImgRect = New Rectangle(0, 0, width + relXNext, height - Math.Abs(relY))
                                    End If
                                Else
                                    If relY >= 0 Then
                                        ImgRect = New Rectangle(relXNext, relY, width, height)
                                    Else
                                        ImgRect = New Rectangle(relXNext, 0, width, height - Math.Abs(relY))
                                    End If
                                End If


                                If ImgRect.Height > 0 And ImgRect.Width > 0 Then
                                    ' The destination is scaled to thumbnail size and DrawImage
                                    ' stretches partImg into it; for example, a 640 by 480 tile at
                                    ' 1360, 480 becomes 160 by 120 at 340, 120.
                                    Dim p As New Point(ConvertToInteger(ConvertToDouble(ImgRect.Left) * dBoardImageScale), ConvertToInteger(ConvertToDouble(ImgRect.Top) * dBoardImageScale))
                                    ImgRect.Location = p
                                    ImgRect.Height = ConvertToInteger(ConvertToDouble(ImgRect.Height) * dBoardImageScale)
                                    ImgRect.Width = ConvertToInteger(ConvertToDouble(ImgRect.Width) * dBoardImageScale)
                                    DrawSurface.DrawImage(partImg, ImgRect)
                                End If

                                partImg.Dispose()
                            End If
                            ImgRect = Nothing

                            ' Each frame is disposed as soon as its tile has been drawn.
                            ImgBuffer.Dispose()
                        End If
                    Next
                    g_Dorrovel.DoEvents(False)

                    If ConvertToBoolean(g_Dorrovel.CancelOp) = True Then
                        Exit Sub
                    End If

                    ' Advance one row: the stage moves one Y step, and the thumbnail row offset
                    ' grows by a full frame height because ModChOffset stays 0.
                    YMicrons += dYChangeInMicrons
                    relY += (height - Math.Abs(ModChOffset))
                    If bRight = True Then
                        bRight = False
                        ' The reverse start is one width right of where the row's last column
                        ' goes. For example, ImgWidth 2000, width 640 and 4 columns give 2000 -
                        ' 3200 = -1200, and the first reverse tile (column 3) lands at -560, as it
                        ' did in the forward row.
                        relXNext = ImgWidth - (width * (NumOfPicInRow + 1))
                    Else
                        bRight = True
                        ' Back to forward order: the next row again starts from the right edge.
                        relXNext = ImgWidth
                    End If
                Next

                ' picImage now displays this bitmap, so it must stay undisposed; the Finally block
                ' disposes it only when picImage does not display it.
                picImage.Image = bmpThumb
                picImage.Update()
                ' The thumbnail is encoded as BMP into memory, and those bytes are what Picture
                ' stores.
                bmpThumb.Save(ms, System.Drawing.Imaging.ImageFormat.Bmp)

                byt = ms.ToArray()

                Dim sImgSide As String
                ' Slot selects which tab-separated pair in g_Measurement is the X and Y pixel
                ' size: Top uses fields 0-1, Middle 2-3, Bottom 4-5 and Base 6-7. Any other slot
                ' leaves both at 0, and a missing field throws into the Catch.
                sImgSide = ConvertToString(varDataRow.Item("Slot"))

                Dim PixelsizeX As Double
                Dim PixelsizeY As Double
                Select Case (sImgSide)
                    Case "Top"
                        PixelsizeX = ConvertToDouble(Split(g_Measurement, vbTab)(0))
                        PixelsizeY = ConvertToDouble(Split(g_Measurement, vbTab)(1))
                    Case "Middle"
                        PixelsizeX = ConvertToDouble(Split(g_Measurement, vbTab)(2))
                        PixelsizeY = ConvertToDouble(Split(g_Measurement, vbTab)(3))
                    Case "Bottom"
                        PixelsizeX = ConvertToDouble(Split(g_Measurement, vbTab)(4))
                        PixelsizeY = ConvertToDouble(Split(g_Measurement, vbTab)(5))
                    Case "Base"
                        PixelsizeX = ConvertToDouble(Split(g_Measurement, vbTab)(6))
                        PixelsizeY = ConvertToDouble(Split(g_Measurement, vbTab)(7))
                End Select

                ' From here CompRow is the component's first ComponentPictures row, or a new one
                ' for lCompId where it has none; the values below go into it.
                Dim CompPics As New ClsBase(gDatabaseObject, "ComponentPictures", "PictureId")
                Dim PicSet As New DataSet()
                PicSet.Tables.Add("ComponentPictures")
                CompPics.GetDataSet("ComponentPictures", "SELECT * FROM ComponentPictures WHERE CompNetId = @Data1", PicSet, New Object() {lCompId})
                If PicSet.Tables(0).Rows.Count > 0 Then
                    CompRow = PicSet.Tables(0).Rows(0)
                Else
                    CompRow = PicSet.Tables(0).NewRow()
                    CompRow.Item("CompNetId") = lCompId
                End If
                CompRow.Item("Picture") = byt
                ' Corner and pixel size are converted from the current unit of measure to microns
                ' before storage, the reverse of the conversion the move methods apply when
                ' reading them back.
                CompRow.Item("BackRightX") = StringToDouble(g_Dorrovel.ConvertUOM(BackRightX, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                CompRow.Item("BackRightY") = StringToDouble(g_Dorrovel.ConvertUOM(BackRightY, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                ' The stored pixel size is per thumbnail pixel, so it is the camera pixel size
                ' divided by 0.25; for example, 2.5 becomes 10.
                CompRow.Item("PixelSizeX") = StringToDouble(g_Dorrovel.ConvertUOM(PixelsizeX / dBoardImageScale, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                CompRow.Item("PixelSizeY") = StringToDouble(g_Dorrovel.ConvertUOM(PixelsizeY / dBoardImageScale, g_Dorrovel.m_UnitOfMeasure, "Microns"))

                Dim varDataRowArray As Object()
                ' A copy of the row's items is passed with its first item cleared; CompRow itself
                ' is not changed by this.
                varDataRowArray = CompRow.ItemArray
                varDataRowArray(0) = Nothing

                Dim iNewId As Integer
                If PicSet.Tables(0).Rows.Count > 0 Then
                    CompPics.UpdateDataRow(ConvertToString(CompRow.Item("PictureId")), varDataRowArray)
                Else
                    CompPics.AddDataRow(varDataRowArray, iNewId)
                End If

                varDataRow = Nothing

            End If
            ' The table is disposed whether or not a single row matched.
            CompDataTable.Dispose()

        Catch ex As Exception
            DisplayException(ex)
        Finally
            ms = Nothing
            DrawSurface.Dispose()
            If picImage Is Nothing OrElse picImage.Image IsNot bmpThumb Then
                bmpThumb.Dispose()
            End If
            bmpThumb = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Distance per image pixel is the component's extent (front-left minus back-right) divided by
    ''' the image size; for example, FrontLeftX 12000, BackRightX 2000 and imgWidth 500 give 20.
    ''' </summary>
    Private Sub CalcMicrons(ByRef dXMicrons As Double, ByRef dYMicrons As Double, ByVal BackRightX As Double, ByVal BackRightY As Double, ByVal FrontLeftX As Double, ByVal FrontLeftY As Double, ByVal imgWidth As Double, ByVal imgHeight As Double)

        Try
            Dim ComponentWidth As Double
            Dim ComponentHeight As Double

            ComponentWidth = FrontLeftX - BackRightX
            ComponentHeight = FrontLeftY - BackRightY

            ' Dividing a Double by zero gives Infinity or NaN rather than throwing, so the Catch
            ' does not cover a zero image size.
            dXMicrons = ComponentWidth / imgWidth
            dYMicrons = ComponentHeight / imgHeight

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Turns a click on the stored top or bottom board picture into a stage target, then moves
    ''' there. The click maps to a position through the picture's corner and pixel size, shifts by
    ''' half a camera frame, and is corrected by the head offsets and AlignXY before Z goes to 0 and
    ''' XY moves. Nothing moves unless a prober, a current sequence row and an aligned sequence all
    ''' exist.
    ''' </summary>
    Public Sub MoveProberFromImagePane(ByVal MouseX As Integer, ByVal MouseY As Integer, ByVal PBWidth As Integer, ByVal PBHeight As Integer, ByVal bImageSide As Boolean)
        Dim bTopSide As Boolean

        Dim Align1YMicrons As Double
        Dim Align2XMicrons As Double
        Dim Align2YMicrons As Double

        Dim MicronsPerPixelXOrig As Double
        Dim MicronsPerPixelYOrig As Double

        Dim ImageWidth As Double
        Dim ImageHeight As Double

        Dim StartImageX As Double
        Dim StartImageY As Double

        Dim dlgrid_BackRightXMicrons As Double

        Dim dXEndMicrons As Double = 0.0
        Dim dYEndMicrons As Double = 0.0

        Dim dXOffset As Double = 0.0
        Dim dYOffset As Double = 0.0

        Dim rowGrid As DataRow = Nothing
        Dim SeqDataTable As DataTable = Nothing

        Dim PixelsizeX As Double
        Dim PixelsizeY As Double

        Dim XCenter As Double
        Dim YCenter As Double
        Dim Align1X As Double
        Dim Align1Y As Double

        Try
            '   Exit if no prober
            If g_Prober Is Nothing Then
                Exit Sub
            End If

            '   Get the Sequence Data
            If g_Sequence Is Nothing Then
                Exit Sub
            End If

            g_Sequence.GetCurrentDataRow(rowGrid)

            If rowGrid Is Nothing Then
                Exit Sub
            End If

            ' All of the work, including the final move, sits inside this check, so on an
            ' unaligned sequence a click does nothing.
            If SequenceIsAligned() Then
                Dim sImgSide As String
                sImgSide = ConvertToString(rowGrid.Item("Slot"))
                Select Case (sImgSide)
                    Case "Top"
                        PixelsizeX = ConvertToDouble(Split(g_Measurement, vbTab)(0))
                        PixelsizeY = ConvertToDouble(Split(g_Measurement, vbTab)(1))
                    Case "Middle"
                        PixelsizeX = ConvertToDouble(Split(g_Measurement, vbTab)(2))
                        PixelsizeY = ConvertToDouble(Split(g_Measurement, vbTab)(3))
                    Case "Bottom"
                        PixelsizeX = ConvertToDouble(Split(g_Measurement, vbTab)(4))
                        PixelsizeY = ConvertToDouble(Split(g_Measurement, vbTab)(5))
                    Case "Base"
                        PixelsizeX = ConvertToDouble(Split(g_Measurement, vbTab)(6))
                        PixelsizeY = ConvertToDouble(Split(g_Measurement, vbTab)(7))
                End Select
                ' bTopSide is the side the sequence row is on; comparing it with bImageSide later
                ' decides whether the clicked picture shows that side or the opposite one.
                If ConvertToString(rowGrid.Item("Side")) = "Top" Then
                    bTopSide = True
                Else
                    bTopSide = False
                End If

                Dim sql As String

                '   Get the Sequence Alignment and Picture Data
                Dim g_SeqAligns As ClsBase
                g_SeqAligns = New ClsBase(gDatabaseObject, "SequenceAlignments", "AlignId")
                If g_SeqAligns Is Nothing Then
                    Exit Sub
                End If

                Dim g_SeqPics As ClsBase
                g_SeqPics = New ClsBase(gDatabaseObject, "SequencePictures", "PictureId")
                If g_SeqPics Is Nothing Then
                    Exit Sub
                End If

                '   Get Back Right X and Back Right Y of this image
                Dim compRow As DataRow = Nothing

                ' bImageSide picks the Top or Bottom picture of the current sequence, whose id is
                ' concatenated into the SQL.
                If bImageSide Then
                    sql = "SELECT * FROM SequencePictures WHERE SeqId = " + g_Sequence.GetId() + " AND PictureSide = 'Top'"
                Else
                    sql = "SELECT * FROM SequencePictures WHERE SeqId = " + g_Sequence.GetId() + " AND PictureSide = 'Bottom'"
                End If

                If Not g_SeqPics.SetDataTable(sql) Then
                    Exit Sub
                End If
                If Not g_SeqPics.GetDataTable(SeqDataTable) Then
                    Exit Sub
                End If
                If SeqDataTable Is Nothing Then
                    Exit Sub
                End If

                ' Only a single matching row is used; otherwise compRow stays Nothing, and the
                ' next Item read throws into the Catch without any move.
                If SeqDataTable.Rows.Count = 1 Then
                    compRow = SeqDataTable.Rows(0)
                End If

                ' Stored values are in microns and are converted to the current unit of measure,
                ' so despite the variable names every position below is in that unit.
                dlgrid_BackRightXMicrons = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(compRow.Item("BackRightX")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                Align1YMicrons = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(compRow.Item("BackRightY")), "Microns", g_Dorrovel.m_UnitOfMeasure))

                ' These hold the picture's left-front corner; together with the back-right Y they
                ' bound the picture in Y for the mirroring in the Else branch.
                Align2XMicrons = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(compRow.Item("LeftFrontX")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                Align2YMicrons = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(compRow.Item("LeftFrontY")), "Microns", g_Dorrovel.m_UnitOfMeasure))

                MicronsPerPixelXOrig = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(compRow.Item("PixelSizeX")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                MicronsPerPixelYOrig = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(compRow.Item("PixelSizeY")), "Microns", g_Dorrovel.m_UnitOfMeasure))

                ' Alignment point 1 for the chosen side goes into XCenter and YCenter; if this
                ' query does not return exactly one row, compRow still holds the previous row.
                If bImageSide Then
                    sql = "SELECT * FROM SequenceAlignments WHERE SeqId = " + g_Sequence.GetId() + " AND [Name] = 'Top1'"
                Else
                    sql = "SELECT * FROM SequenceAlignments WHERE SeqId = " + g_Sequence.GetId() + " AND [Name] = 'Bottom1'"
                End If
                If Not g_SeqAligns.SetDataTable(sql) Then
                    Exit Sub
                End If
                If Not g_SeqAligns.GetDataTable(SeqDataTable) Then
                    Exit Sub
                End If
                If SeqDataTable Is Nothing Then
                    Exit Sub
                End If

                If SeqDataTable.Rows.Count = 1 Then
                    compRow = SeqDataTable.Rows(0)
                End If

                XCenter = ConvertToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(compRow.Item("X")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                YCenter = ConvertToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(compRow.Item("Y")), "Microns", g_Dorrovel.m_UnitOfMeasure))

                ' Alignment point 2 goes into Align1X and Align1Y, under the same one-row rule.
                If bImageSide Then
                    sql = "SELECT * FROM SequenceAlignments WHERE SeqId = " + g_Sequence.GetId() + " AND [Name] = 'Top2'"
                Else
                    sql = "SELECT * FROM SequenceAlignments WHERE SeqId = " + g_Sequence.GetId() + " AND [Name] = 'Bottom2'"
                End If
                If Not g_SeqAligns.SetDataTable(sql) Then
                    Exit Sub
                End If
                If Not g_SeqAligns.GetDataTable(SeqDataTable) Then
                    Exit Sub
                End If
                If SeqDataTable Is Nothing Then
                    Exit Sub
                End If

                If SeqDataTable.Rows.Count = 1 Then
                    compRow = SeqDataTable.Rows(0)
                End If

                Align1X = ConvertToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(compRow.Item("X")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                Align1Y = ConvertToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(compRow.Item("Y")), "Microns", g_Dorrovel.m_UnitOfMeasure))

                ImageWidth = ConvertToDouble(PBWidth) * MicronsPerPixelXOrig
                ImageHeight = ConvertToDouble(PBHeight) * MicronsPerPixelXOrig

                ' Same side: the picture is read as stored, with Y growing from the back-right
                ' corner; the Else branch mirrors Y instead.
                If (bTopSide = True AndAlso bImageSide = True) OrElse (bTopSide = False AndAlso bImageSide = False) Then

                    ' Click offset times picture pixel size, plus the picture corner; for example,
                    ' MouseX 100, pixel size 10 and corner 5000 give 6000.
                    StartImageX = ConvertToDouble(MouseX) * MicronsPerPixelXOrig + dlgrid_BackRightXMicrons
                    StartImageY = ConvertToDouble(MouseY) * MicronsPerPixelYOrig + Align1YMicrons

                    ' Half a camera frame is subtracted using the slot pixel size; for example, a
                    ' 640 pixel frame at 2.5 per pixel removes 320 * 2.5 = 800, leaving 5200.
                    StartImageX -= ConvertToInteger(m_ImageSizeX / 2) * PixelsizeX
                    StartImageY -= ConvertToInteger(m_ImageSizeY / 2) * PixelsizeY

                    ' The stored alignment points and the sequence offsets are fetched here,
                    ' before the offsets are read for the AlignXY correction.
                    GetStoredAlignmentPoint(XCenter, YCenter, Align1X, Align1Y)

                    GetRegOffsetForSequence(False)

                    ' Camera 0 on a two-head prober removes only the X head offset around AlignXY,
                    ' while a single-head prober removes and restores both X and Y, so alignment
                    ' acts on the position without the offset and the offset is re-applied to the
                    ' result.
                    If GetCamera() = 0 Then
                        If IsTwoHeadProber() Then
                            StartImageX -= m_XYZOffset.XOffset
                            AlignXY(StartImageX, StartImageY, XCenter, YCenter, Align1X, Align1Y, m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y, False)
                            StartImageX += m_XYZOffset.XOffset
                        Else
                            StartImageX -= m_XYZOffset.XOffset
                            StartImageY -= m_XYZOffset.YOffset
                            AlignXY(StartImageX, StartImageY, XCenter, YCenter, Align1X, Align1Y, m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y, False)
                            StartImageX += m_XYZOffset.XOffset
                            StartImageY += m_XYZOffset.YOffset
                        End If
                    Else
                        ' Other cameras subtract the second offset's X before alignment and the
                        ' first offset's Y after it, and neither is added back.
                        StartImageX -= m_XYZOffset2.XOffset
                        AlignXY(StartImageX, StartImageY, XCenter, YCenter, Align1X, Align1Y, m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y, False)
                        StartImageY -= m_XYZOffset.YOffset
                    End If

                    '   The startimageX and startimageY have been set for the image displayed now but we want the opposite image or
                    '   the closest image to that at the same X and Y position

                Else
                    ' Opposite side: the alignment points are mirrored in Y about the picture's
                    ' span as y' = back-right Y + left-front Y - y, and X is kept; for example, a
                    ' span of 1000 to 9000 maps YCenter 3000 to 7000.
                    dXOffset = XCenter
                    dYOffset = Align2YMicrons - YCenter + Align1YMicrons
                    dXEndMicrons = Align1X
                    dYEndMicrons = Align2YMicrons - Align1Y + Align1YMicrons
                    StartImageX = ConvertToDouble(MouseX) * MicronsPerPixelXOrig + dlgrid_BackRightXMicrons
                    ' The click row is counted from the bottom of the pane, so PBHeight 400 and
                    ' MouseY 100 give 300, flipping the point in Y before conversion.
                    StartImageY = (PBHeight - ConvertToDouble(MouseY)) * MicronsPerPixelYOrig + Align1YMicrons

                    StartImageX -= ConvertToInteger(m_ImageSizeX / 2) * PixelsizeX
                    StartImageY -= ConvertToInteger(m_ImageSizeY / 2) * PixelsizeY

                    ' Both head offsets bracket AlignXY as on a single-head camera 0, but the
                    ' mirrored points are passed as the reference pair.
                    StartImageX -= m_XYZOffset.XOffset
                    StartImageY -= m_XYZOffset.YOffset
                    AlignXY(StartImageX, StartImageY, dXOffset, dYOffset, dXEndMicrons, dYEndMicrons, m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y, False)
                    StartImageX += m_XYZOffset.XOffset
                    StartImageY += m_XYZOffset.YOffset

                    GetRegOffsetForSequence(False)

                End If

                ' Z goes to 0 before any XY travel; a failed Z move aborts, so XY is never
                ' commanded.
                If Not MoveZ(0, True, True) Then
                    Exit Sub
                End If

                If Not MoveXY(StartImageX, StartImageY, True, True, False, True, False, False) Then
                    Exit Sub
                End If

            End If

            rowGrid = Nothing

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The ComponentPictures rows of the component lCompId: its grid picture with the picture's corner
    ''' and pixel size, as CreateComponentImage writes them.
    ''' </summary>
    Public Shared Function GetComponentPictures(ByVal lCompId As Long) As DataTable
        Dim CompPics As New ClsBase(gDatabaseObject, "ComponentPictures", "PictureId")
        Dim PicSet As New DataSet()
        PicSet.Tables.Add("ComponentPictures")
        CompPics.GetDataSet("ComponentPictures", "SELECT * FROM ComponentPictures WHERE CompNetId = @Data1", PicSet, New Object() {lCompId})
        Return PicSet.Tables(0)
    End Function

    ''' <summary>
    ''' Uses the same click-to-position conversion as MoveProberFromImagePane, but the corner and
    ''' pixel size come from the current component's first ComponentPictures row, which
    ''' CreateComponentImage writes. The picture is always treated as same-side and bImageSide is
    ''' not read. The Y half-frame shift uses the slot's Y pixel size, held in PixelbaseY.
    ''' </summary>
    Public Sub MoveProberFromGrid(ByVal MouseX As Integer, ByVal MouseY As Integer, ByVal PBWidth As Integer, ByVal PBHeight As Integer, ByVal bImageSide As Boolean)

        Dim rowGrid As DataRow = Nothing
        Dim ComponentRow As DataRow = Nothing
        Dim Align1YMicrons As Double

        Dim MicronsPerPixelXOrig As Double
        Dim MicronsPerPixelYOrig As Double

        Dim StartImageX As Double
        Dim StartImageY As Double

        Dim dlgrid_BackRightXMicrons As Double

        Dim PixelsizeX As Double
        Dim PixelbaseY As Double

        Dim XCenter As Double
        Dim YCenter As Double
        Dim Align1X As Double
        Dim Align1Y As Double

        Dim PBWidthPixels As Double
        Dim PBHeightPixels As Double

        Try
            '   Exit if no prober
            If g_Prober Is Nothing Then
                Exit Sub
            End If

            '   Get the Sequence Data
            If g_Sequence Is Nothing Then
                Exit Sub
            End If

            g_Sequence.GetCurrentDataRow(rowGrid)

            If rowGrid Is Nothing Then
                Exit Sub
            End If

            ' A current component with a ComponentPictures row is required because that row
            ' supplies the corner and pixel size in place of SequencePictures.
            If g_Component Is Nothing Then
                Exit Sub
            End If

            Dim PicTable As DataTable = GetComponentPictures(ConvertToLong(g_Component.GetId()))
            If PicTable.Rows.Count > 0 Then
                ComponentRow = PicTable.Rows(0)
            End If

            If ComponentRow Is Nothing Then
                Exit Sub
            End If

            If SequenceIsAligned() Then

                Dim sImgSide As String
                sImgSide = ConvertToString(rowGrid.Item("Slot"))
                Select Case (sImgSide)
                    Case "Top"
                        PixelsizeX = ConvertToDouble(Split(g_Measurement, vbTab)(0))
                        PixelbaseY = ConvertToDouble(Split(g_Measurement, vbTab)(1))
                    Case "Middle"
                        PixelsizeX = ConvertToDouble(Split(g_Measurement, vbTab)(2))
                        PixelbaseY = ConvertToDouble(Split(g_Measurement, vbTab)(3))
                    Case "Bottom"
                        PixelsizeX = ConvertToDouble(Split(g_Measurement, vbTab)(4))
                        PixelbaseY = ConvertToDouble(Split(g_Measurement, vbTab)(5))
                    Case "Base"
                        PixelsizeX = ConvertToDouble(Split(g_Measurement, vbTab)(6))
                        PixelbaseY = ConvertToDouble(Split(g_Measurement, vbTab)(7))
                End Select

                '   Get Back Right X and Back Right Y of this image
                dlgrid_BackRightXMicrons = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(ComponentRow.Item("BackRightX")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                ' CreateComponentImage writes these values in microns; here they are converted to
                ' the current unit of measure.
                Align1YMicrons = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(ComponentRow.Item("BackRightY")), "Microns", g_Dorrovel.m_UnitOfMeasure))

                ' These are per-thumbnail-pixel sizes, stored as the camera pixel size divided by
                ' 0.25, so a stored 10 means one thumbnail pixel spans 10.
                MicronsPerPixelXOrig = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(ComponentRow.Item("PixelSizeX")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                MicronsPerPixelYOrig = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(ComponentRow.Item("PixelSizeY")), "Microns", g_Dorrovel.m_UnitOfMeasure))

                PBWidthPixels = ConvertToDouble(PBWidth) * MicronsPerPixelXOrig
                PBHeightPixels = ConvertToDouble(PBHeight) * MicronsPerPixelXOrig

                ' For example, MouseX 50, pixel size 10 and corner 5000 give 5500, and subtracting
                ' 800 for a 640 pixel frame at 2.5 per pixel gives 4700.
                StartImageX = ConvertToDouble(MouseX) * MicronsPerPixelXOrig + dlgrid_BackRightXMicrons
                StartImageX -= ConvertToInteger(m_ImageSizeX / 2) * PixelsizeX

                StartImageY = ConvertToDouble(MouseY) * MicronsPerPixelYOrig + Align1YMicrons

                StartImageY -= ConvertToInteger(m_ImageSizeY / 2) * PixelbaseY
                ' Alignment points and sequence offsets are fetched before the offset correction
                ' below.
                GetStoredAlignmentPoint(XCenter, YCenter, Align1X, Align1Y)

                GetRegOffsetForSequence(False)

                ' Camera 0: AlignXY works on the uncorrected position and the full X and Y head
                ' offset is added afterward, unlike the bracketing in MoveProberFromImagePane.
                ' Other cameras subtract the X head offset before alignment and do not restore it.
                If GetCamera() = 0 Then
                    AlignXY(StartImageX, StartImageY, XCenter, YCenter, Align1X, Align1Y, m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y, False)
                    StartImageX += m_XYZOffset.XOffset
                    StartImageY += m_XYZOffset.YOffset
                Else
                    StartImageX -= m_XYZOffset.XOffset
                    AlignXY(StartImageX, StartImageY, XCenter, YCenter, Align1X, Align1Y, m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y, False)
                End If

                PBWidthPixels = ConvertToDouble(PBWidth) * MicronsPerPixelXOrig
                PBHeightPixels = ConvertToDouble(PBHeight) * MicronsPerPixelXOrig

                GetRegOffsetForSequence(False)

                ' As in the image-pane path, Z goes to 0 first, and a failure leaves XY where it
                ' is.
                If Not MoveZ(0, True, True) Then
                    Exit Sub
                End If

                If Not MoveXY(StartImageX, StartImageY, True, True, False, True, False, False) Then
                    Exit Sub
                End If

            End If

            ComponentRow = Nothing

            rowGrid = Nothing

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
End Class
