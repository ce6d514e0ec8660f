Imports System.IO
Imports HWVDBDatabase
Imports DorrovelDatabaseConversion

Imports ZenmeLia.ModSignature
Imports ZenmeLia.ModSequence

Partial Public Class FormSequence
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Closes the form without saving anything.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' With overwrite prompting off, picking an existing file gives no warning. The dialog only
        ' chooses a path for txtFile, and nothing is written to disk here.
        SaveFileDialog1.OverwritePrompt = False ' no prompt
        SaveFileDialog1.FileName = txtFile.Text
        If SaveFileDialog1.ShowDialog(CType(btnBrowse, System.Windows.Forms.IWin32Window)) = Windows.Forms.DialogResult.OK Then
            txtFile.Text = SaveFileDialog1.FileName
        End If
    End Sub


    ''' <summary>
    ''' Steps back one record. It validates with IsOrderNumber, saves the record on screen through
    ''' AddSequence, switches the form into edit mode, then moves and reloads. Saving comes first so
    ''' edits are kept before GetSequenceData overwrites the fields.
    ''' </summary>
    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim lngID As Long

            If Not IsOrderNumber() Then Return
            Cursor = Cursors.WaitCursor

            'save current record first
            lngID = AddSequence()
            ' In add mode the record is new to listeners, so its freshly returned id is announced
            ' once before the form turns into an editor.
            If Not m_forEdit Then RaiseEvent SequenceDataChanged(lngID)
            m_forEdit = True
            Text = "Edit Sequence"

            ' Already at the first row (m_Position 0), the position stays the same. The buttons
            ' and fields are refreshed for that same row and no change event is raised.
            If m_Position <= 0 Then
                'we are already at the first record
                AllowBrowse(m_Position)
                GetSequenceData()
                Cursor = Cursors.Default
                Return
            End If

            'move to previous record
            m_Position = m_Position - 1
            AllowBrowse(m_Position)
            GetSequenceData()
            ' txtSeqId is filled by GetSequenceData, so this event must follow it in order to
            ' report the id of the newly shown row.
            RaiseEvent SequenceDataChanged(ModGlobal.ConvertToInteger(txtSeqId.Text))
        Catch ex As Exception

            ModGlobal.DisplayException(ex)
            Return
        Finally
            ' Finally also runs on the early Return paths, so the wait cursor is always cleared.
            Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Steps forward one record, following the same validate, save, edit-mode and reload order as
    ''' btnPrevious_Click.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim lngID As Long
        Dim lngCurrCount As Long

        Try
            If Not IsOrderNumber() Then Return
            Cursor = Cursors.WaitCursor
            'save current record first
            lngID = AddSequence()
            If Not m_forEdit Then RaiseEvent SequenceDataChanged(lngID)
            m_forEdit = True
            Text = "Edit Sequence"

            ' Called after m_forEdit becomes True, so btnButtons and btnDelSignature become
            ' available once a name is present.
            EnableButtons()
            'move to next record
            g_Sequence.GetRowCount(lngCurrCount)
            ' The last valid index is the row count minus one. For example, with 5 rows and
            ' m_Position 4, 4 >= 4 holds, so the position stays at 4 and the same row is reloaded.
            If m_Position >= CInt(lngCurrCount) - 1 Then
                'we are already at the last record
                AllowBrowse(m_Position)
                GetSequenceData()
                Cursor = Cursors.Default
                Return
            End If

            m_Position = m_Position + 1
            AllowBrowse(m_Position)
            GetSequenceData()
            RaiseEvent SequenceDataChanged(ModGlobal.ConvertToInteger(txtSeqId.Text))
        Catch ex As Exception
            ModGlobal.DisplayException(ex)
            Return
        Finally
            Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the current g_Sequence row after a Yes answer, commits the dataset, then chooses
    ''' which row to show next.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim lngCurrCount As Long
        Try
            Cursor = Cursors.WaitCursor
            Dim msg As String = "The selected Sequence and all of its data will be deleted. Are you sure?"
            If MsgBoxResult.Yes = ModGlobal.DisplayMessage(msg, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Delete Sequence", False) Then
                'Delete Sequence and all of its related data here
                g_Sequence.DeleteDataRow(g_Sequence.GetId())
                g_Sequence.UpdateDataSet()
                g_Sequence.GetRowCount(lngCurrCount)
                ' When no sequence remains, listeners receive -1 and the form closes, because
                ' there is no row left to display.
                If lngCurrCount = 0 Then
                    RaiseEvent SequenceDataChanged(-1)
                    Close()
                    Return
                End If

                'reposition current record
                If m_Position > CInt(lngCurrCount) - 1 Then
                    m_Position = m_Position - 1
                End If
                AllowBrowse(m_Position)
                GetSequenceData()
                RaiseEvent SequenceDataChanged(ModGlobal.ConvertToInteger(txtSeqId.Text))
            End If
        Catch ex As Exception
            ModGlobal.DisplayException(ex)
            Return
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Uses the zero-based index p and the current row count. The first flag is False at the first
    ''' row and the second is False at the last row, so a single row (p 0, count 1) gives False,
    ''' False.
    ''' </summary>
    Private Sub AllowBrowse(ByVal p As Integer)
        'this function will gray-out Browse buttons in the dialog according to the position of the current record within the total record count

        Dim lngCurrCount As Long
        g_Sequence.GetRowCount(lngCurrCount)
        If p = CInt(lngCurrCount) - 1 And p = 0 Then
            SetBrowseButtons(False, False)
        ElseIf p = 0 Then
            SetBrowseButtons(False, True)
        ElseIf p = CInt(lngCurrCount) - 1 Then
            SetBrowseButtons(True, False)
        Else
            SetBrowseButtons(True, True)
        End If
    End Sub

    Private Sub SetBrowseButtons(ByVal f1 As Boolean, ByVal f2 As Boolean)
    End Sub

    Private Sub txtName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        EnableButtons()
    End Sub

    Private Sub btnDelSignature_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelSignature.Click
        ModGlobal.g_Dorrovel.DeleteSignatures(True, -1)
    End Sub

    ''' <summary>
    ''' OK needs a non-empty name. Signature deletion and button settings also need edit mode. A new
    ''' sequence named "A" therefore enables only OK until a Previous or Next click saves it.
    ''' </summary>
    Private Sub EnableButtons()
        ' Enable if data is entered into the textbox to allow add signature or add buttons
        '-----------------------------------------------------------------------------------
        Dim f As Boolean = False

        If txtName.Text <> "" Then
            f = True
        End If

        btnOK.Enabled = f
        ' In Visual Basic, = binds tighter than And, so this reads (m_forEdit = True) And f.
        btnDelSignature.Enabled = m_forEdit = True And f
        btnButtons.Enabled = m_forEdit = True And f
    End Sub

    ''' <summary>
    ''' Opens the button settings modally for the sequence id currently held by g_Sequence.
    ''' </summary>
    Private Sub btnButtons_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnButtons.Click
        Dim fButtons As FormButtons
        fButtons = New FormButtons("Sequence", ConvertToInteger(g_Sequence.GetId()))
        fButtons.ShowDialog()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Try
            ' The help file is resolved relative to the application's startup folder, and the
            ' topic is opened by its id.
            Help.ShowHelp(Me, Application.StartupPath & "/" & g_HelpFile, HelpNavigator.TopicId, "1930")
        Catch ex As Exception
            ModGlobal.DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Scales bmp to fit inside pic while keeping its aspect ratio. For example, a 400x200 bitmap
    ''' (ratio 2) in a 300x100 box first gives height 150. That exceeds 100, so the height becomes
    ''' 100 and the width 200.
    ''' </summary>
    Private Sub ResizeBoardImage(ByVal bmp As Bitmap, ByVal pic As System.Windows.Forms.PictureBox)
        Dim h1 As Integer
        Dim w1 As Integer
        Dim ImgRatio As Double
        Dim bmTmp As Bitmap

        ImgRatio = (bmp.Width / bmp.Height)
        h1 = ModGlobal.ConvertToInteger(ModGlobal.ConvertToDouble(pic.Width) / ImgRatio)
        w1 = pic.Width
        If (h1 > pic.Height) Then 'height is the largest
            h1 = pic.Height
            w1 = ModGlobal.ConvertToInteger(ModGlobal.ConvertToDouble(h1) * ImgRatio)
        End If
        ' The clone is shown and the temporary bitmap is disposed. Because bmp is passed ByVal,
        ' reassigning it leaves the caller's bitmap untouched.
        bmTmp = New Bitmap(bmp, w1, h1)
        'save the resized image
        bmp = DirectCast(bmTmp.Clone(), Bitmap)
        pic.Image = bmp
        bmTmp.Dispose()
    End Sub

    ''' <summary>
    ''' Loads a top board picture from disk, shows it, and resets the top coordinate fields to "0".
    ''' </summary>
    Private Sub btnTopImageLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTopImageLoad.Click
        Dim fs As FileStream
        Dim br As BinaryReader
        Dim Msg As String
        Dim bExists As Boolean

        Try
            bExists = False
            ' Confirmation is asked only when a picture is shown and at least one of these four
            ' fields is not "0". A picture loaded here sets them all to "0", so replacing it again
            ' needs no confirmation.
            If Not picTopBoardImage.Image Is Nothing AndAlso (txtTopRightX.Text <> "0" Or txtTopBackY.Text <> "0" Or txtTopPixelX.Text <> "0" Or txtTopPixelY.Text <> "0") Then
                Msg = "Are you sure that you want to replace the current board image generated by ZenmeLia software?"
                If MsgBoxResult.No = ModGlobal.DisplayMessage(Msg, MsgBoxStyle.YesNo, Nothing, False) Then
                    Exit Sub
                End If
            End If

            'open file
            OpenFileDialog1.Filter = "Image Files (*.bmp;*.gif;*.jpg;*.jpeg;*.png;*.ico;*.emf;*.wmf)|*.bmp;*.gif;*.jpg;*.jpeg;*.png;*.ico;*.emf;*.wmf|All Files (*.*)|*.*"
            OpenFileDialog1.FileName = vbNullString
            If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
                fs = New FileStream(OpenFileDialog1.FileName, FileMode.Open, FileAccess.Read)
                br = New BinaryReader(fs)
                Try
                    ' The whole file is read into m_TopImgBytes, which keeps the raw bytes alongside
                    ' the decoded bitmap.
                    m_TopImgBytes = br.ReadBytes(ModGlobal.ConvertToInteger(fs.Length)) 'save filestream to image 
                Finally
                    br.Close()
                    br = Nothing
                    fs.Close()
                    fs = Nothing
                End Try
                ' The Bitmap is built over a MemoryStream of the bytes rather than the file, so
                ' the file can be closed at once. GDI+ needs the source stream to stay open for
                ' the bitmap's lifetime.
                Dim newBmp As Bitmap = New Bitmap(New MemoryStream(m_TopImgBytes))
                ' The previous bitmap is disposed before the new one replaces it, and the picture
                ' box is pointed at the new bitmap just below.
                If Not m_TopBMP Is Nothing Then m_TopBMP.Dispose()
                m_TopBMP = newBmp
            Else : Exit Sub
            End If
            picTopBoardImage.Image = m_TopBMP

            ' All eight top fields go to "0", which marks them as not yet set for this picture.
            txtTopRightX.Text = "0"
            txtTopBackY.Text = "0"
            txtTopLeftX.Text = "0"
            txtTopFrontY.Text = "0"
            txtTopPixelX.Text = "0"
            txtTopPixelY.Text = "0"
            txtTopOffsetX.Text = "0"
            txtTopOffsetY.Text = "0"

            ' Records that a top picture was loaded in this form. Deleting the top picture sets it
            ' back to False.
            m_bTopImageLoaded = True
        Catch ex As Exception
            ModGlobal.DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors btnTopImageLoad_Click using the bottom fields, m_BottomImgBytes and m_BottomBMP.
    ''' Changes to one should be matched in the other.
    ''' </summary>
    Private Sub btnBottomImageLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBottomImageLoad.Click
        Dim fs As FileStream
        Dim br As BinaryReader
        Dim Msg As String
        Dim bExists As Boolean
        Try
            bExists = False

            If Not picBottomBoardImage.Image Is Nothing AndAlso (txtBottomRightX.Text <> "0" Or txtBottomBackY.Text <> "0" Or txtBottomPixelX.Text <> "0" Or txtBottomPixelY.Text <> "0") Then
                Msg = "Are you sure that you want to replace the current board image generated by ZenmeLia software?"
                If MsgBoxResult.No = ModGlobal.DisplayMessage(Msg, MsgBoxStyle.YesNo, Nothing, False) Then
                    Exit Sub
                End If
            End If

            'open file
            OpenFileDialog1.Filter = "Image Files (*.bmp;*.gif;*.jpg;*.jpeg;*.png;*.ico;*.emf;*.wmf)|*.bmp;*.gif;*.jpg;*.jpeg;*.png;*.ico;*.emf;*.wmf|All Files (*.*)|*.*"
            OpenFileDialog1.FileName = vbNullString
            If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
                fs = New FileStream(OpenFileDialog1.FileName, FileMode.Open, FileAccess.Read)
                br = New BinaryReader(fs)
                Try
                    m_BottomImgBytes = br.ReadBytes(ModGlobal.ConvertToInteger(fs.Length)) 'save filestream to image 
                Finally
                    br.Close()
                    br = Nothing
                    fs.Close()
                    fs = Nothing
                End Try
                Dim newBmp As Bitmap = New Bitmap(New MemoryStream(m_BottomImgBytes))
                If Not m_BottomBMP Is Nothing Then m_BottomBMP.Dispose()
                m_BottomBMP = newBmp
            Else : Exit Sub
            End If
            picBottomBoardImage.Image = m_BottomBMP

            txtBottomRightX.Text = "0"
            txtBottomBackY.Text = "0"
            txtBottomLeftX.Text = "0"
            txtBottomFrontY.Text = "0"
            txtBottomPixelX.Text = "0"
            txtBottomPixelY.Text = "0"
            txtBottomOffsetX.Text = "0"
            txtBottomOffsetY.Text = "0"

            m_bBottomImageLoaded = True
        Catch ex As Exception
            ModGlobal.DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the top picture row of the current sequence from SequencePictures, then clears the
    ''' picture and the top fields.
    ''' </summary>
    Private Sub btnTopImageDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTopImageDelete.Click
        Dim DBase As ClsBase
        Dim DT As DataTable = Nothing
        Try
            DBase = New ClsBase(gDatabaseObject, "SequencePictures", "PictureId")

            If Not DBase Is Nothing Then
                ' Acts only when exactly one Top row exists for this SeqId. With zero or several
                ' rows, nothing is deleted and the screen stays as it is.
                If DBase.SetDataTable("SELECT * FROM SequencePictures WHERE PictureSide = 'Top' and SeqId = " & ConvertToInteger(g_Sequence.GetId())) AndAlso DBase.GetDataTable(DT) AndAlso DT IsNot Nothing AndAlso DT.Rows.Count = 1 Then
                    ' A failed delete only shows a message, and the picture and fields below are
                    ' left as they are.
                    If Not DBase.DeleteDataRow(ConvertToString(DT.Rows(0).Item("PictureId"))) Then
                        DisplayMessage("Error Deleting Picture", MsgBoxStyle.OkOnly, "Add Sequence", True)
                    Else

                    picTopBoardImage.Image.Dispose()
                    picTopBoardImage.Image = Nothing

                    ' The fields are blanked rather than set to "0". Since the picture box is now
                    ' empty, the next load does not ask for confirmation.
                    txtTopRightX.Text = ""
                    txtTopBackY.Text = ""
                    txtTopPixelX.Text = ""
                    txtTopPixelY.Text = ""
                    txtTopLeftX.Text = ""
                    txtTopFrontY.Text = ""
                    txtTopOffsetX.Text = ""
                    txtTopOffsetY.Text = ""
                    Me.Refresh()
                    m_bTopImageLoaded = False
                    End If
                End If
                DBase.Dispose(True, False)
            End If

        Catch ex As Exception
            ModGlobal.DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors btnTopImageDelete_Click for the Bottom row and fields, returning early if DBase was
    ''' not created.
    ''' </summary>
    Private Sub btnBottomImageDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBottomImageDelete.Click
        Dim DBase As ClsBase
        Dim DT As DataTable = Nothing
        Try
            DBase = New ClsBase(gDatabaseObject, "SequencePictures", "PictureId")
            If DBase Is Nothing Then Exit Sub
            ' Acts only when exactly one Bottom row matches the current sequence id.
            If DBase.SetDataTable("SELECT * FROM SequencePictures WHERE PictureSide = 'Bottom' and SeqId = " & ConvertToInteger(g_Sequence.GetId())) AndAlso DBase.GetDataTable(DT) AndAlso DT IsNot Nothing AndAlso DT.Rows.Count = 1 Then

                If Not DBase.DeleteDataRow(ConvertToString(DT.Rows(0).Item("PictureId"))) Then
                    DisplayMessage("Error Deleting Picture", MsgBoxStyle.OkOnly, "Add Sequence", True)
                Else

                picBottomBoardImage.Image.Dispose()
                picBottomBoardImage.Image = Nothing

                txtBottomRightX.Text = ""
                txtBottomBackY.Text = ""
                txtBottomPixelX.Text = ""
                txtBottomPixelY.Text = ""
                txtBottomLeftX.Text = ""
                txtBottomFrontY.Text = ""
                txtBottomOffsetX.Text = ""
                txtBottomOffsetY.Text = ""
                Me.Refresh()
                m_bBottomImageLoaded = False
                End If
            End If
            ' Runs whether or not a row was found, so DBase is released on every path that does
            ' not throw.
            DBase.Dispose(True, False)
        Catch ex As Exception
            ModGlobal.DisplayException(ex)
        End Try
    End Sub

End Class
