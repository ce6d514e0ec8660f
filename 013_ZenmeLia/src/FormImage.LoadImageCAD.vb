Imports System.IO

Partial Public Class FormImage
   Inherits System.Windows.Forms.Form

   ''' <summary>
   ''' Shows the first stored picture of the current g_Component in pbImage, either once or as two
   ''' copies side by side, and records its size for zooming. The pictures are looked up by
   ''' component id, and only the first matching row is used.
   ''' </summary>
   Private Sub LoadComponentImage(ByRef pbImage As PictureBox, ByVal lCompId As Long, ByVal bTwoCopies As Boolean)

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
      Try

         ' The previous bitmap is released first. Every path below therefore starts with an empty
         ' box, even if it exits before loading a new picture.
         If Not pbImage.Image Is Nothing Then
            pbImage.Image.Dispose()
            pbImage.Image = Nothing
         End If

         ' A missing component, or an id that Val reads as zero or negative, leaves the box empty.
         ' A non-numeric id also reads as 0. The radio buttons below are then disabled.
         If g_Component Is Nothing Then
            pbImage.Image = Nothing
         ElseIf Val(g_Component.GetId) <= 0 Then
            pbImage.Image = Nothing
         Else
            Dim oImageData As ClsBase = New ClsBase(gDatabaseObject, "ComponentPictures", "PictureId")
            If oImageData Is Nothing Then
               Exit Sub
            End If

            Dim dtComponentPicture As DataTable = New DataTable
            oImageData.ExecuteQuery("SELECT * FROM ComponentPictures WHERE CompNetId = " & g_Component.GetId, dtComponentPicture)
            If dtComponentPicture Is Nothing Then
               Exit Sub
            End If
            ' With no matching row the grid radio buttons are disabled and the method returns here.
            If dtComponentPicture.Rows.Count < 1 Then
               rbGridCurrent.Enabled = False
               rbGridDifference.Enabled = False
               rbGridMerge.Enabled = False
               rbGridNone.Enabled = False
               rbPinGrid.Enabled = False
               rbGridSideBySide.Enabled = False
               Exit Sub
            End If

            Dim drPicture As DataRow = dtComponentPicture.Rows(0)
            If IsDBNull(drPicture.Item("Picture")) Then
               pbImage.Image = Nothing
            Else
               ' The column value is converted to a byte array. If the result is Nothing, it is
               ' treated like a null column and leaves the box empty.
               Dim bytePicture() As Byte = ConvertToByteArray(drPicture.Item("Picture"))

               If bytePicture IsNot Nothing Then
                  Dim oMemStream As MemoryStream = New MemoryStream(bytePicture)
                  ' Image.FromStream needs its stream for the life of the image. The picture is
                  ' therefore copied into a new Bitmap, and the decoded image and the stream are
                  ' disposed after the copy.
                  Dim imgDecoded As Image = Image.FromStream(oMemStream)
                  Dim bmpOriginalImage As Bitmap = New Bitmap(imgDecoded)
                  imgDecoded.Dispose()
                  oMemStream.Dispose()
                  If bTwoCopies Then
                     ' Canvas for two copies with a 50-pixel gap. For example, a 400 x 300 picture
                     ' gives an 850 x 300 bitmap, with the first copy at x 0, the second at x 450,
                     ' and a ratio of 850 / 300, about 2.83.
                     Dim bmpDoubleImage As Bitmap = New Bitmap(bmpOriginalImage.Width * 2 + 50, bmpOriginalImage.Height, bmpOriginalImage.PixelFormat)

                     Dim imageGraphics As Graphics = Graphics.FromImage(bmpDoubleImage)
                     imageGraphics.DrawImage(bmpOriginalImage, 0, 0)
                     imageGraphics.DrawImage(bmpOriginalImage, bmpOriginalImage.Width + 50, 0)
                     imageGraphics.Dispose()
                     bmpOriginalImage.Dispose()

                     If (bmpDoubleImage.Width > 0) And (bmpDoubleImage.Height > 0) Then
                        m_GridImageRatio = bmpDoubleImage.Width / bmpDoubleImage.Height
                     Else
                        m_GridImageRatio = 1
                     End If
                     m_GridImageWidth = bmpDoubleImage.Width
                     m_GridImageHeight = bmpDoubleImage.Height
                     m_GridZoomLevel = 1

                     pbImage.Image = bmpDoubleImage
                  Else
                     If (bmpOriginalImage.Width > 0) And (bmpOriginalImage.Height > 0) Then
                        m_GridImageRatio = bmpOriginalImage.Width / bmpOriginalImage.Height
                     Else
                        m_GridImageRatio = 1
                     End If
                     m_GridImageWidth = bmpOriginalImage.Width
                     m_GridImageHeight = bmpOriginalImage.Height
                     m_GridZoomLevel = 1

                     pbImage.Image = bmpOriginalImage
                  End If
                  ' Runs after the width, height, ratio and zoom level are stored, so
                  ' AdjustImageSize sees the new picture's values. It is not reached when no
                  ' picture was decoded.
                  AdjustImageSize(True)
               Else
                  pbImage.Image = Nothing
               End If
            End If

            ' The table is cleared and released once the picture has been copied out of it.
            dtComponentPicture.Clear()
            dtComponentPicture.Dispose()
            dtComponentPicture = Nothing
         End If

         ' The enable state of the grid choices follows whether a picture ended up in the box.
         If pbImage.Image Is Nothing Then
            rbGridCurrent.Enabled = False
            rbGridDifference.Enabled = False
            rbGridMerge.Enabled = False
            rbGridNone.Enabled = False
            rbPinGrid.Enabled = False
            rbGridSideBySide.Enabled = False
         Else
            rbGridCurrent.Enabled = True
            rbGridDifference.Enabled = True
            rbGridMerge.Enabled = True
            rbGridNone.Enabled = True
            rbPinGrid.Enabled = True
            rbGridSideBySide.Enabled = True
         End If

      Catch ex As Exception
         ' Any failure, including picture bytes that cannot be decoded, is reported here. The
         ' radio buttons are then left as they were.
         DisplayException(ex)
      End Try
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
   End Sub

   ''' <summary>
   ''' Loads the current sequence's picture for the top or bottom side and fills the public position
   ''' and pixel-size fields in the user's units. It also labels the side with the board's TopName
   ''' or BottomName and shows the picture once or as two copies side by side.
   ''' </summary>
   Private Sub LoadImageSide(ByRef pbImage As PictureBox, ByVal bTop As Boolean, ByVal bTwoCopies As Boolean)

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
      Try
         Dim drBoard As DataRow = Nothing
         ' A current board row is required, because it supplies the side name. Without one,
         ' nothing is cleared or loaded.
         If Not g_Board Is Nothing Then
            g_Board.GetCurrentDataRow(drBoard)
            If drBoard Is Nothing Then
               Exit Sub
            End If
         Else
            Exit Sub
         End If

         ' The old bitmaps and the box image are disposed before the new query, so the previous
         ' pictures are released before new ones are decoded. GC.Collect then runs to reclaim the
         ' freed memory.
         If Not m_SequenceImage Is Nothing Then
            m_SequenceImage.Dispose()
            m_SequenceImage = Nothing
         End If
         If Not m_SequenceDoubleImage Is Nothing Then
            m_SequenceDoubleImage.Dispose()
            m_SequenceDoubleImage = Nothing
         End If

         If Not pbImage.Image Is Nothing Then
            pbImage.Image.Dispose()
            pbImage.Image = Nothing
         End If

         GC.Collect()

         ' With no current sequence the method returns here, and the box stays empty after the
         ' clearing above.
         If g_Sequence Is Nothing Then
            Exit Sub
         End If

         ' Get the image data.
         Dim oMemStream As MemoryStream
         Dim bytePicture() As Byte

         Dim oImageData As ClsBase = New ClsBase(gDatabaseObject, "SequencePictures", "PictureId")
         If oImageData Is Nothing Then
            Exit Sub
         End If

         Dim dtSequencePicture As DataTable = New DataTable
         ' The top and bottom branches differ only in the PictureSide value, the side flag and the
         ' name column. Both read the same position and pixel-size columns from the first matching
         ' row.
         If bTop Then   ' Top side.
            oImageData.ExecuteQuery("SELECT * FROM SequencePictures WHERE PictureSide = 'Top' AND SeqId = " & g_Sequence.GetId, dtSequencePicture)
            If dtSequencePicture Is Nothing Then
               Exit Sub
            End If
            If dtSequencePicture.Rows.Count < 1 Then
               Exit Sub
            End If

            Dim drPicture As DataRow = dtSequencePicture.Rows(0)

            ' Correctly positioned image (top)
            m_ImageTop = True
            lblSide.Text = ConvertToString(drBoard.Item("TopName"))
            ' Each position is stored in microns and converted to g_Dorrovel.m_UnitOfMeasure.
            ' ConvertUOM returns text, which StringToDouble parses back into a Double.
            m_dImageRightX = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drPicture.Item("BackRightX")), "Microns", g_Dorrovel.m_UnitOfMeasure))
            m_dImageBackY = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drPicture.Item("BackRightY")), "Microns", g_Dorrovel.m_UnitOfMeasure))
            m_dXPixelImage = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drPicture.Item("PixelSizeX")), "Microns", g_Dorrovel.m_UnitOfMeasure))
            m_dYPixelImage = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drPicture.Item("PixelSizeY")), "Microns", g_Dorrovel.m_UnitOfMeasure))

            m_dImageLeftX = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drPicture.Item("LeftFrontX")), "Microns", g_Dorrovel.m_UnitOfMeasure))
            m_dImageFrontY = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drPicture.Item("LeftFrontY")), "Microns", g_Dorrovel.m_UnitOfMeasure))
            m_dOffsetX = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drPicture.Item("OffsetX")), "Microns", g_Dorrovel.m_UnitOfMeasure))
            m_dOffsetY = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drPicture.Item("OffsetY")), "Microns", g_Dorrovel.m_UnitOfMeasure))

            ' When the picture column is null, the position fields and side label are still
            ' updated, but the box stays empty.
            If Not IsDBNull(drPicture.Item("Picture")) Then
               bytePicture = ConvertToByteArray(drPicture.Item("Picture"))
            Else
               pbImage.Image = Nothing
               Exit Sub
            End If
         Else    ' Bottom side.
            oImageData.ExecuteQuery("SELECT * FROM SequencePictures WHERE PictureSide = 'Bottom' AND SeqId = " & g_Sequence.GetId, dtSequencePicture)
            If dtSequencePicture Is Nothing Then
               Exit Sub
            End If
            If dtSequencePicture.Rows.Count < 1 Then
               Exit Sub
            End If

            Dim drPicture As DataRow = dtSequencePicture.Rows(0)

            ' Correctly positioned image (bottom)
            m_ImageTop = False
            lblSide.Text = ConvertToString(drBoard.Item("BottomName"))
            m_dImageRightX = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drPicture.Item("BackRightX")), "Microns", g_Dorrovel.m_UnitOfMeasure))
            m_dImageBackY = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drPicture.Item("BackRightY")), "Microns", g_Dorrovel.m_UnitOfMeasure))

            m_dImageLeftX = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drPicture.Item("LeftFrontX")), "Microns", g_Dorrovel.m_UnitOfMeasure))
            m_dImageFrontY = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drPicture.Item("LeftFrontY")), "Microns", g_Dorrovel.m_UnitOfMeasure))
            m_dXPixelImage = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drPicture.Item("PixelSizeX")), "Microns", g_Dorrovel.m_UnitOfMeasure))
            m_dYPixelImage = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drPicture.Item("PixelSizeY")), "Microns", g_Dorrovel.m_UnitOfMeasure))
            m_dOffsetX = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drPicture.Item("OffsetX")), "Microns", g_Dorrovel.m_UnitOfMeasure))
            m_dOffsetY = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drPicture.Item("OffsetY")), "Microns", g_Dorrovel.m_UnitOfMeasure))

            If Not IsDBNull(drPicture.Item("Picture")) Then
               bytePicture = ConvertToByteArray(drPicture.Item("Picture"))
            Else
               pbImage.Image = Nothing
               Exit Sub
            End If
         End If

         ' Byte arrays of 10 bytes or fewer are treated as no picture and leave the box empty,
         ' even though the position fields were already updated.
         If bytePicture Is Nothing Then
            Exit Sub
         End If
         If bytePicture.Length <= 10 Then
            Exit Sub
         End If

         ' Load from byte array to bitmap.
         oMemStream = New MemoryStream(bytePicture)
         ' Decoded, then copied into the field that the box shows directly, or that the doubled
         ' bitmap copies from, so the field does not need the stream after it is disposed.
         Dim bmpDecoded As Bitmap = New Bitmap(oMemStream)
         m_SequenceImage = New Bitmap(bmpDecoded)
         bmpDecoded.Dispose()
         ' Clean up image data.
         oMemStream.Dispose()
         oMemStream = Nothing
         GC.Collect()

         If bTwoCopies Then
            ' Same layout as the component picture: two copies with a 50-pixel gap. The width is
            ' twice the original plus 50 and the height is unchanged; a 1000 x 800 picture becomes
            ' 2050 x 800.
            m_SequenceDoubleImage = New Bitmap(m_SequenceImage.Width * 2 + 50, m_SequenceImage.Height)
            Dim iImageGraphics As Graphics = Graphics.FromImage(m_SequenceDoubleImage)

            iImageGraphics.DrawImage(m_SequenceImage, 0, 0)
            iImageGraphics.DrawImage(m_SequenceImage, m_SequenceImage.Width + 50, 0)
            iImageGraphics.Dispose()

            If (m_SequenceDoubleImage.Width > 0) And (m_SequenceDoubleImage.Height > 0) Then
               m_CurrentImageRatio = m_SequenceDoubleImage.Width / m_SequenceDoubleImage.Height
            Else
               m_CurrentImageRatio = 1
            End If
            m_CurrentImageWidth = m_SequenceDoubleImage.Width
            m_CurrentImageHeight = m_SequenceDoubleImage.Height
            m_ZoomLevel = 1

            pbImage.Image = m_SequenceDoubleImage
         Else
            ' The single-copy path shows m_SequenceImage itself. Disposing that field at the next
            ' load therefore also frees the box's image.
            pbImage.Image = m_SequenceImage
            m_CurrentImageWidth = m_SequenceImage.Width
            m_CurrentImageHeight = m_SequenceImage.Height
            If (m_SequenceImage.Width > 0) And (m_SequenceImage.Height > 0) Then
               m_CurrentImageRatio = m_SequenceImage.Width / m_SequenceImage.Height
            Else
               m_CurrentImageRatio = 1
            End If
            m_ZoomLevel = 1
         End If

         ' Called after the current size, ratio and zoom are set, in the same order as in
         ' LoadComponentImage.
         AdjustImageSize(True)

      Catch ex As Exception
         ' Exceptions from the query, the unit conversions or the decoding end up here. Fields
         ' that were set before the failure keep their new values.
         DisplayException(ex)
      End Try
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
   End Sub

   ''' <summary>
   ''' Writes the board's stored CAD files to disk when the general defaults enable the btnEvrenia
   ''' option. It writes the main file as WorkstationTemp with the F2B extension first. Only if that
   ''' file had data does it write the extra file as WorkstationTemp with the XML extension.
   ''' </summary>
   Public Sub LoadCAD(Optional bDontReload As Boolean = False)
      Dim drData As DataRow = Nothing
      Dim drDataX As DataRow = Nothing

      Dim oData As ClsBase = Nothing
      Dim drDataFile As DataRow = Nothing

      Try
         ' Get F2B file if it exists to create boards.
         Dim s() As String = Split(g_Defaults.GetGeneralDefaults(), vbTab)
         If s(21) = "True" Then   ' EVRENIA
            ' Files are written unless bDontReload is True and the button is already enabled. The
            ' button is enabled first, so later calls with bDontReload True skip the work. For
            ' example, the first call after the option turns on always writes, even with
            ' bDontReload True.
            If bDontReload = False Or btnEvrenia.Enabled = False Then
               btnEvrenia.Enabled = True
               g_Board.GetCurrentDataRow(drData)

               ' The board id goes directly into both queries below as text.
               Dim sBoardId As String = ConvertToString(drData.Item("BoardId"))

               oData = New ClsBase(gDatabaseObject, "BoardCCFiles", "FileId")
               If oData Is Nothing Then
                  ShowLoadStatus("")   ' HW-908 Reset load status to clear message.
                  Exit Sub
               End If
               Dim dtBoardCC As DataTable = New DataTable
               ' The main file is the row whose ExtraBit is False or null. The extra file, queried
               ' further down, is the row whose ExtraBit is True. Only the first row of each query
               ' is used.
               oData.ExecuteQuery("SELECT * FROM BoardCCFiles WHERE (ExtraBit = False OR ExtraBit Is Null) AND BoardId = " & sBoardId, dtBoardCC)

               If dtBoardCC Is Nothing Then
                  oData.Dispose(True, False)
                  oData = Nothing
                  ShowLoadStatus("")   ' HW-908 Reset load status to clear message.
                  Exit Sub
               End If
               ' Each early exit disposes the table and data object and clears the status message
               ' itself. Exit Sub skips the ShowLoadStatus call that follows End Try.
               If dtBoardCC.Rows.Count < 1 Then
                  dtBoardCC.Clear()
                  dtBoardCC.Dispose()
                  dtBoardCC = Nothing
                  oData.Dispose(True, False)
                  oData = Nothing
                  ShowLoadStatus("")   ' HW-908 Reset load status to clear message.
                  Exit Sub
               End If

               drDataFile = dtBoardCC.Rows(0)
               If drDataFile Is Nothing Then
                  dtBoardCC.Clear()
                  dtBoardCC.Dispose()
                  dtBoardCC = Nothing
                  oData.Dispose(True, False)
                  oData = Nothing
                  ShowLoadStatus("")   ' HW-908 Reset load status to clear message.
                  Exit Sub
               End If
               If IsDBNull(drDataFile.Item("FileData")) Then
                  dtBoardCC.Clear()
                  dtBoardCC.Dispose()
                  dtBoardCC = Nothing
                  oData.Dispose(True, False)
                  oData = Nothing
                  ShowLoadStatus("")   ' HW-908 Reset load status to clear message.
                  Exit Sub
               End If
               ' The file data is read once as an Array to test its length, then again as a Byte
               ' array for writing. An empty blob skips both the F2B file and the XML file.
               Dim FileData As Array = drDataFile.Item("FileData")

               If FileData.GetLength(0) > 0 Then
                  ShowLoadStatus("Create CAD File...")
                  Dim bytContent() As Byte = drDataFile.Item("FileData")
                  ' The output folder is CommonAppDataPath with a fixed number of trailing
                  ' characters cut off. The XML file is written to the same folder.
                  Dim sTemp As String = Application.CommonAppDataPath.Substring(0, Application.CommonAppDataPath.Length - 14)
                  Dim sCADFilename As String = sTemp & g_ConvertNameToFileName("WorkstationTemp", ".F2B")
                  ' Any earlier copy is deleted first, so the file holds only the current board's
                  ' data.
                  If IO.File.Exists(sCADFilename) Then
                     IO.File.Delete(sCADFilename)
                  End If

                  ' The writer and stream are closed before the XML query runs, so the F2B file is
                  ' complete on disk by then.
                  Dim fsCADFile As New IO.FileStream(sCADFilename, IO.FileMode.Create)
                  Dim oBinaryWriter As New IO.BinaryWriter(fsCADFile)
                  oBinaryWriter.Write(bytContent)
                  oBinaryWriter.Close()
                  oBinaryWriter = Nothing
                  fsCADFile.Close()
                  fsCADFile.Dispose()
                  fsCADFile = Nothing

                  bCADLoaded = False

                  dtBoardCC.Clear()
                  dtBoardCC.Dispose()
                  dtBoardCC = Nothing
                  drDataFile = Nothing
                  FileData = Nothing

                  ' Get XML file if it exists to create sides
                  dtBoardCC = New DataTable
                  ' The same data object is reused for the extra-file query. Exits on this path
                  ' leave the F2B file that was already written in place.
                  oData.ExecuteQuery("SELECT * FROM BoardCCFiles WHERE ExtraBit = True AND BoardId = " & sBoardId, dtBoardCC)

                  If dtBoardCC Is Nothing Then
                     oData.Dispose(True, False)
                     oData = Nothing
                     ShowLoadStatus("")   ' HW-908 Reset load status to clear message.
                     Exit Sub
                  End If
                  If dtBoardCC.Rows.Count < 1 Then
                     dtBoardCC.Clear()
                     dtBoardCC.Dispose()
                     dtBoardCC = Nothing
                     oData.Dispose(True, False)
                     oData = Nothing
                     ShowLoadStatus("")   ' HW-908 Reset load status to clear message.
                     Exit Sub
                  End If
                  drDataFile = dtBoardCC.Rows(0)
                  If drDataFile Is Nothing Then
                     dtBoardCC.Clear()
                     dtBoardCC.Dispose()
                     dtBoardCC = Nothing
                     oData.Dispose(True, False)
                     oData = Nothing
                     ShowLoadStatus("")   ' HW-908 Reset load status to clear message.
                     Exit Sub
                  End If
                  If IsDBNull(drDataFile.Item("FileData")) Then
                     dtBoardCC.Clear()
                     dtBoardCC.Dispose()
                     dtBoardCC = Nothing
                     oData.Dispose(True, False)
                     oData = Nothing
                     ShowLoadStatus("")   ' HW-908 Reset load status to clear message.
                     Exit Sub
                  End If
                  FileData = drDataFile.Item("FileData")

                  ' An empty XML blob is skipped without a message, and the F2B file written above
                  ' stays.
                  If FileData.GetLength(0) > 0 Then
                     ShowLoadStatus("Create CAD File...")
                     bytContent = drDataFile.Item("FileData")
                     sTemp = Application.CommonAppDataPath.Substring(0, Application.CommonAppDataPath.Length - 14)
                     Dim cCADFilename As String = sTemp & g_ConvertNameToFileName("WorkstationTemp", ".XML")
                     If IO.File.Exists(cCADFilename) Then
                        IO.File.Delete(cCADFilename)
                     End If

                     fsCADFile = New IO.FileStream(cCADFilename, IO.FileMode.Create)
                     oBinaryWriter = New IO.BinaryWriter(fsCADFile)
                     oBinaryWriter.Write(bytContent)
                     oBinaryWriter.Close()
                     oBinaryWriter = Nothing
                     fsCADFile.Close()
                     fsCADFile.Dispose()
                     fsCADFile = Nothing

                     bCADLoaded = False
                  End If
               End If

               ' The data object is released here on the normal path. The early exits released it
               ' themselves.
               If oData IsNot Nothing Then
                  oData.Dispose(True, False)
                  oData = Nothing
               End If
            End If
         Else ' Not EVRENIA
            ' With the option off, the button is disabled and the method returns without touching
            ' any file. This exit also skips the final status reset after End Try.
            btnEvrenia.Enabled = False
            Exit Sub
         End If

         ' The status is cleared here on success, and once more after the Try block. An exception
         ' reported by DisplayException therefore also leaves no stale message.
         ShowLoadStatus("")

      Catch ex As Exception
         DisplayException(ex)
      End Try

      ' HW-908 Reset load status to clear message.
      ShowLoadStatus("")
   End Sub

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths

   Public Sub LoadCAD(ByVal ccFile As String)
      Dim drData As DataRow = Nothing

      Try
         DisplayMessage("Load CAD Not Implemented!", MsgBoxStyle.OkOnly, Nothing, True)
      Catch ex As Exception
         DisplayException(ex)
      End Try
   End Sub
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths

   Private Function LoadCADDetails() As Boolean

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
      Try

         DisplayMessage("Load CAD Details Not Implemented!", MsgBoxStyle.OkOnly, Nothing, True)
         Return (True)
      Catch ex As Exception
         ShowLoadStatus("")
         DisplayException(ex)
      End Try
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
   End Function

   ''' <summary>
   ''' Windows delivers Ctrl plus a letter to KeyPress as a control character, for example Ctrl+C as
   ''' character 3. That character is what CtrlKeyPressed listeners receive.
   ''' </summary>
   Private Sub FormImage_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
      Try
         ' ModifierKeys reads the keyboard state at the moment the handler runs, not the state
         ' stored in the event arguments.
         If (ModifierKeys And Keys.Control) = Keys.Control Then
            RaiseEvent CtrlKeyPressed(AscW(e.KeyChar))
         End If
      Catch ex As Exception
         DisplayException(ex)
      End Try
   End Sub

   ''' <summary>
   ''' Focus goes first to the form and then to the tab control, so the tab control is focused after
   ''' a click.
   ''' </summary>
   Private Sub TabControl_Click(sender As Object, e As EventArgs) Handles TabControl.Click
      Me.Focus()
      TabControl.Focus()

   End Sub

   ''' <summary>
   ''' Paints each tab header with caption colours: ActiveCaption fill and text for the selected tab
   ''' and InactiveCaption for the others, with the text centred both ways. Windows Forms raises
   ''' DrawItem only when the control's DrawMode is owner-drawn.
   ''' </summary>
   Private Sub TabControl_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles TabControl.DrawItem
      Try

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
         ' These lookups run before the inner Try begins. An out-of-range index is therefore
         ' caught by the outer handler.
         Dim iPage As TabPage = TabControl.TabPages(e.Index)
         Dim oFont As Font
         Dim oBrush As SolidBrush = Nothing
         ' The header rectangle comes from GetTabRect rather than from e.Bounds.
         Dim oBounds As Rectangle = TabControl.GetTabRect(e.Index)
         Dim sBrush As SolidBrush = Nothing
         Dim iFormat As StringFormat = Nothing

         Try
            If sender Is Nothing Then Exit Sub
            If e Is Nothing Then Exit Sub
            oBrush = New SolidBrush(Color.Red)
            If oBrush Is Nothing Then Exit Sub
            sBrush = New SolidBrush(Color.Black)
            If sBrush Is Nothing Then Exit Sub
            iFormat = New StringFormat
            If iFormat Is Nothing Then Exit Sub

            iFormat.Alignment = StringAlignment.Center
            iFormat.LineAlignment = StringAlignment.Center

            If e.Font Is Nothing Then Exit Sub
            oFont = e.Font
            iPage = TabControl.TabPages(e.Index)
            If iPage Is Nothing Then Exit Sub

            oBounds = TabControl.GetTabRect(e.Index)

            ' State is a set of flags. Masking it with Selected gives a nonzero value only for the
            ' selected tab, and ConvertToBoolean turns that into True.
            If ConvertToBoolean(e.State And DrawItemState.Selected) Then
               oBrush.Color = SystemColors.ActiveCaption
               sBrush.Color = SystemColors.ActiveCaptionText
            Else
               oBrush.Color = SystemColors.InactiveCaption
               sBrush.Color = SystemColors.InactiveCaptionText
            End If

            If e.Graphics Is Nothing Then Exit Sub
            ' A header with zero height or width is not painted at all.
            If oBounds.Height <= 0 Then
            Else
               If oBounds.Width <= 0 Then
               Else
                  e.Graphics.FillRectangle(oBrush, oBounds)
                  e.Graphics.DrawString(iPage.Text, oFont, sBrush, oBounds, iFormat)
                  e.Graphics.ResetTransform()
               End If
            End If

            ' The brushes and the string format are released after painting.
            oBrush.Dispose()
            sBrush.Dispose()
            iFormat.Dispose()

         Catch ex As Exception
            DisplayException(ex)
         End Try
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
      Catch ex As Exception
         DisplayException(ex)
      End Try
   End Sub

   ''' <summary>
   ''' Repaints one tab header directly through CreateGraphics, outside a paint event, with the same
   ''' colours and centring as TabControl_DrawItem. Selection is taken from SelectedIndex instead of
   ''' a draw state. Drawing done this way is not retained, so the next DrawItem repaint replaces
   ''' it.
   ''' </summary>
   Private Sub UpdateTab(iTabIndex As Integer)
      Dim Bounds As Rectangle
      Dim oFont As Font
      Dim oBrush As SolidBrush
      Dim iPage As TabPage
      Dim g As System.Drawing.Graphics
      Dim iFormat As StringFormat = Nothing

      Try
         ' An invalid tab index throws here and is reported by DisplayException.
         iPage = TabControl.TabPages(iTabIndex)
         Bounds = TabControl.GetTabRect(iTabIndex)

         iFormat = New StringFormat
         If iFormat Is Nothing Then Exit Sub
         oBrush = New SolidBrush(Color.Red)
         If oBrush Is Nothing Then Exit Sub
         Dim oBrush2 = New SolidBrush(Color.Black)
         If oBrush2 Is Nothing Then Exit Sub
         iFormat.Alignment = StringAlignment.Center
         iFormat.LineAlignment = StringAlignment.Center

         oFont = Me.TabControl.Font
         g = Me.TabControl.CreateGraphics
         If g Is Nothing Then Exit Sub

         ' Only the tab at SelectedIndex gets the active caption colours, matching what DrawItem
         ' uses for the selected state.
         If Me.TabControl.SelectedIndex = iTabIndex Then
            oBrush.Color = SystemColors.ActiveCaption
            oBrush2.Color = SystemColors.ActiveCaptionText
         Else
            oBrush.Color = SystemColors.InactiveCaption
            oBrush2.Color = SystemColors.InactiveCaptionText
         End If

         ' Same zero-size rule as in DrawItem: a header with no height or width is left unpainted.
         If Bounds.Height <= 0 Then
         Else
            If Bounds.Width <= 0 Then
            Else
               g.FillRectangle(oBrush, Bounds)
               g.DrawString(iPage.Text, oFont, oBrush2, Bounds, iFormat)
               g.ResetTransform()
            End If
         End If

         oBrush.Dispose()
         oBrush2.Dispose()
         iFormat.Dispose()
         g.Dispose()

      Catch ex As Exception
         DisplayException(ex)
      End Try
   End Sub

End Class
