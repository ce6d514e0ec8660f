''' <summary>
''' The image pane's jobs over a small board that the program opens itself, as a board named on
''' its command line: the instructions tab with the rich-text editor, the live camera and the CAD
''' view. The general options they need are stored as the Options dialog stores them and put back
''' afterwards.
''' </summary>
Public Class ImagePaneTests

    ''' <summary>
    ''' Text typed into the Instructions tab's editor at board level is stored by Update and shown
    ''' again by Refresh, through the rich-text editor that general option 23 chooses.
    ''' </summary>
    <Fact>
    Public Sub InstructionsTabStoresAndShowsBoardInstructions()
        Dim main As Form = StartWithOptions(MakeBoard(), 23, "True")
        Try
            Dim image As Form = CType(Field(main, "m_ImageForm"), Form)
            CType(Field(image, "TabControl"), TabControl).SelectedTab = CType(Field(image, "tabInstructions"), TabPage)
            Dim editor As RichTextBox = CType(Field(image, "recImageInstructions"), RichTextBox)
            CType(Field(image, "rbInstructionsBoard"), RadioButton).PerformClick()
            Pump(300)
            editor.Text = "Board note: check fuse F1"
            CType(Field(image, "btnInstructionsUpdate"), Button).PerformClick()
            editor.Text = ""
            CType(Field(image, "btnInstructionsRefresh"), Button).PerformClick()
            Pump(300)
            Assert.True(editor.Visible)
            Assert.Contains("Board note: check fuse F1", editor.Text)
        Finally
            CloseWithOptions(main)
        End Try
    End Sub

    ''' <summary>
    ''' Load File on the Instructions tab reads the RTF file chosen (under All Files) through the
    ''' pane's one file dialog, and gives that dialog back with the filter the File tab's Open left.
    ''' </summary>
    <Fact>
    Public Sub InstructionsLoadFileLeavesTheDialogsFilter()
        Dim sFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "outside-note.rtf")
        IO.File.WriteAllText(sFile, "{\rtf1\ansi Note: check fuse F2\par}")
        Dim main As Form = StartWithOptions(MakeBoard())
        Try
            Dim image As Form = CType(Field(main, "m_ImageForm"), Form)
            CType(Field(image, "TabControl"), TabControl).SelectedTab = CType(Field(image, "tabInstructions"), TabPage)
            Dim dialog As OpenFileDialog = CType(Field(image, "OpenFileDialog"), OpenFileDialog)
            Dim before() As Object = {dialog.Filter, dialog.FilterIndex}
            Answer(Function(f) f.GetType().Namespace = "System.Windows.Forms" AndAlso f.GetType().Name <> "MessageBoxForm",
                   Sub(f)
                       AllControls(f).OfType(Of ComboBox)().First(Function(c) c.Text.Contains("(*")).SelectedIndex = 1
                       BoardFileTests.ChooseFile(f, sFile)
                   End Sub,
                   Sub() CType(Field(image, "btnInstructionsLoadFile"), Button).PerformClick())
            Assert.Contains("check fuse F2", CType(Field(image, "rtbInstructions"), RichTextBox).Text)
            Assert.Equal(before, New Object() {dialog.Filter, dialog.FilterIndex})
        Finally
            CloseWithOptions(main)
            IO.File.Delete(sFile)
        End Try
    End Sub

    ''' <summary>
    ''' The live camera tab: the camera chosen with Select is previewed by Start, and Save BMP writes
    ''' the frame shown to the file named in the save dialog.
    ''' </summary>
    <Fact>
    Public Sub LiveCameraSavesTheShownFrame()
        Dim sFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "outside-frame.bmp")
        IO.File.Delete(sFile)
        Dim sCamera As String = ModRegistry.GetRegKey("LiveCamera", "", "")
        Dim main As Form = StartWithOptions(MakeBoard())
        Try
            Dim image As Form = CType(Field(main, "m_ImageForm"), Form)
            CType(Field(image, "TabControl"), TabControl).SelectedTab = CType(Field(image, "tabLiveCamera"), TabPage)
            Pump(300)
            ' The camera dialog is answered with OK on the camera it offers first.
            Answer(Function(f) f.GetType().Name = "FormSelectCamera", Sub(f) CType(Field(f, "btnOK"), Button).PerformClick(),
                   Sub() CType(Field(image, "btnLiveSelect"), Button).PerformClick())
            CType(Field(image, "btnLiveStart"), Button).PerformClick()
            Pump(500)
            ' The save dialog opens on the name given and is answered with its Save button.
            CType(Field(image, "SaveFileDialog1"), SaveFileDialog).FileName = sFile
            Answer(Function(f) f.GetType().Namespace = "System.Windows.Forms" AndAlso f.GetType().Name <> "MessageBoxForm",
                   Sub(f) SaveButton(f).PerformClick(),
                   Sub() CType(Field(image, "btnLiveSaveBMP"), Button).PerformClick())
            CType(Field(image, "btnLiveStop"), Button).PerformClick()
            Assert.True(IO.File.Exists(sFile))
            Using frame As New System.Drawing.Bitmap(sFile)
                Assert.True(frame.Width > 0 AndAlso frame.Height > 0)
            End Using
        Finally
            CloseWithOptions(main)
            IO.File.Delete(sFile)
            If sCamera = "" Then ModRegistry.DelRegKey("LiveCamera", "LiveCamera") Else ModRegistry.SetRegKey("LiveCamera", sCamera, "")
        End Try
    End Sub

    ''' <summary>
    ''' The CAD view: with CAD enabled, the board's stored CAD files are opened in the viewer by the
    ''' Evrenia button; its lists show the board's components and nets, a pin leads to its net's
    ''' nodes, and the viewer finds the component chosen.
    ''' </summary>
    <Fact>
    Public Sub CadViewOpensTheBoardAndFindsAComponent()
        Dim sBoard As String = MakeBoard()
        AddCadFiles(sBoard)
        Dim main As Form = StartWithOptions(sBoard, 21, "True")
        Try
            Dim image As Form = CType(Field(main, "m_ImageForm"), Form)
            CType(Field(image, "TabControl"), TabControl).SelectedTab = CType(Field(image, "tabCAD"), TabPage)
            CType(Field(image, "btnEvrenia"), Button).PerformClick()
            Pump(300)
            Dim components As ComboBox = CType(Field(image, "cbEvreniaComponents"), ComboBox)
            Assert.Equal({"U11", "U12"}, components.Items.Cast(Of String)().ToArray())
            Assert.Equal({"NET1", "NET2"}, CType(Field(image, "cbEvreniaNets"), ComboBox).Items.Cast(Of String)().ToArray())
            components.SelectedItem = "U11"
            Dim pins As ComboBox = CType(Field(image, "cbEvreniaPins"), ComboBox)
            Assert.Equal({"U11.1", "U11.2"}, pins.Items.Cast(Of String)().ToArray())
            pins.SelectedItem = "U11.2"
            Assert.Equal({"U11.2", "U12.2"}, CType(Field(image, "lbEvreniaNodes"), ListBox).Items.Cast(Of String)().ToArray())
            Dim viewer As Type = GetType(ClsDefaults).Assembly.GetType("ZenmeLia.Evrenia")
            Assert.Equal(0, CInt(viewer.GetMethod("FindComponentsVB").Invoke(Nothing, New Object() {1, "U12", ""})))
        Finally
            CloseWithOptions(main)
        End Try
    End Sub

    ''' <summary>
    ''' The mouse wheel scrolls the board picture up to the top of its panel when the picture stands
    ''' less than one small step below it.
    ''' </summary>
    <Fact>
    Public Sub WheelScrollsThePictureUpToTheTop()
        Dim main As Form = StartWithOptions(MakeBoard())
        Try
            Dim image As Form = CType(Field(main, "m_ImageForm"), Form)
            CType(Field(image, "TabControl"), TabControl).SelectedTab = CType(Field(image, "tabImage"), TabPage)
            Dim picture As PictureBox = CType(Field(image, "picImage"), PictureBox)
            picture.Height = 2000
            Pump(300)
            Dim scroll As VScrollProperties = CType(Field(image, "panelImage"), Panel).VerticalScroll
            scroll.Value = scroll.Minimum + 1
            image.GetType().GetMethod("picImage_MouseWheel", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(image, New Object() {picture, New MouseEventArgs(MouseButtons.None, 0, 0, 0, -120)})
            Assert.Equal(scroll.Minimum, scroll.Value)
        Finally
            CloseWithOptions(main)
        End Try
    End Sub

    ''' <summary>
    ''' A via whose via attribute comes before its name in the XML export is listed among its net's
    ''' nodes by its padded via text, the text the via list shows.
    ''' </summary>
    <Fact>
    Public Sub CadViewListsAViaByItsViaTextWhateverTheAttributeOrder()
        Dim sBoard As String = MakeBoard()
        AddCadFiles(sBoard, "<pin via=""true"" name=""12"" net=""NET1""/>")
        Dim main As Form = StartWithOptions(sBoard, 21, "True")
        Try
            Dim image As Form = CType(Field(main, "m_ImageForm"), Form)
            CType(Field(image, "TabControl"), TabControl).SelectedTab = CType(Field(image, "tabCAD"), TabPage)
            CType(Field(image, "btnEvrenia"), Button).PerformClick()
            Pump(300)
            CType(Field(image, "cbEvreniaVias"), ComboBox).SelectedItem = "VIA00012"
            Assert.Equal({"U11.1", "U12.1", "VIA00012"}, CType(Field(image, "lbEvreniaNodes"), ListBox).Items.Cast(Of String)().ToArray())
        Finally
            CloseWithOptions(main)
        End Try
    End Sub

    ''' <summary>
    ''' The side-by-side image view shows the sequence's stored picture as two copies with a 50-pixel
    ''' gap, also when the picture was stored with 8-bit indexed colours.
    ''' </summary>
    <Fact>
    Public Sub SideBySideShowsAnIndexedSequencePictureTwice()
        Dim sBoard As String = MakeBoard()
        Dim bytes() As Byte
        Using bmp As New Drawing.Bitmap(40, 30, Drawing.Imaging.PixelFormat.Format8bppIndexed), stream As New IO.MemoryStream
            bmp.Save(stream, Drawing.Imaging.ImageFormat.Png)
            bytes = stream.ToArray()
        End Using
        Dim db As New HWVDBDatabase.HWDatabase
        db.Open(sBoard)
        Dim sequences As New DataTable
        db.ExecuteQuery("SELECT SeqId FROM Sequences", sequences)
        For Each row As DataRow In sequences.Rows
            AddRow(db, "SequencePictures", "PictureId", {"SeqId", row("SeqId"), "PictureSide", "Top", "Picture", bytes, "PixelSizeX", 10.0, "PixelSizeY", 10.0})
        Next
        db.Dispose()
        Dim main As Form = StartWithOptions(sBoard)
        Try
            Dim image As Form = CType(Field(main, "m_ImageForm"), Form)
            CType(Field(image, "rbImageSideBySide"), RadioButton).PerformClick()
            Pump(300)
            Assert.Equal(130, CType(Field(image, "picImage"), PictureBox).Image.Width)
        Finally
            CloseWithOptions(main)
        End Try
    End Sub

    ''' <summary>
    ''' Save BMP cancelled in its dialog writes no file, not even to the name the dialog opened on.
    ''' </summary>
    <Fact>
    Public Sub LiveCameraCancelledSaveWritesNoFile()
        Dim sFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "outside-unsaved-frame.bmp")
        IO.File.Delete(sFile)
        Dim sCamera As String = ModRegistry.GetRegKey("LiveCamera", "", "")
        Dim main As Form = StartWithOptions(MakeBoard())
        Try
            Dim image As Form = CType(Field(main, "m_ImageForm"), Form)
            CType(Field(image, "TabControl"), TabControl).SelectedTab = CType(Field(image, "tabLiveCamera"), TabPage)
            Pump(300)
            Answer(Function(f) f.GetType().Name = "FormSelectCamera", Sub(f) CType(Field(f, "btnOK"), Button).PerformClick(),
                   Sub() CType(Field(image, "btnLiveSelect"), Button).PerformClick())
            CType(Field(image, "btnLiveStart"), Button).PerformClick()
            Pump(500)
            CType(Field(image, "SaveFileDialog1"), SaveFileDialog).FileName = sFile
            Answer(Function(f) f.GetType().Namespace = "System.Windows.Forms" AndAlso f.GetType().Name <> "MessageBoxForm",
                   Sub(f) AllControls(f).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "Cancel").PerformClick(),
                   Sub() CType(Field(image, "btnLiveSaveBMP"), Button).PerformClick())
            CType(Field(image, "btnLiveStop"), Button).PerformClick()
            Assert.False(IO.File.Exists(sFile))
        Finally
            CloseWithOptions(main)
            IO.File.Delete(sFile)
            If sCamera = "" Then ModRegistry.DelRegKey("LiveCamera", "LiveCamera") Else ModRegistry.SetRegKey("LiveCamera", sCamera, "")
        End Try
    End Sub

    Private m_SavedGeneral As String

    ''' <summary>Stores the general options with the given fields changed, then starts the main window on the board.</summary>
    Private Function StartWithOptions(ByVal sBoard As String, ByVal ParamArray changes() As Object) As Form
        SetGlobal("g_SoftwareMode", 6)
        Dim defaults As New ClsDefaults
        defaults.VerifyFixOptions()
        m_SavedGeneral = defaults.GetGeneralDefaults()
        Dim fields() As String = Split(m_SavedGeneral, vbTab)
        For i As Integer = 0 To changes.Length - 1 Step 2
            fields(CInt(changes(i))) = CStr(changes(i + 1))
        Next
        ModRegistry.SetRegKey("General", Join(fields, vbTab), "Options")
        Return StartMainWindow(True, sBoard)
    End Function

    Private Sub CloseWithOptions(ByVal main As Form)
        CloseMainWindow(main)
        ModRegistry.SetRegKey("General", m_SavedGeneral, "Options")
    End Sub

    ''' <summary>The board's CAD files (the viewer's board file and its XML export) stored as the board dialog stores them.</summary>
    Friend Shared Sub AddCadFiles(ByVal sBoard As String, Optional ByVal sMorePins As String = "")
        Dim files As New Dictionary(Of Boolean, String) From {
            {False, "BOARD OUTSIDE" & vbLf & "COMPONENT U11" & vbLf & "COMPONENT U12" & vbLf & "NET NET1" & vbLf & "NET NET2" & vbLf},
            {True, "<board><component name=""U11""/><component name=""U12""/><net name=""NET1""/><net name=""NET2""/>" &
                   "<pin name=""1"" component=""U11"" net=""NET1""/><pin name=""2"" component=""U11"" net=""NET2""/>" &
                   "<pin name=""1"" component=""U12"" net=""NET1""/><pin name=""2"" component=""U12"" net=""NET2""/>" & sMorePins & "</board>"}}
        Dim db As New HWVDBDatabase.HWDatabase
        db.Open(sBoard)
        For Each file As KeyValuePair(Of Boolean, String) In files
            Dim table As New ClsBase(db, "BoardCCFiles", "FileId")
            Dim iCols, iIndex, iNewId As Integer
            table.GetColumnCount(iCols)
            Dim row(iCols - 1) As Object
            table.GetColumnIndex("BoardId", iIndex)
            row(iIndex) = 1
            table.GetColumnIndex("FileData", iIndex)
            row(iIndex) = System.Text.Encoding.ASCII.GetBytes(file.Value)
            table.GetColumnIndex("ExtraBit", iIndex)
            row(iIndex) = file.Key
            Assert.True(table.AddDataRow(row, iNewId))
            table.Dispose(False)
        Next
        db.Dispose()
    End Sub
End Class
