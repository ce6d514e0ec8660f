''' <summary>
''' Exercises HWDatabase against a fresh board file per test: the constructor creates and opens a
''' GUID-named temp file, and Dispose closes the database before deleting the file. Every call
''' returns an enumErrorCode, which Ok turns into an assertion whose message is ErrorMessage for
''' that code. AddBoard and AddChild build positional row arrays sized to the table's column count,
''' leaving index 0 (the key) empty, and AddRecord hands back the new key. The tests cover schema
''' layout, record round trips, generated SQL, cascading deletes, index rebuilds, parameterised
''' queries, schema upgrade, and pack and repair on a closed file.
''' </summary>
Public Class HWDatabaseTests
    Implements IDisposable

    Private ReadOnly m_sFile As String = Path.Combine(Path.GetTempPath(), "hwdbtest_" & Guid.NewGuid().ToString("N") & ".hwdb")
    ''' <summary>
    ''' One instance serves the whole test; PackAndRepair_KeepTheData closes it and reopens it on
    ''' the same file.
    ''' </summary>
    Private ReadOnly m_Database As New HWDatabase()

    Public Sub New()
        Ok(m_Database.Create(m_sFile))
        Ok(m_Database.Open(m_sFile))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Database.Dispose()
        File.Delete(m_sFile)
    End Sub

    Private Sub Ok(ByVal eCode As HWDatabase.enumErrorCode)
        Assert.True(eCode = HWDatabase.enumErrorCode.ecSuccess, m_Database.ErrorMessage(eCode))
    End Sub

    Private Function AddBoard(ByVal sName As String) As Integer
        ' Boards has 24 columns, so the indexes run 0 to 23. Going by the name list checked below,
        ' 1 is Name, 2 Revision, 7 UnitOfMeasure, 11 ShowInstructions and 15 XYAccuracy.
        Dim oaBoard(23) As Object
        oaBoard(1) = sName
        oaBoard(2) = "A"
        oaBoard(7) = "MILS"
        oaBoard(11) = True
        oaBoard(15) = 0.5
        Dim iId As Integer
        Ok(m_Database.AddRecord("Boards", "BoardId", oaBoard, iId))
        Return iId
    End Function

    Private Function AddChild(ByVal sTable As String, ByVal iColumns As Integer, ByVal iParentId As Integer, ByVal sName As String) As Integer
        ' iColumns must equal the table's column count, for example 29 for Sequences. Index 1
        ' holds the parent id and index 2 a text value.
        Dim oaRow(iColumns - 1) As Object
        oaRow(1) = iParentId
        oaRow(2) = sName
        Dim iId As Integer
        Ok(m_Database.AddRecord(sTable, "", oaRow, iId))
        Return iId
    End Function

    Private Function Count(ByVal sTable As String) As Long
        Dim lCount As Long
        Ok(m_Database.GetRecordCount(sTable, lCount))
        Return lCount
    End Function

    <Fact>
    Public Sub Create_MakesEveryTableWithItsColumnsInOrder()
        ' There are 34 tables here, matching the 34 rows with typeid 1 that the schema query at
        ' the end must return.
        Dim expected As New Dictionary(Of String, Integer) From {
            {"Boards", 24}, {"Sequences", 29}, {"Components", 37}, {"Pins", 41}, {"Ranges", 50},
            {"SequencePictures", 28}, {"ComponentPictures", 27}, {"PinPictures", 27}, {"BoardButtons", 17},
            {"SequenceButtons", 17}, {"ComponentButtons", 17}, {"SequenceStimuli", 8}, {"BoardScans", 13},
            {"BoardScanArchives", 13}, {"SequenceScans", 16}, {"SequenceScanArchives", 16},
            {"ComponentScanArchives", 22}, {"ComponentScans", 22}, {"BoardCCFiles", 7},
            {"SequenceFiles", 9}, {"SequenceScanLists", 10}, {"SequenceStimulusFiles", 9},
            {"BoardInstructions", 7}, {"SequenceInstructions", 7}, {"ComponentInstructions", 7},
            {"PinInstructions", 7}, {"SequenceStimulusInstructions", 7}, {"SequenceAlignments", 20},
            {"SequenceExternals", 25}, {"ComponentExternals", 25}, {"PinExternals", 25}, {"Signatures", 42},
            {"RangeExternals", 27}, {"SignatureArchives", 42}}
        For Each kv In expected
            Dim iCount As Integer
            Ok(m_Database.GetColumnCount(kv.Key, iCount))
            Assert.True(kv.Value = iCount, kv.Key & " has " & iCount & " columns")
        Next
        Dim saNames() As String = Nothing
        Ok(m_Database.GetColumnNames("Boards", saNames))
        Assert.Equal({"BoardId", "Name", "Revision", "Unit", "TopName", "BottomName", "GoldDisk", "UnitOfMeasure",
                      "Manufacturer", "DataSource", "BoardSystem", "ShowInstructions", "Z1Enable", "Z2Enable",
                      "XYCorrectionSteps", "XYAccuracy", "XYStepsPerSecond", "ZCorrectionSteps", "ZAccuracy",
                      "ZStepsPerSecond", "ExtraBit", "ExtraFloat", "ExtraInteger", "ExtraString"}, saNames)
        Dim sName As String = ""
        ' Index 40 is the last of the 41 columns in Pins.
        Ok(m_Database.GetColumnName("Pins", 40, sName))
        Assert.Equal("ShortsLong", sName)
        Dim iIndex As Integer
        Ok(m_Database.GetColumnIndex("Sequences", "BoardId", iIndex))
        Assert.Equal(1, iIndex)
        Dim dtTables As New DataTable
        Ok(m_Database.ExecuteQuery("SELECT name FROM [DATABASE SCHEMA] WHERE typeid = 1", dtTables))
        Assert.Equal(34, dtTables.Rows.Count)
    End Sub

    <Fact>
    Public Sub Records_AddReadUpdateDelete_RoundTrip()
        Dim iId As Integer = AddBoard("Main board")
        Dim iKey As Integer
        ' The key of the latest AddRecord is reported again here. The second board's key being one
        ' more shows that keys are consecutive in a new file.
        Ok(m_Database.GetLastInsertedKey(iKey))
        Assert.Equal(iId, iKey)
        Dim iSecond As Integer = AddBoard("Second")
        Assert.Equal(iId + 1, iSecond)

        ' ReadRecord fills a caller-sized array with the 24 columns in schema order.
        Dim oaRow(23) As Object
        Ok(m_Database.ReadRecord("SELECT * FROM Boards WHERE BoardId = " & iId, oaRow))
        Assert.Equal("Main board", oaRow(1))
        Assert.Equal("MILS", oaRow(7))
        Assert.Equal(True, oaRow(11))
        Assert.Equal(0.5, oaRow(15))

        oaRow(1) = "Renamed"
        oaRow(7) = "MM"
        Dim iRows As Integer
        ' The key value is passed as text together with its column name, and iRows reports how
        ' many rows changed.
        Ok(m_Database.UpdateRecord("Boards", oaRow, iId.ToString(), "BoardId", iRows))
        Assert.Equal(1, iRows)
        Dim dt As New DataTable
        Ok(m_Database.ExecuteQuery("SELECT * FROM Boards WHERE BoardId = " & iId, dt))
        Assert.Equal("Renamed", dt.Rows(0)("Name"))
        Assert.Equal("MM", dt.Rows(0)("UnitOfMeasure"))
        Assert.Equal(iId, dt.Rows(0)("BoardId"))
        ' The file compares text without case, as VistaDB made it.
        dt = New DataTable
        Ok(m_Database.ExecuteQuery("SELECT BoardId FROM Boards WHERE Name = 'RENAMED'", dt))
        Assert.Equal(1, dt.Rows.Count)

        Ok(m_Database.DeleteRecord("Boards", iId.ToString(), "BoardId", iRows))
        Assert.Equal(1, iRows)
        Assert.Equal(1L, Count("Boards"))
        ' Deleting the same key a second time returns ecVDB4NoRowsAffected, not success.
        Assert.Equal(HWDatabase.enumErrorCode.ecVDB4NoRowsAffected, m_Database.DeleteRecord("Boards", iId.ToString(), "BoardId", iRows))
    End Sub

    <Fact>
    Public Sub InsertQuery_FromALaterColumn_GivesOnePlaceholderPerColumn()
        Dim sSQL As String = ""
        Ok(m_Database.InsertQuery("Boards", 2, 3, sSQL))
        ' Columns 2 to 3 are Revision and Unit. Placeholders are numbered from @Data1 whatever the
        ' start column, and the statement also returns the new identity.
        Assert.Equal("INSERT INTO [Boards](Revision,Unit) VALUES (@Data1,@Data2); SELECT @@IDENTITY", sSQL)
    End Sub

    <Fact>
    Public Sub DeleteBoard_CascadesToEveryChildTable()
        Dim iBoard As Integer = AddBoard("Cascade")
        Dim iOther As Integer = AddBoard("Kept")
        ' This builds a chain of board, sequence, component, pin and range, plus an alignment on
        ' the sequence. The second board also gets a sequence, which serves as the control.
        Dim iSeq As Integer = AddChild("Sequences", 29, iBoard, "Top")
        Dim iComp As Integer = AddChild("Components", 37, iSeq, "U1")
        Dim iPin As Integer = AddChild("Pins", 41, iComp, "NET1")
        AddChild("Ranges", 50, iPin, "1")
        AddChild("SequenceAlignments", 20, iSeq, "Align 1")
        AddChild("Sequences", 29, iOther, "Other")

        Dim iRows As Integer
        Ok(m_Database.DeleteRecord("Boards", iBoard.ToString(), "BoardId", iRows))
        ' Only the sequence of the other board survives the cascade.
        Assert.Equal(1L, Count("Sequences"))
        Assert.Equal(0L, Count("Components"))
        Assert.Equal(0L, Count("Pins"))
        Assert.Equal(0L, Count("Ranges"))
        Assert.Equal(0L, Count("SequenceAlignments"))
    End Sub

    <Fact>
    Public Sub DropIndexOnTable_AsTheWorkstationRebuildsItsIndex()
        Dim dt As New DataTable
        Dim iRows As Integer
        Ok(m_Database.ExecuteQuery("SELECT name FROM [DATABASE SCHEMA] WHERE typeid = 2 AND name = 'STSSTRIndex'", dt))
        Assert.Equal(1, dt.Rows.Count)
        ' Dropping and recreating the index under the same name must both succeed.
        Ok(m_Database.ExecuteNonQuery("DROP INDEX STSSTRIndex ON Signatures;", iRows, True))
        Ok(m_Database.ExecuteNonQuery("CREATE INDEX STSSTRIndex ON Signatures (ScanId ASC, RangeId ASC);", iRows, True))
    End Sub

    <Fact>
    Public Sub ExecuteQuery_WithDataParameters_LeavesTheSharedAdapterWorking()
        Dim iBoard As Integer = AddBoard("Params")
        AddChild("Sequences", 29, iBoard, "Top")
        AddChild("Sequences", 29, iBoard, "Bottom")
        Dim dt As New DataTable
        ' The values bind in order to @Data1 and @Data2.
        Ok(m_Database.ExecuteQuery("SELECT Name FROM Sequences WHERE BoardId = @Data1 AND Name = @Data2", dt, New Object() {iBoard, "Bottom"}))
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal("Bottom", dt.Rows(0)(0))
        ' The next query runs on the same adapter.
        dt = New DataTable
        Ok(m_Database.ExecuteQuery("SELECT * FROM Sequences ORDER BY SeqId", dt))
        Assert.Equal(2, dt.Rows.Count)
        dt = New DataTable
        ' A single value is bound under an explicit parameter name rather than @DataN. A new file
        ' has no scans, so no rows come back.
        Ok(m_Database.ExecuteQuery("SELECT * FROM BoardScans WHERE ScanDateTime < @Date", dt, DateTime.Now, "@Date"))
        Assert.Equal(0, dt.Rows.Count)
        dt = New DataTable
        ' No parameters are passed here, so a @Date left on the adapter from the previous call
        ' would break this query. LEN(RTRIM) picks Bottom (6 characters) over Top (3).
        Ok(m_Database.ExecuteQuery("SELECT TOP 1 Name FROM Sequences WHERE LEN(RTRIM(Name)) = (SELECT MAX(LEN(RTRIM(Name))) FROM Sequences)", dt))
        Assert.Equal("Bottom", dt.Rows(0)(0))
    End Sub

    <Fact>
    Public Sub UpdateDatabase_UpgradesAnOlderFile()
        Dim iRows As Integer
        ' An older file: ComponentScanArchives without Shorts, and no ShortsLong columns.
        For Each sSQL In {"ALTER TABLE ComponentScanArchives DROP COLUMN ShortsLong", "ALTER TABLE ComponentScanArchives DROP COLUMN Shorts",
                          "ALTER TABLE ComponentScans DROP COLUMN ShortsLong", "ALTER TABLE Pins DROP COLUMN ShortsLong"}
            Ok(m_Database.ExecuteNonQuery(sSQL, iRows, True))
        Next
        Dim iBoard As Integer = AddBoard("Old")
        Dim iSeq As Integer = AddChild("Sequences", 29, iBoard, "Top")
        Dim iComp As Integer = AddChild("Components", 37, iSeq, "U1")
        ' Pins now has 40 columns (indexes 0 to 39). The text at index 21 must end up in
        ' ShortsLong after the upgrade.
        Dim oaPin(39) As Object
        oaPin(1) = iComp
        oaPin(21) = "U2-3"
        Dim iPin As Integer
        Ok(m_Database.AddRecord("Pins", "", oaPin, iPin))
        ' ComponentScanArchives now has 20 columns. After the upgrade puts Shorts back at 16 and
        ' ShortsLong at 21, the values at 14 and 19 must be read back as CompStatus and
        ' ExtraString.
        Dim oaArchive(19) As Object
        oaArchive(1) = iComp
        oaArchive(14) = "Failed"
        oaArchive(19) = "extra"
        Dim iArchive As Integer
        Ok(m_Database.AddRecord("ComponentScanArchives", "", oaArchive, iArchive))

        Ok(m_Database.UpdateDatabase(True))

        Dim sName As String = ""
        m_Database.GetColumnName("ComponentScanArchives", 16, sName)
        Assert.Equal("Shorts", sName)
        m_Database.GetColumnName("ComponentScanArchives", 21, sName)
        Assert.Equal("ShortsLong", sName)
        Dim dt As New DataTable
        Ok(m_Database.ExecuteQuery("SELECT ShortsLong FROM Pins WHERE PinId = " & iPin, dt))
        Assert.Equal("U2-3", dt.Rows(0)(0))
        dt = New DataTable
        Ok(m_Database.ExecuteQuery("SELECT * FROM ComponentScanArchives WHERE ExtraString = 'extra'", dt))
        Assert.True(dt.Rows.Count >= 1)
        Assert.Equal("Failed", dt.Rows(0)("CompStatus"))
    End Sub

    <Fact>
    Public Sub PackAndRepair_KeepTheData()
        AddBoard("Packed")
        ' Pack and Repair take a path and run while the database is closed; reopening it shows
        ' that the board row survived.
        m_Database.Dispose()
        Ok(m_Database.PackDatabase(m_sFile))
        Ok(m_Database.RepairDatabase(m_sFile))
        Ok(m_Database.Open(m_sFile))
        Assert.Equal(1L, Count("Boards"))
        ' PackDatabase without a path is also called on the reopened database and must succeed.
        Ok(m_Database.PackDatabase())
        ' Opening a path that does not exist reports ecException.
        Assert.Equal(HWDatabase.enumErrorCode.ecException, m_Database.Open(m_sFile & ".missing"))
    End Sub

End Class
