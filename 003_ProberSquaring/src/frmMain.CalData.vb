Imports System.IO
Imports System.Drawing.Imaging

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Prober Squaring Declerations

#Region "Get Image"
    ''' <summary>
    ''' Copies an iSizeX by iSizeY block into a new bitmap and saves it to TemplatePath. It returns
    ''' True only after the save. The block is centred on IcImagingControl1's image size when that
    ''' control is visible, and on picImage.Image's size otherwise, not on bmp's. Example: a 640x480
    ''' image and a 100x80 template start the source block at (270, 200). A Nothing bmp, or any
    ''' exception, returns False.
    ''' </summary>
    Private Function GetTemplateImage(ByVal TemplatePath As String, ByVal bmp As Bitmap, ByVal iSizeX As Integer, ByVal iSizeY As Integer) As Boolean

        Dim tmp As Bitmap = Nothing
        Dim g As Graphics = Nothing
        Try
            If bmp IsNot Nothing Then
                tmp = New Bitmap(iSizeX, iSizeY)

                If tmp IsNot Nothing Then
                    g = Graphics.FromImage(tmp)

                    If g IsNot Nothing Then
                        Dim rect As New Rectangle(0, 0, iSizeX, iSizeY)
                        If IcImagingControl1 IsNot Nothing Then
                            If IcImagingControl1.Visible = True Then
                                g.DrawImage(bmp, rect, CInt(Val(IcImagingControl1.ImageWidth / 2) - iSizeX / 2), CInt(Val(IcImagingControl1.ImageHeight / 2) - iSizeY / 2), iSizeX, iSizeY, GraphicsUnit.Pixel)
                            Else
                                g.DrawImage(bmp, rect, CInt(Val(picImage.Image.Width / 2) - iSizeX / 2), CInt(Val(picImage.Image.Height / 2) - iSizeY / 2), iSizeX, iSizeY, GraphicsUnit.Pixel)
                            End If
                        Else
                            g.DrawImage(bmp, rect, CInt(Val(picImage.Image.Width / 2) - iSizeX / 2), CInt(Val(picImage.Image.Height / 2) - iSizeY / 2), iSizeX, iSizeY, GraphicsUnit.Pixel)
                        End If
                        tmp.Save(TemplatePath)
                        Return True
                    End If
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        Finally
            If g IsNot Nothing Then g.Dispose()
            If tmp IsNot Nothing Then tmp.Dispose()
        End Try
        Return False

    End Function

    ''' <summary>
    ''' Same centred crop as GetTemplateImage. Here the centre comes from IcImagingControl1's
    ''' ImageWidth and ImageHeight when that control exists and is visible, and from picImage.Image
    ''' otherwise. Any existing file at ReferencePath is deleted before saving, so a failed save
    ''' leaves no file there.
    ''' </summary>
    Private Function CropReferenceImage(ByVal ReferencePath As String, ByVal bmp As Bitmap, ByVal iSizeX As Integer, ByVal iSizeY As Integer) As Boolean

        Dim tmp As Bitmap = Nothing
        Dim g As Graphics = Nothing
        Try
            If bmp IsNot Nothing Then
                tmp = New Bitmap(iSizeX, iSizeY)

                If tmp IsNot Nothing Then
                    g = Graphics.FromImage(tmp)

                    If g IsNot Nothing Then
                        If IcImagingControl1 IsNot Nothing Then
                            If IcImagingControl1.Visible = True Then
                                g.DrawImage(bmp, New Rectangle(0, 0, iSizeX, iSizeY), CInt(Val(IcImagingControl1.ImageWidth / 2) - iSizeX / 2), CInt(Val(IcImagingControl1.ImageHeight / 2) - iSizeY / 2), iSizeX, iSizeY, GraphicsUnit.Pixel)
                            Else
                                g.DrawImage(bmp, New Rectangle(0, 0, iSizeX, iSizeY), CInt(Val(picImage.Image.Width / 2) - iSizeX / 2), CInt(Val(picImage.Image.Height / 2) - iSizeY / 2), iSizeX, iSizeY, GraphicsUnit.Pixel)
                            End If
                        Else
                            g.DrawImage(bmp, New Rectangle(0, 0, iSizeX, iSizeY), CInt(Val(picImage.Image.Width / 2) - iSizeX / 2), CInt(Val(picImage.Image.Height / 2) - iSizeY / 2), iSizeX, iSizeY, GraphicsUnit.Pixel)
                        End If
                        If File.Exists(ReferencePath) Then File.Delete(ReferencePath)
                        tmp.Save(ReferencePath)
                        Return True
                    End If
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        Finally
            If g IsNot Nothing Then g.Dispose()
            If tmp IsNot Nothing Then tmp.Dispose()
        End Try
        Return False

    End Function

    ''' <summary>
    ''' Captures one frame into bmpImage. Any bitmap already held in bmpImage is disposed first and
    ''' replaced by a 24-bit RGB clone. With the live control the caller's iX, iY, iWidth and
    ''' iHeight give the crop. With the other cameras those arguments are ignored and the crop is
    ''' centred using gCropX, gCropY and giZoomFactor. It returns False if a capture is already
    ''' running or on any failure.
    ''' </summary>
    Public Function GetImage(ByRef bmpImage As Bitmap, ByVal iX As Integer, ByVal iY As Integer, ByVal iWidth As Integer, ByVal iHeight As Integer) As Boolean

        'Grab Video image
        Dim mybitmap As Bitmap
        Dim iImageHeight As Integer
        Dim iImageWidth As Integer
        Dim iRectWidth As Integer
        Dim iRectHeight As Integer

        Try
            ' A call made while another capture is in progress returns False at once, without
            ' touching bmpImage or the guard.
            If bImageCapture Then
                Return False
            End If
            bImageCapture = True

            Select Case cboCamera.SelectedIndex
                Case 1, 2
                    If IcImagingControl1.DeviceValid = True Then
                        If IcImagingControl1.LiveVideoRunning = True Then
                            Try
                                ' If the snap throws, live video is restarted once and the snap
                                ' retried. A second failure falls through to the outer Catch,
                                ' which clears the guard and returns False.
                                IcImagingControl1.MemorySnapImage(5000)
                            Catch ex As Exception
                                If IcImagingControl1.DeviceValid = True Then
                                    IcImagingControl1.LiveStop()
                                    IcImagingControl1.LiveStart()
                                    If IcImagingControl1.LiveVideoRunning = False Then
                                        MsgBox("DFK Not Running", , "Get Image")
                                        bImageCapture = False
                                        Return False
                                    Else
                                        IcImagingControl1.MemorySnapImage(5000)
                                    End If
                                Else
                                    MsgBox("DFK device not valid", , "Get Image")
                                    bImageCapture = False
                                    Return False
                                End If
                            End Try
                            mybitmap = IcImagingControl1.ImageActiveBuffer.Bitmap
                            If mybitmap Is Nothing Then
                                MsgBox("DFK no bitmap", , "Get Image")
                                bImageCapture = False
                                Return False
                            End If

                            If bmpImage IsNot Nothing Then
                                bmpImage.Dispose()
                            End If

                            ' The rectangle must lie inside the captured frame. Otherwise Clone
                            ' throws and the outer handler returns False.
                            Dim rect As Rectangle = New Rectangle(iX, iY, iWidth, iHeight)
                            bmpImage = mybitmap.Clone(rect, PixelFormat.Format24bppRgb)
                            rect = Nothing

                            mybitmap.Dispose()

                        Else
                            MsgBox("DFK Not running", , "Get Image")
                            bImageCapture = False
                            Return False
                        End If
                    Else
                        MsgBox("DFK control is nothing", , "Get Image")
                        bImageCapture = False
                        Return False
                    End If
                Case Else
                    Dim strider As Integer
                    mybitmap = Nothing
                    ' The head radio button picks the camera. If that camera object is Nothing,
                    ' mybitmap stays Nothing and the next check reports it.
                    If rbZ1.Checked Then
                        If gCamera1 IsNot Nothing Then
                            gCamera1.GetImage(0, 0, 0, mybitmap, Nothing, strider, Nothing)
                        End If
                    Else
                        If gCamera2 IsNot Nothing Then
                            gCamera2.GetImage(0, 0, 0, mybitmap, Nothing, strider, Nothing)
                        End If
                    End If

                    If mybitmap Is Nothing Then
                        MsgBox("Pixelink Image is nothing", , "Get Image")
                        bImageCapture = False
                        Return False
                    End If

                    If bmpImage IsNot Nothing Then
                        bmpImage.Dispose()
                    End If
                    'rectangular image
                    Dim rect As Rectangle

                    ' Example for a 1280x1024 frame with gCropX 400 and gCropY 300. Zero zoom
                    ' crops (440, 362, 400, 300). Nonzero zoom crops the centred half-size block
                    ' (540, 437, 200, 150).
                    If giZoomFactor = 0 Then
                        iRectWidth = gCropX
                        iRectHeight = gCropY
                        iImageWidth = CInt(mybitmap.Width / 2 - gCropX / 2)
                        iImageHeight = CInt(mybitmap.Height / 2 - gCropY / 2)
                    Else
                        iImageWidth = CInt(mybitmap.Width / 2 - gCropX / 4)
                        iImageHeight = CInt(mybitmap.Height / 2 - gCropY / 4)
                        iRectWidth = CInt(gCropX / 2)
                        iRectHeight = CInt(gCropY / 2)
                    End If
                    rect = New Rectangle(iImageWidth, iImageHeight, iRectWidth, iRectHeight)
                    bmpImage = mybitmap.Clone(rect, PixelFormat.Format24bppRgb)
                    rect = Nothing
                    mybitmap.Dispose()
            End Select


        Catch ex As Exception
            DisplayException(ex)
            bImageCapture = False
            Return False
        End Try

        bImageCapture = False
        Return True

    End Function
