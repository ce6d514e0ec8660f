''' <summary>
''' Runs PelveTro.exe as 013 and the README start it, on a legacy system of dBase files that the
''' test writes, and checks the intermediate board file it leaves, the registry result and the
''' exit code; then the whole chain on through 016 into a board file that 024 opens.
''' </summary>
<Collection("PelveTro")>
Public Class ConversionTests
    Implements IDisposable

    ''' <summary>
    ''' A fresh root per test object; the constructor writes the legacy dBase system under it and
    ''' Dispose removes it all.
    ''' </summary>
    Private ReadOnly m_sRoot As String = Path.Combine(Path.GetTempPath(), "pelvetro_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly m_sSystem As String

    Public Sub New()
        m_sSystem = LegacySystem.Create(m_sRoot)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(m_sRoot, True)
    End Sub

    ''' <summary>Starts the converter with the quoted, comma-separated arguments; returns its exit code.</summary>
    Private Function RunConverter(ByVal ParamArray aArguments As String()) As Integer
        Dim sExe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PelveTro.exe")
        ' Wraps each value in double quotes and joins them with commas: {"a", "b"} gives "a","b".
        Dim sArguments As String = """" & String.Join(""",""", aArguments) & """"
        ' The program path is quoted so spaces in the base directory stay in one argument, and the
        ' joined values follow it in single quotes.
        Dim psi As New ProcessStartInfo("mono", """" & sExe & """ '" & sArguments & "'")
        psi.UseShellExecute = False
        Using p As Process = Process.Start(psi)
            ' The test waits up to 90 seconds; on a timeout the assert fails before ExitCode is
            ' read.
            Assert.True(p.WaitForExit(90000), "PelveTro did not finish")
            Return p.ExitCode
        End Using
    End Function

    ''' <summary>
    ''' Returns Nothing when the key is absent; otherwise the path the converter recorded.
    ''' </summary>
    Private Shared Function ConversionDBName() As String
        Using key As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Dorrovel\Workstation 4.3\ConversionDBName")
            If key Is Nothing Then Return Nothing
            Return CStr(key.GetValue("ConversionDBName"))
        End Using
    End Function

    ''' <summary>
    ''' Shared and Friend so the convert-all tests can query their files with it as well; it returns
    ''' every row as an array of field values, and an empty result gives an empty list.
    ''' </summary>
    Friend Shared Function Query(ByVal sFile As String, ByVal sSql As String) As List(Of Object())
        Dim lst As New List(Of Object())
        Dim cnn As New ADODB.Connection
        cnn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sFile)
        Dim rs As ADODB.Recordset = cnn.Execute(sSql)
        Do While Not rs.EOF
            ' An upper bound of Count - 1 makes the array hold exactly one slot per field.
            Dim aRow(rs.Fields.Count - 1) As Object
            For i As Integer = 0 To aRow.Length - 1
                aRow(i) = rs.Fields(i).Value
            Next
            lst.Add(aRow)
            rs.MoveNext()
        Loop
        rs.Close()
        cnn.Close()
        Return lst
    End Function

    <Fact>
    Public Sub CommandLineConversion_WritesBoardFile_RegistryAndExitCode()
        Dim sMdb As String = Path.Combine(m_sRoot, "PSU-A.MDB")
        Dim iExit As Integer = RunConverter(m_sSystem, "SYS1", "PSU", "A", sMdb, "Y", Path.Combine(m_sRoot, "convert.log"))

        ' Success gives exit code 1, while the failure cases below exit with 0.
        Assert.Equal(1, iExit)
        Assert.Equal(sMdb, ConversionDBName())
        Dim board As Object() = Query(sMdb, "SELECT Name, Revision, Unit, Instructions FROM Board").Single()
        Assert.Equal(New Object() {"PSU", "A", "Power", "Board notes"}, board)
        Assert.Equal("Manual", Query(sMdb, "SELECT Caption FROM Button WHERE ButtonLevel = 'Board'").Single()(0))
        Assert.Equal(New Object() {"Top Side", "Top"}, Query(sMdb, "SELECT Name, Slot FROM Sequence").Single())
        Assert.Equal({"U1", "R1"}, Query(sMdb, "SELECT Name FROM Component ORDER BY OrderNumber").Select(Function(r) r(0)).ToArray())
        ' Pin 1 of U1 is shorted to pin 2, and each pin's range 0 is 10 V, 100 ohm, 60 Hz.
        Assert.Equal(New Object() {"VCC", "2"}, Query(sMdb, "SELECT p.NetName, p.Shorts FROM Pin p, Component c WHERE p.CompNetId = c.CompNetId AND c.Name = 'U1' AND p.PinNumber = 1").Single())
        Assert.Equal(4, Query(sMdb, "SELECT RangeId FROM Range WHERE Voltage = '10' AND Resistance = '100' AND Frequency = '60'").Count)
        ' Each short is listed both ways, as pin/pin pairs joined by a comma and a space.
        Assert.Equal("1/2, 2/1", Query(sMdb, "SELECT s.Shorts FROM Scan s, Component c WHERE s.CompNetId = c.CompNetId AND c.Name = 'U1'").Single()(0))
        ' Each component's first pin has a learned signature of 101 points per axis.
        Dim signatures As List(Of Object()) = Query(sMdb, "SELECT Horizontal, HWUsed FROM Signature")
        Assert.Equal(2, signatures.Count)
        Assert.Equal(101, CType(signatures(0)(0), Byte()).Length)
    End Sub

    ''' <summary>
    ''' 013's DoAppStart: the program, a space and the quoted, comma-separated values through Shell,
    ''' which under Mono hands them on without their quotes; the run is still automated.
    ''' </summary>
    <Fact>
    Public Sub ShellConversion_AsTheWorkstationStartsIt_WritesBoardFile()
        Dim sMdb As String = Path.Combine(m_sRoot, "PSU-A.MDB")
        Dim sExe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PelveTro.exe")
        ' Shell waits up to 90 seconds and no exit code is checked; the registry value and the
        ' board row show that the run finished.
        Shell(sExe & " """ & String.Join(""",""", {m_sSystem, "SYS1", "PSU", "A", sMdb, "Y", Path.Combine(m_sRoot, "convert.log")}) & """", AppWinStyle.NormalFocus, True, 90000)

        Assert.Equal(sMdb, ConversionDBName())
        Assert.Equal("PSU", Query(sMdb, "SELECT Name FROM Board").Single()(0))
    End Sub

    <Fact>
    Public Sub CommandLineConversion_UnknownSystem_ExitsZeroWithoutFile()
        Dim sMdb As String = Path.Combine(m_sRoot, "NONE.MDB")
        Dim sLog As String = Path.Combine(m_sRoot, "convert.log")
        ' An unknown system name must end the run without writing the MDB, with the reason in the
        ' log.
        Dim iExit As Integer = RunConverter(m_sSystem, "NOSUCH", "PSU", "A", sMdb, "Y", sLog)

        Assert.Equal(0, iExit)
        Assert.False(File.Exists(sMdb))
        Assert.Contains("System: NOSUCH not Found", File.ReadAllText(sLog))
    End Sub

    <Fact>
    Public Sub WholeChain_DBaseToBoardFileThat024Opens()
        Dim sMdb As String = Path.Combine(m_sRoot, "PSU-A.MDB")
        Dim sBoardFile As String = Path.Combine(m_sRoot, "PSU-A.hwdb")
        Assert.Equal(1, RunConverter(m_sSystem, "SYS1", "PSU", "A", sMdb, "Y", Path.Combine(m_sRoot, "convert.log")))

        Dim converter As New HWVDBConvert.HWVDBConvert
        Dim eResult As HWVDBConvert.HWVDBConvert.enumErrorCode = converter.ProcessMDBTree(sMdb, sBoardFile)
        ' The converter's database is closed before its result is asserted, so the file is
        ' released even if the conversion fails.
        converter.CloseDatabase()
        Assert.Equal(HWVDBConvert.HWVDBConvert.enumErrorCode.Convert_Success, eResult)

        Dim database As New HWVDBDatabase.HWDatabase
        ' The output must open as a board file through HWDatabase; the queries below check board,
        ' sequence, component order and U1's net names.
        Assert.Equal(HWVDBDatabase.HWDatabase.enumErrorCode.ecSuccess, database.Open(sBoardFile))
        Dim dt As New DataTable
        database.ExecuteQuery("SELECT Name, Revision FROM Boards", dt)
        Assert.Equal(New Object() {"PSU", "A"}, dt.Rows.Cast(Of DataRow).Single().ItemArray)
        ' A new DataTable for each query keeps one query's columns from mixing with the next's.
        dt = New DataTable
        database.ExecuteQuery("SELECT Name FROM Sequences", dt)
        Assert.Equal("Top Side", dt.Rows.Cast(Of DataRow).Single()(0))
        dt = New DataTable
        database.ExecuteQuery("SELECT c.Name FROM Components c ORDER BY c.OrderNumber", dt)
        Assert.Equal({"U1", "R1"}, dt.Rows.Cast(Of DataRow).Select(Function(r) r(0)).ToArray())
        dt = New DataTable
        database.ExecuteQuery("SELECT p.NetName FROM Pins p, Components c WHERE p.CompNetId = c.CompNetId AND c.Name = 'U1' ORDER BY p.PinNumber", dt)
        Assert.Equal({"VCC", "GND"}, dt.Rows.Cast(Of DataRow).Select(Function(r) r(0)).ToArray())
        database.Dispose()
    End Sub

    ''' <summary>A pin state of 135 bytes whose last byte, 134, is 12 (a form feed): the pin is still converted.</summary>
    <Fact>
    Public Sub CommandLineConversion_PinStateEndingInWhitespace_ConvertsThePin()
        ' Take gives at most 135 bytes, so PinState must return at least 135 for index 134 to
        ' exist.
        Dim abState As Byte() = LegacySystem.PinState("1", "VCC").Take(135).ToArray()
        abState(134) = 12
        ' HPIN.DBF is rewritten with a single record for C1 pin 1 that carries the altered state
        ' as a memo.
        LegacySystem.WriteDbf(Path.Combine(m_sRoot, "BRD1", "SECT1", "HPIN.DBF"), {New LegacySystem.DbfField("COMPID", "C"c, 10), New LegacySystem.DbfField("PIN", "N"c, 3), New LegacySystem.DbfField("PINST", "M"c, 10)},
                              {New Dictionary(Of String, Object) From {{"COMPID", "C1"}, {"PIN", 1}, {"PINST", abState}}})
        Dim sMdb As String = Path.Combine(m_sRoot, "PSU-A.MDB")

        Assert.Equal(1, RunConverter(m_sSystem, "SYS1", "PSU", "A", sMdb, "Y", Path.Combine(m_sRoot, "convert.log")))
        Assert.Equal("VCC", Query(sMdb, "SELECT NetName FROM Pin").Single()(0))
    End Sub

    ''' <summary>An output folder that does not exist: the board file can't be made, so the run is not reported complete.</summary>
    <Fact>
    Public Sub CommandLineConversion_OutputFolderMissing_IsNotReportedComplete()
        ' The NoFolder directory is never created, so the MDB path cannot be written.
        Dim sMdb As String = Path.Combine(m_sRoot, "NoFolder", "PSU-A.MDB")
        Dim sLog As String = Path.Combine(m_sRoot, "convert.log")

        ' A missing output folder also exits with 0, with the log saying the run was canceled.
        Assert.Equal(0, RunConverter(m_sSystem, "SYS1", "PSU", "A", sMdb, "Y", sLog))
        Assert.Contains("Conversion Canceled!!!", File.ReadAllText(sLog))
    End Sub

End Class
