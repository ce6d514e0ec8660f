''' <summary>
''' HWVDBConvert.ProcessMDBTree, as 013's FormConvertMDB calls it: an intermediate board file made
''' by 017 and filled through the Jet provider becomes a board file of 024.
''' </summary>
Public Class ProcessMDBTreeTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own GUID-named folder, so one test's OLD backup folder and board
    ''' file do not collide with another's; Dispose removes the folder recursively.
    ''' </summary>
    Private ReadOnly m_sDir As String = Path.Combine(Path.GetTempPath(), "hwvdbconvert_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly m_sMdb As String
    Private ReadOnly m_sBoardFile As String

    ''' <summary>
    ''' The constructor only creates the empty intermediate file. Most tests then fill it and
    ''' convert B1.MDB into B1.hwdb in the same folder.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(m_sDir)
        m_sMdb = Path.Combine(m_sDir, "B1.MDB")
        m_sBoardFile = Path.Combine(m_sDir, "B1.hwdb")
        Assert.True(New Global.HWDatabase.HWDatabase().CreateDatabase(m_sMdb))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(m_sDir, True)
    End Sub

    ''' <summary>One board, one sequence and per component one pin with one range of the given resistance and delay.</summary>
    Private Sub FillMdb(ByVal ParamArray aComponents As String())
        ' Rows rely on autonumbering starting at 1 in the fresh file. The sequence is inserted
        ' with BoardId 1, and every component with SeqId 1.
        Dim cnn As New ADODB.Connection
        cnn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & m_sMdb)
        cnn.Execute("INSERT INTO Board (Name, Revision, Instructions) VALUES ('B1', 'A', 'Board notes')")
        cnn.Execute("INSERT INTO Sequence (BoardId, Name, CompSeq, TopSide, Slot, OrderNumber) VALUES (1, 'Top', TRUE, TRUE, 'Top', 1)")
        Dim iOrder As Integer = 0
        For Each sComponent As String In aComponents
            ' Each argument is name|resistance|delaytext. For example, R1|1K|0.5 gives component
            ' R1 with resistance text 1K and DelayText 0.5, while Delay stays 0.
            Dim aParts As String() = sComponent.Split("|"c)
            iOrder += 1
            cnn.Execute("INSERT INTO Component (SeqId, Name, Package, NumberOfPins, OrderNumber, Component) VALUES (1, '" & aParts(0) & "', 'DIP', '1', " & iOrder & ", TRUE)")
            ' MAX(CompNetId) and MAX(PinId) pick the rows just inserted, so each pin and range
            ' hangs from the latest parent. Net names N1, N2 and so on follow iOrder.
            cnn.Execute("INSERT INTO Pin (CompNetId, NetName, PinNumber, Name, OrderNumber, Shorts) SELECT MAX(CompNetId), 'N" & iOrder & "', 1, '1', 1, '' FROM Component")
            cnn.Execute("INSERT INTO Range (PinId, RangeNumber, Enabled, Voltage, Resistance, Frequency, Delay, DelayText) SELECT MAX(PinId), 1, TRUE, '10', '" & aParts(1) & "', '60', 0, '" & aParts(2) & "' FROM Pin")
        Next
        cnn.Close()
    End Sub

    ''' <summary>
    ''' The converted board file is opened afresh for every query and disposed afterwards. If the
    ''' conversion produced no file, the Open assert fails here.
    ''' </summary>
    Private Function BoardFileQuery(ByVal sSql As String) As DataTable
        Dim database As New HWVDBDatabase.HWDatabase
        Assert.Equal(HWVDBDatabase.HWDatabase.enumErrorCode.ecSuccess, database.Open(m_sBoardFile))
        Dim dt As New DataTable
        database.ExecuteQuery(sSql, dt)
        database.Dispose()
        Return dt
    End Function

    <Fact>
    Public Sub ProcessMDBTree_ConvertsIntermediateFileToBoardFile()
        FillMdb("U1|100|0", "R1|1K|0")
        Dim conv As New Global.HWVDBConvert.HWVDBConvert
        ' CloseDatabase is called before any read, so the converter is done with the board file
        ' before BoardFileQuery opens it.
        Dim eResult As Global.HWVDBConvert.HWVDBConvert.enumErrorCode = conv.ProcessMDBTree(m_sMdb, m_sBoardFile)
        conv.CloseDatabase()

        Assert.Equal(Global.HWVDBConvert.HWVDBConvert.enumErrorCode.Convert_Success, eResult)
        Assert.Equal("B1", BoardFileQuery("SELECT Name FROM Boards").Rows(0)(0))
        Assert.Equal(1, BoardFileQuery("SELECT SeqId FROM Sequences WHERE Name = 'Top'").Rows.Count)
        Dim dtPins As DataTable = BoardFileQuery("SELECT c.Name, p.NetName, r.Resistance FROM Components c, Pins p, Ranges r WHERE p.CompNetId = c.CompNetId AND r.PinId = p.PinId ORDER BY c.OrderNumber")
        ' Rows are joined into name|net|resistance strings in component order: U1 got N1 and 100,
        ' and R1 got N2 and 1K.
        Assert.Equal({"U1|N1|100", "R1|N2|1K"}, dtPins.Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToArray())
        ' The board's Instructions text, Board notes, becomes exactly one BoardInstructions row.
        Assert.Equal(1, BoardFileQuery("SELECT InstId FROM BoardInstructions").Rows.Count)
    End Sub

    <Fact>
    Public Sub ProcessMDBTree_FlagsHighOnlyAndDelayedComponents()
        ' U1 has resistance text High, R1 has DelayText 0.5 and C1 has neither. The expected
        ' PartPackage values are HIGH, DELAY and empty, in that order.
        FillMdb("U1|High|0", "R1|1K|0.5", "C1|100|0")
        Dim conv As New Global.HWVDBConvert.HWVDBConvert
        Dim eResult As Global.HWVDBConvert.HWVDBConvert.enumErrorCode = conv.ProcessMDBTree(m_sMdb, m_sBoardFile)
        conv.CloseDatabase()

        ' Both kinds found: the conversion ran, and 013 takes this code as success.
        Assert.Equal(Global.HWVDBConvert.HWVDBConvert.enumErrorCode.Convert_Success_FutureInfo, eResult)
        ' Together with the assert above, this passes only if Convert_Success_FutureInfo and
        ' ecHighRangeAndDelayNotZero have the same value.
        Assert.Equal(Global.HWVDBConvert.HWVDBConvert.enumErrorCode.ecHighRangeAndDelayNotZero, eResult)
        Dim dt As DataTable = BoardFileQuery("SELECT Name, PartPackage FROM Components ORDER BY OrderNumber")
        Assert.Equal({"U1|HIGH", "R1|DELAY", "C1|"}, dt.Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToArray())
    End Sub

    <Fact>
    Public Sub ProcessMDBTree_OlderFile_IsBackedUpAndUpgraded()
        FillMdb("U1|100|0")
        ' A file from before Version 7.7.7000 has no Board.ShowInstructions.
        Dim cnn As New ADODB.Connection
        cnn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & m_sMdb)
        ' Dropping the column after FillMdb makes the filled file look like an older one, which
        ' the conversion must upgrade before reading.
        cnn.Execute("ALTER TABLE Board DROP COLUMN ShowInstructions")
        cnn.Close()

        ' The code takes the backup folder from the backslash path, as 013 passes it.
        Dim conv As New Global.HWVDBConvert.HWVDBConvert
        Dim eResult As Global.HWVDBConvert.HWVDBConvert.enumErrorCode = conv.ProcessMDBTree(m_sMdb.Replace("/", "\"), m_sBoardFile)
        conv.CloseDatabase()

        Assert.Equal(Global.HWVDBConvert.HWVDBConvert.enumErrorCode.Convert_Success, eResult)
        ' The untouched file is copied into an OLD folder beside it before the upgrade changes it.
        Assert.True(File.Exists(Path.Combine(m_sDir, "OLD", "B1.MDB")))
        cnn = New ADODB.Connection
        cnn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & m_sMdb)
        ' This select succeeds only if the upgrade added ShowInstructions back to the MDB itself.
        Dim rs As ADODB.Recordset = cnn.Execute("SELECT ShowInstructions FROM Board")
        rs.Close()
        cnn.Close()
    End Sub

    <Fact>
    Public Sub ProcessMDBTree_MissingFile_ReportsFileDoesNotExist()
        Dim conv As New Global.HWVDBConvert.HWVDBConvert
        Dim eResult As Global.HWVDBConvert.HWVDBConvert.enumErrorCode = conv.ProcessMDBTree(Path.Combine(m_sDir, "NONE.MDB"), m_sBoardFile)
        Assert.Equal(Global.HWVDBConvert.HWVDBConvert.enumErrorCode.ecFileDoesNotExist, eResult)
        ' A missing input file leaves no board file behind.
        Assert.False(File.Exists(m_sBoardFile))
    End Sub

    <Fact>
    Public Sub ProcessMDBTree_KeepsZ2DriveSettings()
        FillMdb("U1|100|0")
        Dim cnn As New ADODB.Connection
        cnn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & m_sMdb)
        ' Z1 and Z2 are given opposite values, so a swapped or defaulted copy would not match
        ' False|True.
        cnn.Execute("UPDATE Range SET Z124VDrive1 = FALSE, Z224VDrive1 = TRUE")
        cnn.Close()
        Dim conv As New Global.HWVDBConvert.HWVDBConvert
        Assert.Equal(Global.HWVDBConvert.HWVDBConvert.enumErrorCode.Convert_Success, conv.ProcessMDBTree(m_sMdb, m_sBoardFile))
        conv.CloseDatabase()
        ' CBool brings whatever boolean form the board file returns to True or False before the
        ' texts are compared.
        Assert.Equal("False|True", String.Join("|", BoardFileQuery("SELECT Z124VDrive1, Z224VDrive1 FROM Ranges").Rows(0).ItemArray.Select(Function(v) CBool(v))))
    End Sub

End Class