#End Region

#Region "Create Reference Image"
    ''' <summary>
    ''' Appends one row to lvCalData, with s1 as the item text and s2 to s7 as its subitems, then
    ''' scrolls it into view. SaveCalData writes these rows in order. LoadCalData reads the first
    ''' row as the settings line (fields 2, 3, 4 and 6) and every later row as a grid point (index,
    ''' index, X, Y).
    ''' </summary>
    Public Sub AddCalData(ByVal s1 As String, ByVal s2 As String, ByVal s3 As String, ByVal s4 As String, ByVal s5 As String, ByVal s6 As String, ByVal s7 As String)

        Try
            Dim itmX As ListViewItem = New ListViewItem(s1)
            itmX.SubItems.Add(s2)
            itmX.SubItems.Add(s3)
            itmX.SubItems.Add(s4)
            itmX.SubItems.Add(s5)
            itmX.SubItems.Add(s6)
            itmX.SubItems.Add(s7)
            itmX = lvCalData.Items.Add(itmX)
            itmX.EnsureVisible()
            lvCalData.Update()
            itmX = Nothing
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' With no argument, it asks for a file through the dialog, then copies the saved file to the
    ''' controller card. With a path, it writes to CreateFilePath's result and skips both the dialog
    ''' and the card. The format is one header line of column titles, then one line per list row
    ''' whose row field is a number (the start row, then the points; the C, F, G, ... trace rows of
    ''' AutoAlignPoint stay in the list only), with every field followed by a tab, including the last.
    ''' </summary>
    Public Sub SaveCalData(Optional ByVal sDiskFilePath As String = "")

        Dim sFilePath As String = ""
        Dim sTopFilePath As String
        Dim bReturn As Boolean
        Try
            bReturn = False
            ' bReturn stays True, meaning nothing is written, unless the user confirms the dialog.
            If sDiskFilePath = "" Then
                bReturn = True
                SaveFileDialog1.Title = "Save Tab Delimited File"
                SaveFileDialog1.Filter = "Text Files (*.txt) | *.txt"
                If rbZ1.Checked Then
                    SaveFileDialog1.FileName = "CalZ1.txt"
                    sTopFilePath = "calz1top.txt"
                Else
                    SaveFileDialog1.FileName = "CalZ2.txt"
                    sTopFilePath = "calz2top.txt"
                End If
                If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    sFilePath = SaveFileDialog1.FileName
                    bReturn = False
                End If
            Else
                sFilePath = CreateFilePath(sDiskFilePath)
                sTopFilePath = ""
            End If

            If bReturn = False Then
                Dim sWriter As New System.IO.StreamWriter(sFilePath)
                Dim ListViewItemcColumns As ListView.ColumnHeaderCollection = lvCalData.Columns
                Dim strData As String = ""
                For Each col As ColumnHeader In lvCalData.Columns
                    strData &= col.Text & vbTab
                Next
                sWriter.WriteLine(strData)
                Dim i As Integer
                For Each item As ListViewItem In lvCalData.Items
                    If Not IsNumeric(item.Text) Then Continue For
                    strData = ""
                    For i = 0 To item.SubItems.Count - 1
                        strData &= item.SubItems(i).Text & vbTab
                    Next
                    sWriter.WriteLine(strData)
                Next
                sWriter.Close()
                Dim x As ProberController.clsProberController.ErrorCode
                ' The card copy is stored under the head's top-file name. Any result other than
                ' ePassed raises the message.
                If sDiskFilePath = "" Then
                    x = gProberController.SDWriteFile(SaveFileDialog1.FileName, sTopFilePath)
                    If x <> ProberController.clsProberController.ErrorCode.ePassed Then
                        MsgBox("Cal File Write Failure")
                    End If
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    Private Sub btnCalSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalSave.Click

        Try
            SaveCalData()
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Copies the reference image beside itself with row, column and number appended before the
    ''' extension. Example: C:\Ref\Ref.bmp with row 2, column 3, number 1 becomes
    ''' C:\Ref\Ref2-3-1.bmp, overwriting any earlier copy. The base name is cut by four characters,
    ''' so this matches a dot plus three-letter extension.
    ''' </summary>
    Private Sub ArchiveReferenceImage(ByVal iRow As Integer, ByVal iCol As Integer, ByVal iNumber As Integer)

        Dim sFileType As String
        Dim sNewPath As String

        Try
            sNewPath = gsReferencePath.Substring(0, gsReferencePath.Length - 4)
            sFileType = System.IO.Path.GetExtension(gsReferencePath)
            System.IO.File.Copy(gsReferencePath, sNewPath & iRow.ToString & "-" & iCol.ToString & "-" & iNumber.ToString & sFileType, True)
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes, in the reference image's folder only, every file whose name starts with the
    ''' reference base name followed by row-column-. Example: Ref.bmp, row 2, column 3 gives the
    ''' pattern Ref2-3-*.*, which matches the copies made by ArchiveReferenceImage.
    ''' </summary>
    Private Sub DeleteReferenceImages(ByVal iRow As Integer, ByVal iCol As Integer)

        Dim sDirectory As String
        Dim sFileName As String
        Dim sFiles() As String
        Dim sFile As String

        Try
            sDirectory = System.IO.Path.GetDirectoryName(gsReferencePath)
            sFileName = System.IO.Path.GetFileNameWithoutExtension(gsReferencePath)
            sFileName = sFileName & iRow.ToString & "-" & iCol.ToString & "-*.*"
            sFiles = System.IO.Directory.GetFiles(sDirectory, sFileName, System.IO.SearchOption.TopDirectoryOnly)
            For Each sFile In sFiles
                System.IO.File.Delete(sFile)
            Next
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Reads a file in SaveCalData's layout into the start location, grid spacing, date label and
    ''' the giCalX and giCalY arrays. Val turns non-numeric fields into 0.
    ''' </summary>
    Public Sub LoadCalData(Optional ByVal sFilePath As String = "")

        Dim ii As Integer
        Dim jj As Integer
        Dim sFileStr() As String = Nothing
        Dim sReadLine As String
        Dim sTempFilePath As String
        Try
            sTempFilePath = ""

            If sFilePath = "" Then
                If rbZ1.Checked Then
                    OpenFileDialog1.FileName = "CalZ1.txt"
                Else
                    OpenFileDialog1.FileName = "CalZ2.txt"
                End If
                OpenFileDialog1.Title = "Save Tab Delimited File"
                OpenFileDialog1.Filter = "Text Files (*.txt) | *.txt"
                ' In dialog mode, the arrays and gbCalLoaded are cleared before the dialog opens,
                ' so cancelling leaves no calibration loaded. A path argument keeps existing
                ' values until they are overwritten.
                gbCalLoaded = False
                Array.Clear(giCalX, 0, giCalX.Length)
                Array.Clear(giCalY, 0, giCalY.Length)
                If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                    sTempFilePath = OpenFileDialog1.FileName
                End If
            Else
                sTempFilePath = CreateFilePath(sFilePath)
            End If
            If sTempFilePath <> "" Then
                Using sReader As New System.IO.StreamReader(sTempFilePath)
                Dim i As Integer = -2
                While Not sReader.EndOfStream
                    sReadLine = sReader.ReadLine
                    i += 1
                    If i = 0 Then
                        sFileStr = sReadLine.Split(CChar(vbTab))
                        giStartXLoc = CInt(Val(sFileStr(2)))
                        giStartYLoc = CInt(Val(sFileStr(3)))
                        giCalGridSpacing = CInt(Val(sFileStr(4)))
                        lblCalDate.Text = sFileStr(6)
                    End If
                    If i > 0 Then
                        sFileStr = sReadLine.Split(CChar(vbTab))
                        jj = CInt(Val(sFileStr(0)))
                        ii = CInt(Val(sFileStr(1)))
                        ' Points at or beyond the grid counts are dropped silently.
                        If jj < giCalXCount And ii < giCalYCount Then
                            giCalX(jj, ii) = CInt(Val(sFileStr(2)))
                            giCalY(jj, ii) = CInt(Val(sFileStr(3)))
                        End If
                    End If
                End While
                ' Set once the whole file has been read, even if it held no point lines.
                gbCalLoaded = True
                sReader.Close()
                End Using
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    Private Sub btnCalLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalLoad.Click

        Try
            LoadCalData()
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

