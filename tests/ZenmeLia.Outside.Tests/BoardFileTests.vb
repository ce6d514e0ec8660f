''' <summary>
''' The File and Edit menus' jobs on a whole board file, from the main window: Save Copy, Compact,
''' Repair and Delete Board Non-Reference Scans.
''' </summary>
Public Class BoardFileTests

    Private Shared Function IsFileDialog(ByVal f As Form) As Boolean
        Return f.GetType().Namespace = "System.Windows.Forms" AndAlso f.GetType().Name <> "MessageBoxForm"
    End Function

    ''' <summary>Types the file's path (or a name in its folder) into a file dialog and opens (or saves) it.</summary>
    Friend Shared Sub ChooseFile(ByVal f As Form, ByVal sFile As String, Optional ByVal sButton As String = "Open")
        AllControls(f).OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso Not c.Text.Contains("(*")).Text = sFile
        AllControls(f).OfType(Of Button)().First(Function(b) b.Text = sButton).PerformClick()
    End Sub

    Private Shared Function Count(ByVal sBoard As String, ByVal sTable As String) As Integer
        Dim db As New HWVDBDatabase.HWDatabase
        db.Open(sBoard)
        Dim dt As New DataTable
        db.ExecuteQuery("SELECT COUNT(*) FROM " & sTable, dt)
        db.Dispose()
        Return CInt(dt.Rows(0)(0))
    End Function

    ''' <summary>
    ''' Save Copy proposes "Copy of" the board file's name in the board's folder; saving there
    ''' writes the copy and the board is open again afterwards.
    ''' </summary>
    <Fact>
    Public Sub SaveCopyWritesTheCopyBesideTheBoard()
        Dim sBoard As String = MakeBoard()
        Dim sCopy As String = IO.Path.Combine(IO.Path.GetDirectoryName(sBoard), "Copy of " & IO.Path.GetFileName(sBoard))
        IO.File.Delete(sCopy)
        Dim main As Form = StartMainWindow(True, sBoard)
        Try
            Answer(AddressOf IsFileDialog, Sub(f) SaveButton(f).PerformClick(),
                   Sub() CType(Field(main, "mnuFileSaveCopy"), MenuItem).PerformClick())
            Assert.True(IO.File.Exists(sCopy))
            Assert.NotNull(GetGlobal("g_Board"))
        Finally
            CloseMainWindow(main)
            IO.File.Delete(sCopy)
        End Try
    End Sub

    ''' <summary>
    ''' Save As (answered Yes) opens the new file; a Save Copy after it still writes "Copy of" the
    ''' new file beside it.
    ''' </summary>
    <Fact>
    Public Sub SaveCopyAfterSaveAsWritesBesideTheNewBoard()
        Dim sBoard As String = MakeBoard()
        Dim sNew As String = IO.Path.Combine(IO.Path.GetDirectoryName(sBoard), "Saved As.hwdb")
        Dim sCopy As String = IO.Path.Combine(IO.Path.GetDirectoryName(sBoard), "Copy of Saved As.hwdb")
        IO.File.Delete(sNew)
        IO.File.Delete(sCopy)
        Dim main As Form = StartMainWindow(True, sBoard)
        Dim yes As New Timer With {.Interval = 200}
        AddHandler yes.Tick, Sub()
                                 For Each box As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                                     AllControls(box).OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Yes")?.PerformClick()
                                 Next
                             End Sub
        Try
            SetGlobal("g_SoftwareMode", 4)
            yes.Start()
            Answer(AddressOf IsFileDialog, Sub(f) ChooseFile(f, IO.Path.GetFileName(sNew), "Save"),
                   Sub() CType(Field(main, "mnuSaveAs"), MenuItem).PerformClick())
            yes.Stop()
            SetGlobal("g_SoftwareMode", 6)
            Answer(AddressOf IsFileDialog, Sub(f) SaveButton(f).PerformClick(),
                   Sub() CType(Field(main, "mnuFileSaveCopy"), MenuItem).PerformClick())
            Assert.True(IO.File.Exists(sCopy))
        Finally
            yes.Dispose()
            CloseMainWindow(main)
            IO.File.Delete(sNew)
            IO.File.Delete(sCopy)
        End Try
    End Sub

    <Runtime.InteropServices.DllImport("__Internal")>
    Private Shared Function mono_runtime_set_main_args(ByVal argc As Integer, ByVal argv() As String) As Integer
    End Function

    ''' <summary>
    ''' Copies the test board into a folder named with capitals and chooses it for a File menu job, with
    ''' the program started from its own folder (where the board-file tool lies); returns what it logged.
    ''' </summary>
    Private Shared Function LoggedOnChosenBoardFile(ByVal sMenu As String, ByVal sBoard As String) As String
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(sBoard))
        IO.File.Copy(MakeBoard(), sBoard, True)
        Dim main As Form = StartMainWindow(True)
        Dim saArgs() As String = Environment.GetCommandLineArgs()
        mono_runtime_set_main_args(1, {GetType(ClsDefaults).Assembly.Location})
        Try
            Return LoggedWhile(
                Sub() Answer(AddressOf IsFileDialog, Sub(f) ChooseFile(f, sBoard),
                             Sub() CType(Field(main, sMenu), MenuItem).PerformClick()))
        Finally
            mono_runtime_set_main_args(saArgs.Length, saArgs)
            CloseMainWindow(main)
        End Try
    End Function

    ''' <summary>
    ''' File > Compact on a board file in a folder named with capitals: the backup is taken beside
    ''' the file and removed again once the board-file tool has run.
    ''' </summary>
    <Fact>
    Public Sub CompactBacksUpBesideTheChosenBoardFile()
        Dim sBoard As String = IO.Path.Combine(IO.Path.GetTempPath(), "I18B Boards", "Packed Board.hwdb")
        Dim sLog As String = LoggedOnChosenBoardFile("mnuCompact", sBoard)
        Assert.Contains("Before performing", sLog)
        Assert.DoesNotContain("Could not find a part of the path", sLog)
        Assert.False(IO.File.Exists(IO.Path.ChangeExtension(sBoard, ".hwbk")))
    End Sub

    ''' <summary>
    ''' File > Repair, past its warning, on a chosen board file: the program starts the board-file tool
    ''' from its own folder on the file (no exception shown), and the backup beside it is removed again.
    ''' </summary>
    <Fact>
    Public Sub RepairRunsTheBoardFileToolOnTheChosenFile()
        Dim sBoard As String = IO.Path.Combine(IO.Path.GetTempPath(), "I18B Boards", "Repaired Board.hwdb")
        Dim sLog As String = LoggedOnChosenBoardFile("mnuRepair", sBoard)
        Assert.Contains("Before performing", sLog)
        Assert.DoesNotContain("Exception Error", sLog)
        Assert.False(IO.File.Exists(IO.Path.ChangeExtension(sBoard, ".hwbk")))
    End Sub

    ''' <summary>
    ''' File > Open of a backup (.hbk): the archive is unpacked and its board list read, so the load
    ''' goes on to the converter (which is not beside the test host, so no board comes back).
    ''' </summary>
    <Fact>
    Public Sub OpenUnpacksABackup()
        Dim sContent As String = IO.Path.Combine(IO.Path.GetTempPath(), "i23b-backup")
        If IO.Directory.Exists(sContent) Then IO.Directory.Delete(sContent, True)
        IO.Directory.CreateDirectory(sContent)
        IO.File.WriteAllBytes(IO.Path.Combine(sContent, "DORROVEL.INF"), New Byte(31) {})
        IO.File.WriteAllBytes(IO.Path.Combine(sContent, "HBOARD.DBF"), New Byte(545) {})
        Dim sBackup As String = IO.Path.Combine(IO.Path.GetTempPath(), "i23b-backup.hbk")
        IO.File.Delete(sBackup)
        IO.Compression.ZipFile.CreateFromDirectory(sContent, sBackup)
        Dim main As Form = StartMainWindow(True)
        Try
            Dim sLog As String = LoggedWhile(
                Sub() Answer(AddressOf IsFileDialog, Sub(f) ChooseFile(f, sBackup),
                             Sub() CType(Field(main, "mnuOpen"), MenuItem).PerformClick()))
            Assert.DoesNotContain("HBK Directories invalid", sLog)
            Assert.Contains("Conversion canceled, failed or file not found.", sLog)
        Finally
            CloseMainWindow(main)
        End Try
    End Sub

    ''' <summary>
    ''' Delete Board Non-Reference Scans removes the non-reference component scan together with
    ''' the sequence scan it belongs to.
    ''' </summary>
    <Fact>
    Public Sub DeleteBoardScansRemovesNonReferenceScans()
        Dim sBoard As String = MakeBoard()
        Dim db As New HWVDBDatabase.HWDatabase
        db.Open(sBoard)
        Dim iSeqScan As Integer = AddRow(db, "SequenceScans", "SeqScanId", {"SeqId", 1, "SerialNumber", SerialNumber, "Compare", False})
        db.ExecuteNonQuery("UPDATE ComponentScans SET MinMax = 0, SequenceScanId = @Data1", New Object() {Nothing, iSeqScan}, 0)
        db.Dispose()
        Dim main As Form = StartMainWindow(True, sBoard)
        Try
            CType(main, frmDorrovel).DeleteBoardScans(False, False)
        Finally
            CloseMainWindow(main)
        End Try
        Assert.Equal(0, Count(sBoard, "ComponentScans"))
        Assert.Equal(0, Count(sBoard, "SequenceScans"))
    End Sub

    ''' <summary>
    ''' Edit > Board answered with OK, nothing changed: the board's stored CAD files (the F2B file
    ''' and the XML file) are kept.
    ''' </summary>
    <Fact>
    Public Sub EditBoardKeepsTheStoredCadFiles()
        Dim sBoard As String = MakeBoard()
        ImagePaneTests.AddCadFiles(sBoard)
        Dim main As Form = StartMainWindow(True, sBoard)
        Try
            Answer(Function(f) f.GetType().Name = "FormBoard", Sub(f) CType(Field(f, "btnOK"), Button).PerformClick(),
                   Sub() CType(Field(main, "mnuEditBoard"), MenuItem).PerformClick())
        Finally
            CloseMainWindow(main)
        End Try
        Assert.Equal(2, Count(sBoard, "BoardCCFiles"))
    End Sub
End Class
