' The [NEW] import jobs, run the way Main joins them: a board file made by 024, the module's EvreniaFile
' and 020's WorkstationDB, then frmMain's own handlers on a small CAD XML made for the test.
Public Class LanmeRoTests
    Implements IDisposable

    Private Const AllFlags As BindingFlags = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic
    ''' <summary>
    ''' Each test object gets its own folder under the temp path, so the board file, the logs and
    ''' the copied XML of one test never meet another's; Dispose deletes it with everything in it.
    ''' </summary>
    Private ReadOnly m_sDir As String = Path.Combine(Path.GetTempPath(), "lanmero_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly m_sBoard As String
    ''' <summary>
    ''' The LanmeRo assembly is loaded by name and reached only through reflection and late binding,
    ''' so it must resolve from the test's own directory.
    ''' </summary>
    Private ReadOnly m_Assembly As Assembly = Assembly.Load("LanmeRo")
    ''' <summary>
    ''' The shared fields of modGlobal carry what every frmMain handler reads: the reader codes, the
    ''' EvreniaFile and the WorkstationDB.
    ''' </summary>
    Private ReadOnly m_tModule As Type = m_Assembly.GetType("LanmeRo.modGlobal")
    ''' <summary>
    ''' Held as Object, so members such as ExportBoardPath or BottomNets are bound late and only
    ''' checked at run time.
    ''' </summary>
    Private ReadOnly m_Evrenia As Object
    Private ReadOnly m_Form As Object

    ''' <summary>
    ''' Builds a one-board file, closes it, then sets the module's globals in Main's order before
    ''' the form exists, and ends by running frmMain_Load against that state.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(m_sDir)
        m_sBoard = Path.Combine(m_sDir, "board.hwdb")
        Dim db As New HWDatabase()
        ' Create and then Open must both report ecSuccess; any other code fails the test here,
        ' before any global is set.
        Assert.Equal(HWDatabase.enumErrorCode.ecSuccess, db.Create(m_sBoard))
        Assert.Equal(HWDatabase.enumErrorCode.ecSuccess, db.Open(m_sBoard))
        ' An upper bound of 23 gives a 24-slot row; only slots 1 and 7 are filled and the rest
        ' stay Nothing when AddRecord stores it.
        Dim oaBoard(23) As Object
        oaBoard(1) = "Board"
        oaBoard(7) = "MILS"
        Dim iId As Integer
        Assert.Equal(HWDatabase.enumErrorCode.ecSuccess, db.AddRecord("Boards", "BoardId", oaBoard, iId))
        ' This handle is released here; the file is opened again below through WorkstationDB,
        ' whose inner HWDatabase is the one Database() later queries.
        db.Dispose()

        ' As Main: the codes, the EvreniaFile with its paths, the board file opened.
        m_tModule.GetField("sCADReaderCodes").SetValue(Nothing, "[NEW]")
        ' The True argument lets Activator use a non-public constructor.
        m_Evrenia = Activator.CreateInstance(m_Assembly.GetType("LanmeRo.EvreniaFile"), True)
        m_Evrenia.ExportBoardPath = m_sBoard
        m_Evrenia.ExportBoardCurrentPath = m_sDir
        m_Evrenia.ExportCADPath = m_sDir
        ' The test keeps the same object it publishes, so whatever the handlers put into it (nets,
        ' component lists) can be read back through m_Evrenia.
        m_tModule.GetField("EvreniaFileClass").SetValue(Nothing, m_Evrenia)
        Dim wdb As New HatImport.WorkstationDB()
        m_tModule.GetField("m_WorkstationDB").SetValue(Nothing, wdb)
        ' The database is opened before frmMain is created, so frmMain_Load already finds it open.
        Assert.True(wdb.OpenDatabase(m_sBoard))
        m_Form = Activator.CreateInstance(m_Assembly.GetType("LanmeRo.frmMain"), True)
        ' Handlers are called directly with the form as sender and EventArgs.Empty, so the test
        ' needs no message loop.
        Handler("frmMain_Load")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The form is released first, then the shared database, and only then is the folder with
        ' the board file and logs removed.
        DirectCast(m_Form, Form).Dispose()
        Database().Dispose()
        Directory.Delete(m_sDir, True)
    End Sub

    ''' <summary>
    ''' Reads the private m_Database field of the WorkstationDB held in modGlobal, so the assertions
    ''' query through the same database object the handlers wrote to.
    ''' </summary>
    Private Function Database() As HWDatabase
        Dim wdb As Object = m_tModule.GetField("m_WorkstationDB").GetValue(Nothing)
        Return DirectCast(wdb.GetType().GetField("m_Database", AllFlags).GetValue(wdb), HWDatabase)
    End Function

    Private Sub Handler(ByVal sName As String)
        ' GetMethod returns Nothing for an unknown name, so a misspelt handler shows up as an
        ' exception from Invoke and fails the test.
        m_Form.GetType().GetMethod(sName, AllFlags).Invoke(m_Form, New Object() {m_Form, EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Controls are read through properties of the given name; when oForm is Nothing, frmMain is
    ''' used.
    ''' </summary>
    Private Function Ctl(ByVal sName As String, Optional ByVal oForm As Object = Nothing) As Object
        oForm = If(oForm, m_Form)
        Return oForm.GetType().GetProperty(sName, AllFlags).GetValue(oForm)
    End Function

    ''' <summary>
    ''' Works like Handler, but on any form, which lets the wizard and frmSelect be driven the same
    ''' way.
    ''' </summary>
    Private Sub Click(ByVal oForm As Object, ByVal sName As String)
        oForm.GetType().GetMethod(sName, AllFlags).Invoke(oForm, New Object() {oForm, EventArgs.Empty})
    End Sub

    Private Function Rows(ByVal sSQL As String) As DataTable
        Dim dt As New DataTable
        ' Each query gets a new DataTable, so columns from one query never mix with another's, and
        ' a failed query fails the test at once.
        Assert.Equal(HWDatabase.enumErrorCode.ecSuccess, Database().ExecuteQuery(sSQL, dt))
        Return dt
    End Function

    Private Function Results() As String()
        ' Turns each lbResults item into its text, so the checks compare plain strings.
        Return DirectCast(Ctl("lbResults"), ListBox).Items.Cast(Of Object).Select(Function(o) o.ToString()).ToArray()
    End Function

    Private Sub PreProcess()
        ' What Browse leaves behind: the XML and the F2B file chosen.
        m_Evrenia.FilePath = Path.Combine(AppContext.BaseDirectory, "board.xml")
        m_Evrenia.CCFile = Path.Combine(AppContext.BaseDirectory, "board.f2b")
        ' The text box is given the same path as FilePath before the pre-process handler runs.
        Ctl("txtXMLFile").Text = m_Evrenia.FilePath
        Handler("btnPreProcess_Click")
    End Sub

    <Fact>
    Public Sub PreProcess_ListsTheBoardAndItsNets()
        PreProcess()
        Dim saResults() As String = Results()
        Assert.Contains("PreScan Complete!", saResults)
        Assert.Contains("COMPONENT RECORDS: 3", saResults)
        Assert.Contains("PIN RECORDS: 8", saResults)
        ' Four entries, the same four net names the nets test finds as components.
        Assert.Equal(4, DirectCast(Ctl("cbCommonNet"), ComboBox).Items.Count)
        Assert.True(Ctl("btnProcess").Enabled)
    End Sub

    <Fact>
    Public Sub Process_Components_StoresFilesSequencesComponentsPinsRangesAndLogs()
        PreProcess()
        ' With both component sequences checked, one run must leave two Sequences rows, one per
        ' side, and write a separate log file for each side.
        Ctl("chkComponentTopSequence").Checked = True
        Ctl("chkComponentBottomSequence").Checked = True
        Handler("btnProcess_Click")

        ' Only lower bounds are checked for files, alignments and ranges; sequences, instructions,
        ' components and pins must match exactly.
        Assert.True(Rows("SELECT * FROM BoardCCFiles").Rows.Count >= 1)
        Dim dtSeq As DataTable = Rows("SELECT Name, Side FROM Sequences ORDER BY SeqId")
        Assert.Equal(2, dtSeq.Rows.Count)
        Assert.Equal(2, Rows("SELECT * FROM SequenceInstructions").Rows.Count)
        Assert.True(Rows("SELECT * FROM SequenceAlignments").Rows.Count >= 2)
        Assert.Equal(3, Rows("SELECT * FROM Components").Rows.Count)
        Assert.Equal(8, Rows("SELECT * FROM Pins").Rows.Count)
        Assert.True(Rows("SELECT * FROM Ranges").Rows.Count >= 8)
        ' The logs are looked for in m_sDir, the folder given as both the board and the CAD export
        ' path.
        Assert.True(File.Exists(Path.Combine(m_sDir, "EvreniaTopLog.txt")))
        Assert.True(File.Exists(Path.Combine(m_sDir, "EvreniaBottomLog.txt")))
    End Sub

    <Fact>
    Public Sub Wizard_OtherCodes_NextThroughTheStepsThenProcess()
        ' As Main does for a code other than [NEW]: both sides, then the wizard.
        m_tModule.GetField("sCADReaderCodes").SetValue(Nothing, "[XML]")
        ' Both sides are set on the EvreniaFile before the wizard loads, as the comment above says
        ' Main does.
        m_Evrenia.ExportBottomSide = True
        m_Evrenia.ExportTopSide = True
        Dim wiz As Object = Activator.CreateInstance(m_Assembly.GetType("LanmeRo.frmWizard"), True)
        Click(wiz, "frmWizard_Load")
        ' The first Next takes the XML path, and the text box is then reused for the F2B file on
        ' the next step.
        wiz.txt1.Text = Path.Combine(AppContext.BaseDirectory, "board.xml")
        Click(wiz, "cmdLeftMiddle_Click")
        wiz.txt1.Text = Path.Combine(AppContext.BaseDirectory, "board.f2b")
        Dim iSteps As Integer = 0
        ' Next is pressed until the middle button reads "&Process"; the limit of 20 presses ends
        ' the loop if that label never appears, so the asserts fail instead of hanging.
        Do While wiz.cmdMiddle.Text <> "&Process" And iSteps < 20
            Click(wiz, "cmdLeftMiddle_Click")
            iSteps += 1
        Loop
        Click(wiz, "cmdMiddle_Click")
        ' The wizard is disposed before the database is checked; its rows stay in the shared board
        ' file.
        DirectCast(wiz, Form).Dispose()

        Assert.True(Rows("SELECT * FROM BoardCCFiles").Rows.Count >= 1)
        Assert.Equal(2, Rows("SELECT * FROM Sequences").Rows.Count)
        Assert.Equal(3, Rows("SELECT * FROM Components").Rows.Count)
        Assert.Equal(8, Rows("SELECT * FROM Pins").Rows.Count)
    End Sub

    <Fact>
    Public Sub Wizard_BackAfterProcess_OffersProcessAgain()
        ' After a run, Back to the slot step and Next again: the changed options need a new run.
        m_tModule.GetField("sCADReaderCodes").SetValue(Nothing, "[XML]")
        m_Evrenia.ExportBottomSide = True
        m_Evrenia.ExportTopSide = True
        Dim wiz As Object = Activator.CreateInstance(m_Assembly.GetType("LanmeRo.frmWizard"), True)
        Click(wiz, "frmWizard_Load")
        wiz.txt1.Text = Path.Combine(AppContext.BaseDirectory, "board.xml")
        Click(wiz, "cmdLeftMiddle_Click")
        wiz.txt1.Text = Path.Combine(AppContext.BaseDirectory, "board.f2b")
        Dim iSteps As Integer = 0
        Do While wiz.cmdMiddle.Text <> "&Process" And iSteps < 20
            Click(wiz, "cmdLeftMiddle_Click")
            iSteps += 1
        Loop
        Click(wiz, "cmdMiddle_Click")
        ' After a run, the left-middle button must read "&Next >" again.
        Assert.Equal("&Next >", wiz.cmdLeftMiddle.Text)
        Click(wiz, "cmdLeft_Click")
        Click(wiz, "cmdLeftMiddle_Click")
        ' The label is read before the wizard is disposed and asserted afterwards, so the form is
        ' released even when the assert fails.
        Dim sMiddle As String = wiz.cmdMiddle.Text
        DirectCast(wiz, Form).Dispose()
        Assert.Equal("&Process", sMiddle)
    End Sub

    <Fact>
    Public Sub Wizard_ViewEditAndHelp_ShowTheFilesAndKeepTheXml()
        ' The wizard's own View/Edit and Help buttons; a timer reads each window as it is shown,
        ' closes it, and answers View/Edit's save question with Yes.
        Dim sXml As String = Path.Combine(m_sDir, "board.xml")
        File.Copy(Path.Combine(AppContext.BaseDirectory, "board.xml"), sXml)
        Dim wiz As Object = Activator.CreateInstance(m_Assembly.GetType("LanmeRo.frmWizard"), True)
        Click(wiz, "frmWizard_Load")
        wiz.txt1.Text = sXml
        Dim lstShown As New List(Of String)
        Dim lstSeen As New List(Of Form)
        Dim iTicks As Integer = 0
        ' A WinForms Timer ticks on the UI thread, and that only happens while a modal window or
        ' message box inside a Click pumps messages, so the handler runs while each click is still
        ' blocked.
        Dim answer As New Timer With {.Interval = 200}
        AddHandler answer.Tick, Sub()
                                    For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                        If f.GetType().Name = "MessageBoxForm" Then
                                            lstShown.Add(CStr(f.GetType().GetField("msgbox_text", AllFlags).GetValue(f)))
                                            ' OrderBy on "text is not Yes" sorts False before
                                            ' True, so Yes comes first and is clicked; with no
                                            ' Yes, the first button found is clicked.
                                            f.Controls.OfType(Of Button)().OrderBy(Function(b) b.Text.Replace("&", "") <> "Yes").First().PerformClick()
                                        ElseIf f.Visible AndAlso f.Name <> "frmWizard" AndAlso Not lstSeen.Contains(f) Then
                                            ' Read a tick after it shows; closed after that tick, so the
                                            ' save question is answered by the next.
                                            iTicks += 1
                                            ' A window is read only on the second tick that finds
                                            ' it, and BeginInvoke closes it after that tick
                                            ' returns; lstSeen stops it from being read twice
                                            ' while it closes.
                                            If iTicks > 1 Then
                                                iTicks = 0
                                                lstSeen.Add(f)
                                                lstShown.Add(DirectCast(Ctl("RichTextBox1", f), RichTextBox).Text)
                                                f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
                                            End If
                                        End If
                                    Next
                                End Sub
        answer.Start()
        ' View/Edit on the XML, Next, the F2B path, Next, and then the right-middle button: each
        ' window these open is recorded in lstShown as it appears.
        Click(wiz, "cmdMiddle_Click")
        Click(wiz, "cmdLeftMiddle_Click")
        wiz.txt1.Text = Path.Combine(AppContext.BaseDirectory, "board.f2b")
        Click(wiz, "cmdLeftMiddle_Click")
        Click(wiz, "cmdRightMiddle_Click")
        ' The timer is stopped before the results are read, so no later tick can close or answer
        ' anything.
        answer.Stop()
        Dim saResults() As String = DirectCast(wiz.lst1, ListBox).Items.Cast(Of Object).Select(Function(o) o.ToString()).ToArray()
        DirectCast(wiz, Form).Dispose()

        ' Exactly three entries, in order: the XML text, the save question and the help text; the
        ' joined list is the failure message.
        Assert.True(lstShown.Count = 3, String.Join(" | ", lstShown))
        Assert.Contains("<evrenia", lstShown(0))
        Assert.Equal("Do you want to save the changes to the Evrenia File?", lstShown(1))
        Assert.Contains("Pre-Scan", lstShown(2))
        Assert.Contains("PreScan Complete!", saResults)
        Assert.Contains("COMPONENT RECORDS: 3", saResults)
    End Sub

    <Fact>
    Public Sub Process_Nets_CreatesANetPerSignalWithItsPins()
        PreProcess()
        Ctl("chkNetBottomSequence").Checked = True
        Handler("btnProcess_Click")
        ' In net mode each signal is stored as a Components row named after the net, and the names
        ' are trimmed before they are compared.
        Dim dtNets As DataTable = Rows("SELECT Name FROM Components ORDER BY Name")
        Assert.Equal({"GND", "N1", "N2", "VCC"}, dtNets.Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString().Trim()).ToArray())
        Assert.Equal(6, Rows("SELECT * FROM Pins").Rows.Count)
    End Sub

    <Fact>
    Public Sub Process_Nets_ViasPinsTestpointsOrder_RecordsTheChosenOrder()
        PreProcess()
        ' Index 2 is the order the top log must record as "Vias->Pins->Testpoints".
        DirectCast(Ctl("cbOrder"), ComboBox).SelectedIndex = 2
        Ctl("chkNetTopSequence").Checked = True
        Handler("btnProcess_Click")
        Assert.Contains("Net Priority: Vias->Pins->Testpoints", File.ReadAllText(Path.Combine(m_sDir, "EvreniaTopLog.txt")))
    End Sub

    <Fact>
    Public Sub Process_Nets_TwoHeaded_TakesTheCommonNodeOnTheChosenRefDesPrefix()
        ' A two-headed prober pairs each bottom node with a GND node; the ref des order names C,
        ' so the U1 pins are paired with C1's GND pin.
        PreProcess()
        Ctl("chkTwoHeadedProber").Checked = True
        Ctl("cbCommonNet").SelectedItem = "GND"
        ' The prefix order names only C, so the common GND node is taken from C1 rather than from
        ' another part.
        m_Evrenia.RefDesPrefixOrder = New String() {"C"}
        Ctl("chkNetBottomSequence").Checked = True
        Handler("btnProcess_Click")
        Dim nC1Gnd As Object = Nothing
        ' The GND node C1-2 is found in BottomNets after the run; its coordinates are what the U1
        ' pins are checked against.
        For Each n As Object In m_Evrenia.BottomNets
            If n.PinName = "C1-2" Then nC1Gnd = n
        Next
        Assert.NotNull(nC1Gnd)
        Dim dtPins As DataTable = Rows("SELECT Name, Z1X, Z1Y, Z2X, Z2Y FROM Pins WHERE Name LIKE 'U1-%'")
        Assert.Equal(4, dtPins.Rows.Count)
        For Each r As DataRow In dtPins.Rows
            ' Each U1 pin must hold C1-2's location in either its Z1 pair or its Z2 pair; the
            ' doubles are compared for exact equality.
            Dim bTest As Boolean = CDbl(r("Z1X")) = nC1Gnd.XLocation AndAlso CDbl(r("Z1Y")) = nC1Gnd.YLocation
            Dim bCommon As Boolean = CDbl(r("Z2X")) = nC1Gnd.XLocation AndAlso CDbl(r("Z2Y")) = nC1Gnd.YLocation
            Assert.True(bTest Or bCommon, r("Name").ToString())
        Next
    End Sub

    <Fact>
    Public Sub Process_Nets_TopOnlyAfterBottomUnchecked_ProbesTheTopNets()
        ' Both net sequences checked, then bottom taken off again: the top-only export keeps Top
        ' as the preferred side, so top nets that also reach the bottom are still probed.
        PreProcess()
        Ctl("chkNetTopSequence").Checked = True
        Ctl("chkNetBottomSequence").Checked = True
        ' Bottom is checked and then unchecked, so the handler sees the toggle, not just a single
        ' top-only box.
        Ctl("chkNetBottomSequence").Checked = False
        Handler("btnProcess_Click")
        Dim dtNets As DataTable = Rows("SELECT Name, TopPin FROM Components ORDER BY Name")
        Assert.Equal({"N1", "VCC"}, dtNets.Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString().Trim()).ToArray())
        ' Both nets must be probed on top, with TopPin stored as "1".
        Assert.All(dtNets.Rows.Cast(Of DataRow), Sub(r) Assert.Equal("1", r("TopPin").ToString()))
    End Sub

    <Fact>
    Public Sub SelectList_ExcludesTheChosenComponentsFromTheProcess()
        PreProcess()
        ' frmSelect as btnSelectExcludeComponents fills it: pick R1 and C1, then take C1 off again.
        Dim frm As Object = Activator.CreateInstance(m_Assembly.GetType("LanmeRo.frmSelect"), True)
        Dim lbCAD As ListBox = Ctl("lbCADItems", frm)
        Dim lbSelect As ListBox = Ctl("lbSelectItems", frm)
        ' Sorting makes the picked items come out as C1 then R1, whatever order they were added
        ' in.
        lbSelect.Sorted = True
        For Each o In m_Evrenia.scComponents
            lbCAD.Items.Add(o.ToString())
        Next
        ' MultiExtended lets both SelectedItems.Add calls stay selected; in single-select mode the
        ' second would replace the first.
        lbCAD.SelectionMode = SelectionMode.MultiExtended
        lbCAD.SelectedItems.Add("R1")
        lbCAD.SelectedItems.Add("C1")
        Click(frm, "btnAddSelected_Click")
        Assert.Equal({"C1", "R1"}, lbSelect.Items.Cast(Of String).ToArray())
        lbSelect.SelectedItem = "C1"
        Click(frm, "btnDeleteSelected_Click")
        Assert.Equal({"R1"}, lbSelect.Items.Cast(Of String).ToArray())
        ' ExcludeComponents is given the list that is left (only R1) and False; the exclude box
        ' checked below makes the run skip R1, which leaves C1 and U1.
        m_Form.GetType().GetMethod("ExcludeComponents", AllFlags).Invoke(m_Form, New Object() {lbSelect, False})
        DirectCast(frm, Form).Dispose()

        Ctl("chkExcludeComponents").Checked = True
        Ctl("chkComponentTopSequence").Checked = True
        Ctl("chkComponentBottomSequence").Checked = True
        Handler("btnProcess_Click")
        Dim dtComp As DataTable = Rows("SELECT Name FROM Components ORDER BY Name")
        Assert.Equal({"C1", "U1"}, dtComp.Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString().Trim()).ToArray())
    End Sub

    <Fact>
    Public Sub CreateNets_PinsViasProbesTestpoints_BuildsProbesBeforeTestpoints()
        ' Priority 3 ("Pins->Vias->Probes->Testpoints") with a top probe and a top test point.
        PreProcess()
        ' Works directly on the first board type, without the Process button: one top probe on N1
        ' and one top test point on N2 are added, with only a few of the positional fields filled.
        Dim bt As Object = m_Evrenia.BoardTypes.Item(1)
        bt.Probes.Add("1", "", "0", "TOP", "", "", "N1", "", "", "", "", "", "", "", "", "", "", "", "P1")
        bt.TestPoints.Add("1", "", "0", "TOP", "", "", "N2", "", "", "", "", "", "", "", "", "", "", "", "TP1")
        m_Evrenia.ExportNetPriority = 3
        m_Evrenia.ExportSide = 0
        ' Pins and vias are turned off, so only the added probe and test point can become nets.
        m_Evrenia.ExportPins = False
        m_Evrenia.ExportVias = False
        m_Evrenia.ExportProbes = True
        m_Evrenia.ExportTestPoints = True
        Assert.True(m_Evrenia.CreateNets(1, bt))
        Dim lstNames As New List(Of String)
        For Each n As Object In m_Evrenia.TopNets
            lstNames.Add(n.PinName)
        Next
        ' Under priority 3 the probe must come before the test point, with the names prefixed
        ' "PROBE:" and "TP:".
        Assert.Equal({"PROBE:P1", "TP:TP1"}, lstNames.ToArray())
    End Sub

End Class