#End Region

#Region "Reference Image Buffer Code"
    ''' <summary>
    ''' Locks or unlocks the operator's inputs as a group. btnCancelCal is not in the set, so it can
    ''' remain usable while everything else is disabled.
    ''' </summary>
    Private Sub EnableControls(ByVal bEnable As Boolean)

        Try
            pSetup.Enabled = bEnable
            pCamera.Enabled = bEnable
            pHeads.Enabled = bEnable
            PicVert.Enabled = bEnable
            PicHort.Enabled = bEnable
            IcImagingControl1.Enabled = bEnable
            lvCalData.Enabled = bEnable
            tcMain.Enabled = bEnable
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    Private Sub btnCancelCal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelCal.Click

        Try
            ' Clears the flag that btnVerify_Click sets for the duration of VerifyCalPoints.
            gbCalRunning = False
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    Private Sub txtRows_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRows.TextChanged

        Try
            ' Val reads the leading number and gives 0 for empty or non-numeric text, so the count
            ' is 0 until digits are typed. Example: "12ab" becomes 12.
            giVerifyCalXCount = CInt(Val(txtRows.Text))
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    Private Sub txtColumns_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtColumns.TextChanged

        Try
            giVerifyCalYCount = CInt(Val(txtColumns.Text))
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub
#End Region

    Private Sub btn5Plus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn5Plus.Click

        Try
            ' Passes 5 as MoveHead's first argument with zeros for the other two. btn5Minus does
            ' the same with -5.
            MoveHead(5, 0, 0)
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    Private Sub btn5Minus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn5Minus.Click

        Try
            MoveHead(-5, 0, 0)
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    Private Sub btnVerify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVerify.Click

        Try
            ' The order matters: the flag is set and inputs are locked with only Cancel enabled
            ' before VerifyCalPoints runs. Both are then restored once it returns.
            gbCalRunning = True
            EnableControls(False)
            btnCancelCal.Enabled = True
            VerifyCalPoints()
            btnCancelCal.Enabled = False
            EnableControls(True)
            gbCalRunning = False
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub
End Class
