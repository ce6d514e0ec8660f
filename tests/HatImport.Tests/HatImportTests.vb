' The HAT import jobs, run the way Main joins them: a board file made by 024, the module's HatFile and
' WorkstationDB, then frmMaiN's own handlers.
Public Class HatImportTests
    Implements IDisposable

    ''' <summary>
    ''' These flags are wide enough to reach the form's private handlers and controls and the
    ''' private m_Database field inside WorkstationDB.
    ''' </summary>
    Private Const AllFlags As BindingFlags = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic
    Private ReadOnly m_sDir As String = Path.Combine(Path.GetTempPath(), "hatimport_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly m_sBoard As String
    ''' <summary>
    ''' modGlobal is found by name in HatImport's assembly, and its shared fields are set and read
    ''' through reflection.
    ''' </summary>
    Private ReadOnly m_tModule As Type = GetType(HatImport.WorkstationDB).Assembly.GetType("HatImport.modGlobal")
    Private ReadOnly m_Form As Object

    ''' <summary>
    ''' A board file with one MILS board is built first. The load handler is invoked only after
    ''' HatFileClass and m_WorkstationDB have been set.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(m_sDir)
        m_sBoard = Path.Combine(m_sDir, "board.hwdb")
        Dim db As New HWDatabase()
        Assert.Equal(HWDatabase.enumErrorCode.ecSuccess, db.Create(m_sBoard))
        Assert.Equal(HWDatabase.enumErrorCode.ecSuccess, db.Open(m_sBoard))
        Dim oaBoard(23) As Object
        oaBoard(1) = "Board"
        oaBoard(7) = "MILS"
        Dim iId As Integer
        Assert.Equal(HWDatabase.enumErrorCode.ecSuccess, db.AddRecord("Boards", "BoardId", oaBoard, iId))
        ' The creating connection is disposed before WorkstationDB opens the same file.
        db.Dispose()

        ' As Main: the HatFile with its paths, the board file opened, its unit of measure read.
        Dim hat As Object = Activator.CreateInstance(m_tModule.Assembly.GetType("HatImport.HatFile"), True)
        hat.BoardPath = m_sBoard
        hat.BoardCurrentPath = m_sDir
        m_tModule.GetField("HatFileClass").SetValue(Nothing, hat)
        Dim wdb As New HatImport.WorkstationDB()
        m_tModule.GetField("m_WorkstationDB").SetValue(Nothing, wdb)
        Assert.True(wdb.OpenDatabase(m_sBoard))
        ' GetUOM reads back the MILS written above.
        hat.BoardUnitOfMeasure = wdb.GetUOM()
        m_Form = Activator.CreateInstance(m_tModule.Assembly.GetType("HatImport.frmMaiN"), True)
        Control("frmMain_Load", EventArgs.Empty)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The form and the WorkstationDB database are disposed first, so the files are released
        ' before the folder is deleted.
        DirectCast(m_Form, Form).Dispose()
        HatImportDatabase().Dispose()
        Directory.Delete(m_sDir, True)
    End Sub

    Private Function HatImportDatabase() As HWDatabase
        Dim wdb As Object = m_tModule.GetField("m_WorkstationDB").GetValue(Nothing)
        Return DirectCast(wdb.GetType().GetField("m_Database", AllFlags).GetValue(wdb), HWDatabase)
    End Function

    ''' <summary>
    ''' With EventArgs, this invokes the named handler with the form as sender. Without them, it
    ''' reads a property of that name, such as a control.
    ''' </summary>
    Private Function Control(ByVal sName As String, Optional ByVal e As EventArgs = Nothing) As Object
        Dim t As Type = m_Form.GetType()
        If e IsNot Nothing Then
            Return t.GetMethod(sName, AllFlags).Invoke(m_Form, New Object() {m_Form, e})
        End If
        Return t.GetProperty(sName, AllFlags).GetValue(m_Form)
    End Function

    ''' <summary>
    ''' Queries run on the WorkstationDB's own HWDatabase, the same object the import wrote through.
    ''' </summary>
    Private Function Rows(ByVal sSQL As String) As DataTable
        Dim dt As New DataTable
        Assert.Equal(HWDatabase.enumErrorCode.ecSuccess, HatImportDatabase().ExecuteQuery(sSQL, dt))
        Return dt
    End Function

    ''' <summary>
    ''' A tab-separated file with a header and four parts. BAD has 0 pins and empty fields, so the
    ''' pre-scan keeps three component lines.
    ''' </summary>
    Private Function WriteHatFile() As String
        Dim sFile As String = Path.Combine(m_sDir, "parts.txt")
        Dim sHeader As String = String.Join(vbTab, {"Name", "Pins", "Order", "PartNumber", "Test", "Package", "PinSpacing", "Type", "PartPackage",
                                                    "PosTol", "NegTol", "Value", "Replacement", "Supplier", "Rotation", "Side", "Height"})
        File.WriteAllLines(sFile, {sHeader,
            String.Join(vbTab, {"U1", "4", "1", "74HC00", "", "DIP", "100", "IC", "DIP14", "5", "5", "", "", "", "0", "TOP", "10"}),
            String.Join(vbTab, {"R1", "2", "2", "RES", "", "SIP", "100", "R", "0805", "1", "1", "10K", "", "", "0", "TOP", "2"}),
            String.Join(vbTab, {"C7", "2", "1", "CAP", "", "SIP", "50", "C", "0603", "10", "10", "1u", "", "", "90", "BOTTOM", "1"}),
            String.Join(vbTab, {"BAD", "0", "3", "", "", "", "", "", "", "", "", "", "", "", "", "TOP", ""})})
        Return sFile
    End Function

    <Fact>
    Public Sub PreScan_ReadsTheHatTextFile()
        Control("txtHATFile").Text = WriteHatFile()
        Control("btnPreProcess_Click", EventArgs.Empty)
        Assert.True(Control("gbImportOptions").Enabled)
        Assert.True(Control("btnProcess").Enabled)
        Dim lines As Array = m_tModule.GetField("HatFileClass").GetValue(Nothing).ComponentLines
        Assert.Equal(3, lines.Length)
    End Sub

    <Fact>
    Public Sub Import_TopAndBottom_WritesSequencesComponentsPinsRangesAndLogs()
        Control("txtHATFile").Text = WriteHatFile()
        Control("btnPreProcess_Click", EventArgs.Empty)
        ' With both sides checked, U1 and R1 go to a TOP sequence and C7 to a BOTTOM one, giving
        ' two sequences.
        Control("chkComponentTopSequence").Checked = True
        Control("chkComponentBottomSequence").Checked = True
        Control("btnProcess_Click", EventArgs.Empty)

        Dim dtSeq As DataTable = Rows("SELECT SeqId, Name, Side FROM Sequences ORDER BY SeqId")
        Assert.Equal(2, dtSeq.Rows.Count)
        Assert.Equal(2, Rows("SELECT * FROM SequenceInstructions").Rows.Count)
        Assert.True(Rows("SELECT * FROM SequenceAlignments").Rows.Count >= 2)
        Dim dtComp As DataTable = Rows("SELECT Components.Name, Sequences.Side FROM Components INNER JOIN Sequences ON Components.SeqId = Sequences.SeqId ORDER BY Components.Name")
        Assert.Equal(3, dtComp.Rows.Count)
        ' The 8 pins are U1's 4 plus R1's 2 plus C7's 2.
        Assert.Equal(8, Rows("SELECT * FROM Pins").Rows.Count)
        Assert.True(Rows("SELECT * FROM Ranges").Rows.Count >= 8)
        Assert.True(File.Exists(Path.Combine(m_sDir, "HatTopLog.txt")))
        Assert.True(File.Exists(Path.Combine(m_sDir, "HatBottomLog.txt")))
        Assert.Contains("Import Complete", DirectCast(Control("lbResults"), ListBox).Items.Cast(Of Object).Select(Function(o) o.ToString()))
    End Sub

    <Fact>
    Public Sub Import_ComponentOf2048Pins_IsOnePartOf2048Pins()
        Dim sFile As String = WriteHatFile()
        ' J1 is appended to the same file: 2048 pins, TOP side.
        File.AppendAllText(sFile, String.Join(vbTab, {"J1", "2048", "4", "CONN", "", "DIP", "100", "J", "CONN", "", "", "", "", "", "0", "TOP", "5"}) & vbCrLf)
        Control("txtHATFile").Text = sFile
        Control("btnPreProcess_Click", EventArgs.Empty)
        Control("chkComponentTopSequence").Checked = True
        Control("btnProcess_Click", EventArgs.Empty)
        ' No component named J1~ exists, so the part was not split; all 2048 pins belong to the
        ' single J1.
        Assert.Equal(0, Rows("SELECT * FROM Components WHERE Name LIKE 'J1~%'").Rows.Count)
        Assert.Equal(2048, Rows("SELECT Pins.PinId FROM Pins INNER JOIN Components ON Pins.CompNetId = Components.CompNetId WHERE Components.Name = 'J1'").Rows.Count)
    End Sub

End Class
