Public Class SignaturePaneTests

    ''' <summary>
    ''' The Signatures tab lists the current component's scans each time it is filled again, at the pane's size
    ''' on a fresh start (where the list is laid out shorter than one row).
    ''' </summary>
    <Fact>
    Public Sub ScanListIsFilledAgain()
        Dim main As Form = StartMainWindow(True)
        Try
            OpenBoard(main, MakeBoard())
            Dim sig As Object = Field(main, "m_SignatureForm")
            Assert.True(CBool(CallByName(sig, "BuildScanList", CallType.Method)))
            Assert.True(CBool(CallByName(sig, "BuildScanList", CallType.Method)))
            Assert.Equal(1, CType(Field(sig, "lstScans"), ListBox).Items.Count)
        Finally
            CloseMainWindow(main)
        End Try
    End Sub

    ''' <summary>
    ''' The Troublesheet tab lists a passed scan's component each time the tree's scan selection fills it, at the
    ''' pane's size on a fresh start (where its lists are laid out shorter than one row).
    ''' </summary>
    <Fact>
    Public Sub TroublesheetListIsFilledAgain()
        Dim main As Form = StartMainWindow(True)
        Try
            Dim sBoard As String = MakeBoard()
            Dim db As New HWVDBDatabase.HWDatabase
            db.Open(sBoard)
            Dim iScan As Integer = AddRow(db, "ComponentScans", "CompScanId", {"CompNetId", ScannedComponentId, "ScanDateTime", New Date(2026, 12, 2, 9, 0, 0), "SerialNumber", "SN-4712", "Operator", "Tester", "Passed", True, "Compare", False, "Merged", False, "MinMax", False})
            db.Dispose()
            OpenBoard(main, sBoard)
            CType(Field(Field(main, "m_SignatureForm"), "TabControl"), TabControl).SelectedIndex = 2
            Dim log As String = LoggedWhile(Sub()
                                                For i As Integer = 1 To 2
                                                    CallByName(Field(main, "m_TreeForm"), "ChangeScanSelection", CallType.Method, "0", CStr(iScan))
                                                    Pump(500)
                                                Next
                                            End Sub)
            Assert.False(log.Contains("GetItemRectangle"), log)
            Assert.Equal(1, CType(Field(Field(main, "m_SignatureForm"), "lstPassedItems"), ListBox).Items.Count)
        Finally
            CloseMainWindow(main)
        End Try
    End Sub

    ''' <summary>
    ''' With a Tracker Access DH2 connected (the kind InitTracker records for it), the signature pane's title
    ''' names it and its Tracker and Scan tabs are enabled, so a scan can be started from the main window.
    ''' </summary>
    <Fact>
    Public Sub TrackerAccessEnablesTheScanTab()
        Dim main As Form = StartMainWindow(True)
        Try
            SetGlobal("g_Tracker", Activator.CreateInstance(m_ModGlobal.GetField("g_Tracker").FieldType))
            SetGlobal("g_HardwareUsed", CInt([Enum].Parse(m_ModGlobal.GetNestedType("HardwareUsedType"), "TRACKERACCESS")))
            Dim sig As Object = Field(main, "m_SignatureForm")
            Assert.Contains("Tracker: ", CStr(CallByName(sig, "SetFormTitle", CallType.Method)))
            Assert.True(CType(Field(sig, "tabTracker"), TabPage).Enabled)
            Assert.True(CType(Field(sig, "tabScanning"), TabPage).Enabled)
        Finally
            SetGlobal("g_Tracker", Nothing)
            SetGlobal("g_HardwareUsed", -1)
            CloseMainWindow(main)
        End Try
    End Sub

    ''' <summary>
    ''' The scan time estimated for a component, with the connection-type option the sequence estimates use,
    ''' counts its scan pins: two pins with neither a tracker nor a scanner take 5 s each.
    ''' </summary>
    <Fact>
    Public Sub ComponentEstimateCountsItsPins()
        Dim main As Form = StartMainWindow(True)
        Try
            Dim sBoard As String = MakeBoard()
            Dim db As New HWVDBDatabase.HWDatabase
            db.Open(sBoard)
            Dim iRows As Integer
            db.ExecuteNonQuery("UPDATE Sequences SET Type = 'Components' WHERE Name = 'SEQ-1'", iRows)
            db.ExecuteNonQuery("UPDATE Pins SET ScanPin = 1 WHERE CompNetId = @Data1", New Object() {Nothing, ScannedComponentId}, iRows)
            db.Dispose()
            OpenBoard(main, sBoard)
            Dim sig As Object = Field(main, "m_SignatureForm")
            Assert.Equal(TimeSpan.FromSeconds(10), CType(CallByName(sig, "EstimatedComponentScanTime", CallType.Method, CStr(ScannedComponentId), "U11"), TimeSpan))
        Finally
            CloseMainWindow(main)
        End Try
    End Sub

    ''' <summary>
    ''' The scan dialog with the Scan Instructions option off, as the options start, still shows one pair of
    ''' instruction boxes, fills in the last scan list and enables Scan List.
    ''' </summary>
    <Fact>
    Public Sub ScanDialogFillsTheScanListWithScanInstructionsOff()
        Dim main As Form = StartMainWindow(True)
        Dim dialog As New FormScanSequence With {.BoardInstructions = "{\rtf1 Board}", .SequenceInstructions = "{\rtf1 Sequence}", .ScanListFilePath = "last.lst"}
        Try
            dialog.Show()
            Pump(300)
            Assert.Equal("last.lst", CType(Field(dialog, "txtScanList"), TextBox).Text)
            Assert.True(CType(Field(dialog, "btnScanList"), Button).Enabled)
            Assert.False(CType(Field(dialog, "recBoardInstructions"), Control).Visible)
        Finally
            dialog.Dispose()
            CloseMainWindow(main)
        End Try
    End Sub

    ''' <summary>
    ''' Start pressed again while a scan runs (its g_ScanInProcess raised) starts nothing and leaves the running
    ''' scan's flag set, so the scan keeps Start blocked until it ends.
    ''' </summary>
    <Fact>
    Public Sub StartDuringAScanLeavesTheScanRunning()
        Dim main As Form = StartMainWindow(True)
        Try
            OpenBoard(main, MakeBoard())
            Dim sig As Object = Field(main, "m_SignatureForm")
            SetGlobal("g_ScanInProcess", True)
            sig.GetType().GetMethod("btnStartSCAN_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(sig, New Object() {Nothing, EventArgs.Empty})
            Assert.True(CBool(GetGlobal("g_ScanInProcess")))
        Finally
            SetGlobal("g_ScanInProcess", False)
            CloseMainWindow(main)
        End Try
    End Sub

    ''' <summary>
    ''' Group Edit on a cleared Troublesheet (no component to edit) opens no dialog and leaves the tree's pin, range
    ''' and scan grids enabled.
    ''' </summary>
    <Fact>
    Public Sub TroublesheetGroupEditWithoutAComponentLeavesTheGridsEnabled()
        Dim main As Form = StartMainWindow(True)
        Try
            OpenBoard(main, MakeBoard())
            Dim sig As Object = Field(main, "m_SignatureForm")
            CallByName(sig, "ClearTroublesheet", CallType.Method)
            sig.GetType().GetMethod("TSGroupEdit", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(sig, New Object() {Nothing, EventArgs.Empty})
            For Each sGrid As String In {"dgPin", "dgRange", "dgScan"}
                Assert.True(CType(Field(Field(main, "m_TreeForm"), sGrid), Control).Enabled, sGrid)
            Next
        Finally
            CloseMainWindow(main)
        End Try
    End Sub

    ''' <summary>
    ''' Replace Pin on a pin that stores pictures writes the picture taken into its signature's Picture, byte for byte
    ''' the bitmap as saved.
    ''' </summary>
    <Fact>
    Public Sub ReplacePinStoresThePictureAsSaved()
        Dim main As Form = StartMainWindow(True)
        Try
            OpenBoard(main, MakeBoard())
            Dim db As Object = GetGlobal("gDatabaseObject")
            Dim pins As New DataTable
            db.ExecuteQuery("SELECT PinId FROM Pins WHERE Name = 'U11-1'", pins)
            Dim iRange As Integer = AddRow(db, "Ranges", "RangeId", {"PinId", pins.Rows(0)(0), "RangeNumber", 1})
            Dim iSig As Integer = AddRow(db, "Signatures", "SigId", {"ScanId", ScanId, "RangeId", iRange})
            Dim data As New DataTable
            data.Columns.Add("PinId", GetType(Integer))
            data.Columns.Add("GetImage", GetType(Boolean))
            data.Columns.Add("SigId", GetType(Integer))
            data.Rows.Add(pins.Rows(0)(0), True, iSig)
            Dim picture As New Drawing.Bitmap(10, 10)
            Dim saved() As Byte
            Using stream As New IO.MemoryStream
                picture.Save(stream, Drawing.Imaging.ImageFormat.Bmp)
                saved = stream.ToArray()
            End Using
            Dim sig As Object = Field(main, "m_SignatureForm")
            sig.GetType().GetField("m_Signatures", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(sig, New FormSignature.StructSig() {New FormSignature.StructSig With {.dtSigData = data, .HardwareImage = picture, .HardwareSet = True}})
            CType(Field(sig, "TabControl"), TabControl).SelectedIndex = 0
            Dim replace As MethodInfo = sig.GetType().GetMethod("SigReplacePin", BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {GetType(Integer), GetType(Boolean)}, Nothing)
            Assert.True(CBool(replace.Invoke(sig, New Object() {0, False})))
            Dim stored As New DataTable
            db.ExecuteQuery("SELECT Picture FROM Signatures WHERE SigId = " & iSig, stored)
            Assert.Equal(saved, CType(stored.Rows(0)(0), Byte()))
        Finally
            CloseMainWindow(main)
        End Try
    End Sub

    ''' <summary>
    ''' The zoom data's CSV export of a row taken with an external tester (HWUsed 1) writes its stored waveform as
    ''' one line: the label in a field of its own, then each stored value once, with no empty field at the end.
    ''' </summary>
    <Fact>
    Public Sub ZoomDataCsvWritesTheStoredWaveform()
        Dim sFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "zoom-data.csv")
        IO.File.Delete(sFile)
        Dim main As Form = StartMainWindow(True)
        Try
            Dim dt As New DataTable
            For Each sColumn As String In {"Name", "NetName", "HWUsed", "SigMin", "SigMax", "SigType", "SerialNumber", "ScanDateTime"}
                dt.Columns.Add(sColumn)
            Next
            dt.Columns.Add("Waveform", GetType(Byte()))
            Dim bWaveform(15) As Byte
            Buffer.BlockCopy(New Double() {1, 2}, 0, bWaveform, 0, 16)
            dt.Rows.Add("R1", "N1", 1, False, False, "Stored", "", "", bWaveform)
            Dim zoom As New FormSignatureZoomData(dt, "Scanner")
            Answer(Function(f) f.GetType().Namespace = "System.Windows.Forms" AndAlso f.GetType().Name <> "MessageBoxForm",
                   Sub(f) BoardFileTests.ChooseFile(f, sFile, "Save"),
                   Sub() zoom.GetType().GetMethod("btnCSV_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(zoom, New Object() {Nothing, EventArgs.Empty}))
            zoom.Dispose()
            Assert.Equal(New String() {"Stored,""1"",""2"""}, IO.File.ReadAllLines(sFile))
        Finally
            CloseMainWindow(main)
            IO.File.Delete(sFile)
        End Try
    End Sub

    ''' <summary>
    ''' A troublesheet row from an external system whose deviation lies past its range's positive tolerance writes
    ''' what lies beyond it to the pin's signature, and returns it as the largest deviation.
    ''' </summary>
    <Fact>
    Public Sub ExternalTroublesheetWritesTheDeviationPastTheTolerance()
        Dim main As Form = StartMainWindow(True)
        Dim external As Object = GetGlobal("g_External")
        Try
            Dim sBoard As String = MakeBoard()
            Dim db As New HWVDBDatabase.HWDatabase
            db.Open(sBoard)
            Dim dPinId, dSeqId As Double
            db.ExecuteScalarQuery("SELECT PinId FROM Pins WHERE PinNumber = 1 AND CompNetId = @Data1", New Object() {ScannedComponentId}, dPinId)
            db.ExecuteScalarQuery("SELECT SeqId FROM Components WHERE CompNetId = @Data1", New Object() {ScannedComponentId}, dSeqId)
            Dim iStim As Integer = AddRow(db, "SequenceStimuli", "StimulusId", {"SeqId", CInt(dSeqId), "StimulusNumber", 1, "StimulusName", "Stim 1"})
            Dim iRows As Integer
            db.ExecuteNonQuery("UPDATE ComponentScans SET StimulusId = @Data1 WHERE CompScanId = @Data2", New Object() {Nothing, iStim, ScanId}, iRows)
            Dim iRange As Integer = AddRow(db, "Ranges", "RangeId", {"PinId", CInt(dPinId), "RangeNumber", 1, "Enable", True})
            AddRow(db, "RangeExternals", "ExtId", {"RangeId", iRange, "ExternalNumber", 1, "PositiveTolerance", "10", "NegativeTolerance", "-10"})
            Dim iSig As Integer = AddRow(db, "Signatures", "SigId", {"ScanId", ScanId, "RangeId", iRange, "SigMin", False, "SigMax", False, "Passed", True})
            db.Dispose()
            OpenBoard(main, sBoard)
            SetGlobal("g_External", Activator.CreateInstance(m_ModGlobal.GetField("g_External").FieldType))
            Dim ts As New DataTable
            For Each sColumn As String In {"CompNetId", "StimulusId", "StimulusName", "Name", "PinNumber", "Deviation", "Status", "CompareMinSigId", "CompareMaxSigId"}
                ts.Columns.Add(sColumn)
            Next
            ts.Rows.Add(ScannedComponentId, iStim, "Stim 1", "U11", 1, 12, "Fail", 0, 0)
            Dim sig As Object = Field(main, "m_SignatureForm")
            Dim update As MethodInfo = sig.GetType().GetMethod("UpdateExternalTroublesheet", BindingFlags.Instance Or BindingFlags.NonPublic)
            Assert.Equal(2.0, CDbl(update.Invoke(sig, New Object() {1, ts, Date.Now, "", CStr(ScanId)})))
            Dim dDeviation As Double
            CType(GetGlobal("gDatabase"), HWVDBDatabase.HWDatabase).ExecuteScalarQuery("SELECT Deviation FROM Signatures WHERE SigId = " & iSig, dDeviation)
            Assert.Equal(2.0, dDeviation)
        Finally
            SetGlobal("g_External", external)
            CloseMainWindow(main)
        End Try
    End Sub

    ''' <summary>
    ''' A merged (min/max) comparison in a sequence with an external input on, where no external system's feature is
    ''' present, gives the 999 of no comparison, as the pin and range modes do, not the 0 of a perfect match.
    ''' </summary>
    <Fact>
    Public Sub ExternalComparisonWithoutItsFeatureIsNoMatch()
        Dim main As Form = StartMainWindow(True)
        Try
            Dim sBoard As String = MakeBoard()
            Dim db As New HWVDBDatabase.HWDatabase
            db.Open(sBoard)
            Dim iRows As Integer
            db.ExecuteNonQuery("UPDATE Sequences SET EnableTracker = 0, EnableExternal1 = 1", iRows)
            db.Dispose()
            OpenBoard(main, sBoard)
            Dim sig As Object = Field(main, "m_SignatureForm")
            Dim compare As MethodInfo = sig.GetType().GetMethod("DoComparisonFast", BindingFlags.Instance Or BindingFlags.NonPublic)
            Assert.Equal(999.0, CDbl(compare.Invoke(sig, New Object() {CLng(ScannedComponentId), True, CLng(ScanId), ""})))
        Finally
            CloseMainWindow(main)
        End Try
    End Sub

    ''' <summary>
    ''' A built-in tracker signature compared in the external range mode against a min reference alone (an identical
    ''' trace) records that reference and a deviation of 0, not the no-match value of a comparison that set nothing.
    ''' </summary>
    <Fact>
    Public Sub ExternalRangeComparisonWithOnlyAMinReferenceStoresItsResult()
        Dim main As Form = StartMainWindow(True)
        Dim external As Object = GetGlobal("g_External")
        Dim prototype As FieldInfo = GetType(ClsDefaults).Assembly.GetType("ZenmeLia.Activation").GetField("bPrototype", BindingFlags.NonPublic Or BindingFlags.Static)
        Try
            Dim sBoard As String = MakeBoard()
            Dim db As New HWVDBDatabase.HWDatabase
            db.Open(sBoard)
            Dim iRows As Integer
            db.ExecuteNonQuery("UPDATE Sequences SET Type = 'Components'", iRows)
            Dim dPinId As Double
            db.ExecuteScalarQuery("SELECT PinId FROM Pins WHERE PinNumber = 1 AND CompNetId = @Data1", New Object() {ScannedComponentId}, dPinId)
            Dim iRange As Integer = AddRow(db, "Ranges", "RangeId", {"PinId", CInt(dPinId), "RangeNumber", 1, "Enable", True})
            AddRow(db, "RangeExternals", "ExtId", {"RangeId", iRange, "ExternalNumber", 1})
            Dim trace() As Byte = Enumerable.Repeat(CByte(100), 100).ToArray()
            Dim iSig As Integer = AddRow(db, "Signatures", "SigId", {"ScanId", ScanId, "RangeId", iRange, "Horizontal", trace, "Tolerance", 5, "SigMin", False, "SigMax", False})
            Dim iRef As Integer = AddRow(db, "ComponentScans", "CompScanId", {"CompNetId", ScannedComponentId, "StimulusId", 0, "MinMax", True, "Passed", True, "Compare", False, "Merged", False})
            Dim iRefSig As Integer = AddRow(db, "Signatures", "SigId", {"ScanId", iRef, "RangeId", iRange, "Horizontal", trace, "Tolerance", 5, "SigMin", True, "SigMax", False})
            ' The traces are written as a parameter of their full length.
            db.ExecuteNonQuery("UPDATE Signatures SET Horizontal = @Data1", New Object() {Nothing, trace}, iRows)
            db.Dispose()
            OpenBoard(main, sBoard)
            SetGlobal("g_External", Activator.CreateInstance(m_ModGlobal.GetField("g_External").FieldType))
            prototype.SetValue(Nothing, True)
            Dim sig As Object = Field(main, "m_SignatureForm")
            Dim log As String = LoggedWhile(Sub() sig.GetType().GetMethod("DoExternalRangeComparison", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(sig, New Object() {CLng(ScannedComponentId), True, CLng(ScanId)}))
            Assert.False(log.Contains("Exception"), log)
            Dim dDeviation, dMinSigId As Double
            CType(GetGlobal("gDatabase"), HWVDBDatabase.HWDatabase).ExecuteScalarQuery("SELECT Deviation FROM Signatures WHERE SigId = " & iSig, dDeviation)
            CType(GetGlobal("gDatabase"), HWVDBDatabase.HWDatabase).ExecuteScalarQuery("SELECT CompareMinSigId FROM Signatures WHERE SigId = " & iSig, dMinSigId)
            Assert.Equal(CDbl(iRefSig), dMinSigId)
            Assert.Equal(0.0, dDeviation)
        Finally
            prototype.SetValue(Nothing, False)
            SetGlobal("g_External", external)
            CloseMainWindow(main)
        End Try
    End Sub

    ''' <summary>
    ''' Continue on a sequence scan that was stopped with one stimulus chosen scans the rest of the sequence once
    ''' for that stimulus and returns, as the scan it resumes made one pass for it.
    ''' </summary>
    <Fact>
    Public Sub ContinueWithAStimulusScansTheSequenceOnce()
        Dim main As Form = StartMainWindow(True)
        Dim sig As Object = Nothing
        Try
            Dim sBoard As String = MakeBoard()
            Dim db As New HWVDBDatabase.HWDatabase
            db.Open(sBoard)
            Dim dSeqId As Double
            db.ExecuteScalarQuery("SELECT SeqId FROM Components WHERE CompNetId = @Data1", New Object() {ScannedComponentId}, dSeqId)
            Dim iStim As Integer = AddRow(db, "SequenceStimuli", "StimulusId", {"SeqId", CInt(dSeqId), "StimulusNumber", 1, "StimulusName", "Stim 1"})
            AddRow(db, "SequenceStimulusFiles", "FileId", {"StimulusId", iStim, "SourcePath", "", "Stored", False})
            Dim iRows As Integer
            db.ExecuteNonQuery("UPDATE Sequences SET Type = 'Components'", iRows)
            db.Dispose()
            OpenBoard(main, sBoard)
            sig = Field(main, "m_SignatureForm")
            sig.GetType().GetMethod("UpdateStimulusList", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(sig, Nothing)
            Assert.Equal(1, CType(Field(sig, "cboStimulus"), ComboBox).FindStringExact("Stim 1"))
            ' The scan controls, as a scan that was stopped leaves them.
            Dim fInfo As FieldInfo = sig.GetType().GetField("m_ScanInfo", BindingFlags.Instance Or BindingFlags.NonPublic)
            Dim info As ValueType = CType(fInfo.GetValue(sig), ValueType)
            For Each pair As String() In {({"ScanResult", "lblResults"}), ({"ScanCounter", "txtCounterSCAN"}), ({"ScanCount", "txtCountSCAN"}), ({"StartScan", "btnStartSCAN"}), ({"StopScan", "btnStopSCAN"}), ({"ContinueScan", "btnContinueSCAN"})}
                info.GetType().GetField(pair(0)).SetValue(info, Field(sig, pair(1)))
            Next
            fInfo.SetValue(sig, info)
            sig.GetType().GetField("m_SeqScanId").SetValue(sig, "1")
            ' Each dialog of the scan is answered with OK; the completion dialog ends each pass over the sequence.
            Dim iPasses As Integer = 0
            Dim iResult As Integer
            Dim timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick, Sub()
                                       For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible AndAlso TypeOf x Is FormConnectCompNetPin).ToList()
                                           If f.Text = "Scan Complete" Then iPasses += 1
                                           ' A scan that would go on is stopped after a third pass.
                                           If iPasses >= 3 Then sig.GetType().GetField("m_StopScanning", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(sig, True)
                                           f.DialogResult = DialogResult.OK
                                       Next
                                   End Sub
            timer.Start()
            Try
                Dim args() As Object = {CLng(ScannedComponentId), 0.0, iStim, 1, 1L, 0}
                iResult = CInt(sig.GetType().GetMethod("ContinueScanSequence", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(sig, args))
            Finally
                timer.Stop()
                timer.Dispose()
            End Try
            Assert.Equal(1, iPasses)
            Assert.Equal(0, iResult)
        Finally
            If sig IsNot Nothing Then sig.GetType().GetField("m_StopScanning", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(sig, False)
            CloseMainWindow(main)
        End Try
    End Sub

    ''' <summary>
    ''' Continue on a sequence scan whose components are all set not to test scans none of them, as the list scan
    ''' skips them, so no component counts as failed.
    ''' </summary>
    <Fact>
    Public Sub ContinueSkipsComponentsSetNotToTest()
        Dim main As Form = StartMainWindow(True)
        Try
            Dim sBoard As String = MakeBoard()
            Dim db As New HWVDBDatabase.HWDatabase
            db.Open(sBoard)
            Dim iRows As Integer
            db.ExecuteNonQuery("UPDATE Sequences SET Type = 'Components'", iRows)
            db.ExecuteNonQuery("UPDATE Components SET Test = 0", iRows)
            db.Dispose()
            OpenBoard(main, sBoard)
            Dim sig As Object = Field(main, "m_SignatureForm")
            Dim fInfo As FieldInfo = sig.GetType().GetField("m_ScanInfo", BindingFlags.Instance Or BindingFlags.NonPublic)
            Dim info As ValueType = CType(fInfo.GetValue(sig), ValueType)
            For Each pair As String() In {({"ScanResult", "lblResults"}), ({"ScanCounter", "txtCounterSCAN"}), ({"ScanCount", "txtCountSCAN"}), ({"StartScan", "btnStartSCAN"}), ({"StopScan", "btnStopSCAN"}), ({"ContinueScan", "btnContinueSCAN"})}
                info.GetType().GetField(pair(0)).SetValue(info, Field(sig, pair(1)))
            Next
            fInfo.SetValue(sig, info)
            sig.GetType().GetField("m_SeqScanId").SetValue(sig, "1")
            Dim timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick, Sub()
                                       For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible AndAlso TypeOf x Is FormConnectCompNetPin).ToList()
                                           f.DialogResult = DialogResult.OK
                                       Next
                                   End Sub
            timer.Start()
            Dim args() As Object = {CLng(ScannedComponentId), 0.0, 0, 1, 1L, 0}
            Try
                Assert.Equal(0, CInt(sig.GetType().GetMethod("ContinueScanSequence", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(sig, args)))
            Finally
                timer.Stop()
                timer.Dispose()
            End Try
            Assert.Equal(0, CInt(args(5)))
            Assert.Equal(0.0, CDbl(args(1)))
        Finally
            CloseMainWindow(main)
        End Try
    End Sub

    ''' <summary>
    ''' Previous Pin on the range prompt of the first range of a component probed by hand (its first range on pin 2,
    ''' where the prompt offers Previous Pin) prompts that range again and finishes the component's scan.
    ''' </summary>
    <Fact>
    Public Sub PreviousPinOnTheFirstRangePromptsItAgain()
        Dim main As Form = StartMainWindow(True)
        Try
            Dim sBoard As String = MakeBoard()
            Dim db As New HWVDBDatabase.HWDatabase
            db.Open(sBoard)
            Dim iRows As Integer
            db.ExecuteNonQuery("UPDATE Sequences SET Type = 'Components'", iRows)
            db.ExecuteNonQuery("UPDATE Pins SET ScanPin = 1 WHERE CompNetId = @Data1", New Object() {Nothing, ScannedComponentId}, iRows)
            Dim dPinId As Double
            db.ExecuteScalarQuery("SELECT PinId FROM Pins WHERE PinNumber = 2 AND CompNetId = @Data1", New Object() {ScannedComponentId}, dPinId)
            AddRow(db, "Ranges", "RangeId", {"PinId", CInt(dPinId), "RangeNumber", 1, "Enable", True})
            db.Dispose()
            OpenBoard(main, sBoard)
            Dim comps As New DataTable
            CType(GetGlobal("gDatabase"), HWVDBDatabase.HWDatabase).ExecuteQuery("SELECT * FROM Components WHERE CompNetId = " & ScannedComponentId, comps)
            Dim sig As Object = Field(main, "m_SignatureForm")
            ' The first range prompt is answered with Previous Pin, every later prompt with OK.
            Dim iRangePrompts As Integer = 0
            Dim bPreviousOffered As Boolean
            Dim timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick, Sub()
                                       For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible AndAlso TypeOf x Is FormConnectCompNetPin).ToList()
                                           If Field(f, "m_drRange") IsNot Nothing Then
                                               iRangePrompts += 1
                                               If iRangePrompts = 1 Then
                                                   Dim previous As Button = CType(Field(f, "btnPrevious"), Button)
                                                   bPreviousOffered = previous.Enabled
                                                   previous.PerformClick()
                                                   Continue For
                                               End If
                                           End If
                                           f.DialogResult = DialogResult.OK
                                       Next
                                   End Sub
            timer.Start()
            Dim iResult As Integer
            Try
                Dim args() As Object = {comps.Rows(0), True, 0.0, True, 0, 0L, False, ""}
                iResult = CInt(sig.GetType().GetMethod("ScanComponentPinsThenRange", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(sig, args))
            Finally
                timer.Stop()
                timer.Dispose()
            End Try
            Assert.True(bPreviousOffered)
            Assert.Equal(2, iRangePrompts)
            Assert.Equal(0, iResult)
        Finally
            CloseMainWindow(main)
        End Try
    End Sub

    ''' <summary>
    ''' A paused pin with no stored instructions, on a component reached through the scanner, shows an empty
    ''' instructions dialog and, answered with OK, the component's scan finishes.
    ''' </summary>
    <Fact>
    Public Sub PausedPinWithoutInstructionsFinishesTheScan()
        Dim main As Form = StartMainWindow(True)
        Try
            Dim sBoard As String = MakeBoard()
            Dim db As New HWVDBDatabase.HWDatabase
            db.Open(sBoard)
            Dim iRows As Integer
            db.ExecuteNonQuery("UPDATE Sequences SET Type = 'Components'", iRows)
            db.ExecuteNonQuery("UPDATE Components SET ConnectionType = 'Scanner', Package = 'DIP', ShortCheck = 'None' WHERE CompNetId = @Data1", New Object() {Nothing, ScannedComponentId}, iRows)
            db.ExecuteNonQuery("UPDATE Pins SET ScanPin = 1, Pause = 1 WHERE CompNetId = @Data1", New Object() {Nothing, ScannedComponentId}, iRows)
            Dim dPinId As Double
            db.ExecuteScalarQuery("SELECT PinId FROM Pins WHERE PinNumber = 1 AND CompNetId = @Data1", New Object() {ScannedComponentId}, dPinId)
            AddRow(db, "Ranges", "RangeId", {"PinId", CInt(dPinId), "RangeNumber", 1, "Enable", True})
            db.Dispose()
            OpenBoard(main, sBoard)
            Dim comps As New DataTable
            CType(GetGlobal("gDatabase"), HWVDBDatabase.HWDatabase).ExecuteQuery("SELECT * FROM Components WHERE CompNetId = " & ScannedComponentId, comps)
            Dim sig As Object = Field(main, "m_SignatureForm")
            ' Setup_PTS500: a DIP component with the Scanner connection is switched by the scanner.
            SetGlobal("g_HardwareUsed", 80)
            Dim iShown As Integer = 0
            Dim timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick, Sub()
                                       For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible AndAlso (TypeOf x Is FormInstructions OrElse TypeOf x Is FormConnectCompNetPin)).ToList()
                                           If TypeOf f Is FormInstructions Then iShown += 1
                                           f.DialogResult = DialogResult.OK
                                       Next
                                   End Sub
            timer.Start()
            Dim iResult As Integer
            Try
                Dim args() As Object = {comps.Rows(0), True, 0.0, True, 0, 0L, False, ""}
                iResult = CInt(sig.GetType().GetMethod("ScanComponentPinsThenRange", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(sig, args))
            Finally
                timer.Stop()
                timer.Dispose()
                SetGlobal("g_HardwareUsed", -1)
            End Try
            Assert.Equal(1, iShown)
            Assert.Equal(0, iResult)
        Finally
            CloseMainWindow(main)
        End Try
    End Sub

    ''' <summary>
    ''' Set Range with no tolerance chosen, on a copy of the software that deletes the component's scans when its
    ''' range changes (and the user agreeing to each prompt), saves nothing and so deletes no scan.
    ''' </summary>
    <Fact>
    Public Sub SetRangeWithoutAToleranceKeepsTheScans()
        Dim main As Form = StartMainWindow(True)
        Try
            OpenBoard(main, MakeBoard())
            Assert.Equal(CStr(ScannedComponentId), CStr(CType(GetGlobal("g_Component"), ClsBase).GetId()))
            Dim sig As Object = Field(main, "m_SignatureForm")
            CType(Field(sig, "cboTolerance"), ComboBox).SelectedIndex = -1
            ' Each message is answered as a user agreeing to it.
            Dim answer As New Timer With {.Interval = 200}
            AddHandler answer.Tick, Sub()
                                        For Each box As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                                            AllControls(box).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "OK" OrElse b.Text.Replace("&", "") = "Yes").PerformClick()
                                        Next
                                    End Sub
            SetGlobal("g_SoftwareType", 2)
            SetGlobal("g_SoftwareMode", 4)
            answer.Start()
            Try
                sig.GetType().GetMethod("btnSetRange_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(sig, New Object() {Nothing, EventArgs.Empty})
            Finally
                answer.Stop()
                answer.Dispose()
                SetGlobal("g_SoftwareMode", 6)
                SetGlobal("g_SoftwareType", 0)
            End Try
            Dim dScans As Double
            CType(GetGlobal("gDatabase"), HWVDBDatabase.HWDatabase).ExecuteScalarQuery("SELECT COUNT(*) FROM ComponentScans WHERE CompScanId = @Data1", New Object() {ScanId}, dScans)
            Assert.Equal(1.0, dScans)
        Finally
            CloseMainWindow(main)
        End Try
    End Sub

End Class
