''' <summary>
''' The tree pane's jobs on a board the main window opens, with a third sequence that has no
''' components: moving between sequences, adding to the empty sequence, closing the board.
''' </summary>
Public Class TreeEditTests

    Private Shared Function StartOnBoardWithEmptySequence() As Form
        Dim sBoard As String = MakeBoard()
        Dim db As New HWVDBDatabase.HWDatabase
        db.Open(sBoard)
        AddRow(db, "Sequences", "SeqId", {"BoardId", 1, "Name", "SEQ-EMPTY", "Side", "Top", "OrderNumber", 3})
        db.Dispose()
        Return StartMainWindow(True, sBoard)
    End Function

    Private Shared Function Tree(ByVal main As Form) As Form
        Return CType(Field(main, "m_TreeForm"), Form)
    End Function

    ''' <summary>
    ''' After the sequence without components, the first sequence's pins show again: the pin grid
    ''' takes its new layout when it is bound again, and the first pin becomes the current pin.
    ''' </summary>
    <Fact>
    Public Sub PinsShowAgainAfterASequenceWithoutComponents()
        Dim main As Form = StartOnBoardWithEmptySequence()
        Try
            Dim sequences As DataGrid = CType(Field(Tree(main), "dgSequence"), DataGrid)
            sequences.CurrentRowIndex = 2
            Pump(300)
            sequences.CurrentRowIndex = 0
            Pump(300)
            Assert.Equal("U11-1", CStr(CType(Field(Tree(main), "dgPin"), DataGrid)(0, 0)))
            Assert.Equal("U11-1", CStr(CallByName(GetGlobal("g_Pin"), "GetName", CallType.Method)))
        Finally
            CloseMainWindow(main)
        End Try
    End Sub

    ''' <summary>
    ''' A pin chosen by its id, as the prober and image panes choose one, becomes the tree's current
    ''' pin: the tree form is loaded once, so its pin grid keeps the columns that hold the ids.
    ''' </summary>
    <Fact>
    Public Sub PinIsSelectedById()
        Dim main As Form = StartOnBoardWithEmptySequence()
        Try
            Assert.True(CBool(CallByName(Tree(main), "PinSelectById", CallType.Method, 2L)))
            Assert.Equal(1, CType(Field(Tree(main), "dgPin"), DataGrid).CurrentRowIndex)
        Finally
            CloseMainWindow(main)
        End Try
    End Sub

    ''' <summary>
    ''' Adding to a sequence without components first commits the component grid's edit: on the
    ''' empty grid that commits nothing and adds no row.
    ''' </summary>
    <Fact>
    Public Sub CommittingTheEmptyComponentGridAddsNoRow()
        Dim main As Form = StartOnBoardWithEmptySequence()
        Try
            CType(Field(Tree(main), "dgSequence"), DataGrid).CurrentRowIndex = 2
            CType(Field(Tree(main), "TabControl"), TabControl).SelectedIndex = 1
            Pump(300)
            Dim components As DataGrid = CType(Field(Tree(main), "dgComponent"), DataGrid)
            Tree(main).GetType().GetMethod("EndCellEdit", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Tree(main), New Object() {components})
            Assert.Equal(0, CType(components.DataSource, DataView).Count)
        Finally
            CloseMainWindow(main)
        End Try
    End Sub

    ''' <summary>
    ''' File > Close while the component grid is the tree's active control: the
    ''' board closes without an error.
    ''' </summary>
    <Fact>
    Public Sub CloseWithTheComponentGridActiveShowsNoError()
        Dim main As Form = StartOnBoardWithEmptySequence()
        Try
            CType(Field(Tree(main), "TabControl"), TabControl).SelectedIndex = 1
            Dim components As DataGrid = CType(Field(Tree(main), "dgComponent"), DataGrid)
            components.CurrentRowIndex = 0
            Tree(main).ActiveControl = components
            Pump(300)
            Dim sLog As String = LoggedWhile(Sub() CType(Field(main, "mnuClose"), MenuItem).PerformClick())
            Assert.Null(GetGlobal("g_Board"))
            Assert.DoesNotContain("OnLeave", sLog)
        Finally
            CloseMainWindow(main)
        End Try
    End Sub

    ''' <summary>
    ''' Moving to another sequence and back gives the component grid new columns: the edit boxes of
    ''' the columns it had before leave the grid, so no earlier cell's text stays drawn over its rows.
    ''' </summary>
    <Fact>
    Public Sub ComponentGridKeepsOnlyTheEditBoxesOfItsColumns()
        Dim main As Form = StartOnBoardWithEmptySequence()
        Try
            Dim sequences As DataGrid = CType(Field(Tree(main), "dgSequence"), DataGrid)
            sequences.CurrentRowIndex = 1
            Pump(300)
            sequences.CurrentRowIndex = 0
            Pump(300)
            Dim components As DataGrid = CType(Field(Tree(main), "dgComponent"), DataGrid)
            Dim columns = components.TableStyles(0).GridColumnStyles.OfType(Of DataGridTextBoxColumn)().Select(Function(c) c.TextBox)
            Assert.All(components.Controls.OfType(Of DataGridTextBox)(), Sub(box) Assert.Contains(box, columns))
        Finally
            CloseMainWindow(main)
        End Try
    End Sub

    ''' <summary>
    ''' The named dialog once its Load has returned: Load lets timers run while it reads the board
    ''' (ClsBase.Dispose calls DoEvents), and a dialog answered before then is half filled.
    ''' </summary>
    Private Shared Function IsLoaded(ByVal f As Form, ByVal sName As String) As Boolean
        Return f.GetType().Name = sName AndAlso Not New Diagnostics.StackTrace().GetFrames().Any(Function(frame) frame.GetMethod().Name = sName & "_Load")
    End Function

    ''' <summary>
    ''' A range added through the tree's range dialog stores the second head's 5V drive boxes in
    ''' its Z2 columns and the first head's in its Z1 columns.
    ''' </summary>
    <Fact>
    Public Sub NewRangeStoresTheSecondHeadsDriveBoxes()
        Dim main As Form = StartOnBoardWithEmptySequence()
        Try
            Answer(Function(f) IsLoaded(f, "FormRange"),
                   Sub(f)
                       For i As Integer = 1 To 4
                           CType(Field(f, "chkZ15VDrive" & i), CheckBox).Checked = False
                           CType(Field(f, "chkZ25VDrive" & i), CheckBox).Checked = True
                       Next
                       CType(Field(f, "btnOK"), Button).PerformClick()
                   End Sub,
                   Sub() CallByName(Tree(main), "AddNewRange", CallType.Method, "Add Range"))
            Dim ranges As New DataTable
            CType(GetGlobal("gDatabase"), HWVDBDatabase.HWDatabase).ExecuteQuery("SELECT * FROM Ranges", ranges)
            Assert.Equal(1, ranges.Rows.Count)
            For i As Integer = 1 To 4
                Assert.False(CBool(ranges.Rows(0)("Z15VDrive" & i)))
                Assert.True(CBool(ranges.Rows(0)("Z25VDrive" & i)))
            Next
        Finally
            CloseMainWindow(main)
        End Try
    End Sub

    ''' <summary>
    ''' Gives the first sequence a stimulus with a stored file whose FileId differs from the
    ''' stimulus's id: the empty sequence's stimulus takes the first StimulusId.
    ''' </summary>
    Private Shared Sub AddStimulusFile(ByVal sPath As String)
        Dim db As Object = GetGlobal("gDatabase")
        AddRow(db, "SequenceStimuli", "StimulusId", {"SeqId", 3, "StimulusNumber", 1, "StimulusName", "STIM-EMPTY"})
        Dim iStimulus As Integer = AddRow(db, "SequenceStimuli", "StimulusId", {"SeqId", 1, "StimulusNumber", 1, "StimulusName", "STIM-1"})
        AddRow(db, "SequenceStimulusFiles", "FileId", {"StimulusId", iStimulus, "SourcePath", sPath, "Stored", False})
        ' The dialog saves the Z heights as numbers, which a sequence made by the program holds.
        Dim sequences As New ClsBase(db, "Sequences", "SeqId")
        sequences.ExecuteNonQuery("UPDATE Sequences SET TopZUp = 0, TopZDown = 0, BottomZUp = 0, BottomZDown = 0 WHERE SeqId = 1")
        sequences.Dispose(False)
    End Sub

    ''' <summary>
    ''' The sequence edit dialog shows a stimulus's stored file path, found by the stimulus and not
    ''' by a file id equal to the stimulus id.
    ''' </summary>
    <Fact>
    Public Sub SequenceDialogShowsTheStimulusFile()
        Dim main As Form = StartOnBoardWithEmptySequence()
        Try
            AddStimulusFile("first.stm")
            Dim sShown As String = Nothing
            Answer(Function(f) IsLoaded(f, "FormSequence"),
                   Sub(f)
                       sShown = CType(Field(f, "txtStimulusPath1"), TextBox).Text
                       CType(Field(f, "btnCancel"), Button).PerformClick()
                   End Sub,
                   Sub() CallByName(Tree(main), "EditData", CallType.Method))
            Assert.Equal("first.stm", sShown)
        Finally
            CloseMainWindow(main)
        End Try
    End Sub

    ''' <summary>
    ''' A stimulus file path changed in the sequence edit dialog is saved to that stimulus's own file
    ''' row.
    ''' </summary>
    <Fact>
    Public Sub SequenceDialogSavesTheStimulusFile()
        Dim main As Form = StartOnBoardWithEmptySequence()
        Try
            AddStimulusFile("first.stm")
            Answer(Function(f) IsLoaded(f, "FormSequence"),
                   Sub(f)
                       CType(Field(f, "txtStimulusPath1"), TextBox).Text = "second.stm"
                       CType(Field(f, "btnOK"), Button).PerformClick()
                       If f.Visible Then CType(Field(f, "btnCancel"), Button).PerformClick()
                   End Sub,
                   Sub() CallByName(Tree(main), "EditData", CallType.Method))
            Dim files As New DataTable
            CType(GetGlobal("gDatabase"), HWVDBDatabase.HWDatabase).ExecuteQuery("SELECT * FROM SequenceStimulusFiles", files)
            Assert.Equal(1, files.Rows.Count)
            Assert.Equal("second.stm", CStr(files.Rows(0)("SourcePath")))
        Finally
            CloseMainWindow(main)
        End Try
    End Sub

    ''' <summary>
    ''' A copied and pasted sequence brings its components' buttons along, whole and under the
    ''' pasted component.
    ''' </summary>
    <Fact>
    Public Sub PastedSequenceKeepsItsComponentButtons()
        ' The copy starts from the empty board file beside the running program, here the test host (shared by
        ' parallel runs): the build's copy is put there when it is not, renamed into place whole.
        Dim sTemplate As String = IO.Path.Combine(Application.StartupPath, "Template.HWDB")
        If Not IO.File.Exists(sTemplate) Then
            Dim sPart As String = sTemplate & "." & Process.GetCurrentProcess().Id
            IO.File.Copy(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(ClsDefaults).Assembly.Location), "Template.HWDB"), sPart, True)
            Try
                IO.File.Move(sPart, sTemplate)
            Catch ex As IO.IOException
                IO.File.Delete(sPart)
            End Try
        End If
        Dim main As Form = StartOnBoardWithEmptySequence()
        Try
            AddRow(GetGlobal("gDatabase"), "ComponentButtons", "ButtonId", {"CompNetId", ScannedComponentId, "ButtonNumber", 1, "Caption", "SCOPE"})
            CallByName(Tree(main), "CopyData", CallType.Method)
            CallByName(Tree(main), "PasteData", CallType.Method)
            Dim buttons As New DataTable
            CType(GetGlobal("gDatabase"), HWVDBDatabase.HWDatabase).ExecuteQuery("SELECT Components.Name, ComponentButtons.Caption FROM ComponentButtons INNER JOIN Components ON ComponentButtons.CompNetId = Components.CompNetId", buttons)
            Assert.Equal(2, buttons.Rows.Count)
            Assert.All(buttons.Rows.Cast(Of DataRow)(), Sub(r) Assert.Equal("U11 SCOPE", CStr(r(0)) & " " & CStr(r(1))))
        Finally
            CloseMainWindow(main)
        End Try
    End Sub

    ''' <summary>
    ''' Default All on the Ranges of a pin sets each range to the default of its own range number:
    ''' the fourth range's default is disabled, the first's enabled.
    ''' </summary>
    <Fact>
    Public Sub DefaultAllRangesGivesEachRangeItsOwnDefault()
        Dim sBoard As String = MakeBoard()
        Dim db As New HWVDBDatabase.HWDatabase
        db.Open(sBoard)
        Dim pins As New DataTable
        db.ExecuteQuery("SELECT PinId FROM Pins WHERE Name = 'U11-1'", pins)
        For Each iRange As Integer In {1, 4}
            AddRow(db, "Ranges", "RangeId", {"PinId", pins.Rows(0)(0), "RangeNumber", iRange, "Enable", True})
        Next
        db.Dispose()
        Dim main As Form = StartMainWindow(True, sBoard)
        Try
            CType(Field(Tree(main), "TabControl"), TabControl).SelectedIndex = 3
            Pump(300)
            Tree(main).GetType().GetField("m_ColMappingName", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(Tree(main), "Enable")
            Dim item As New MenuItem("Ranges")
            Dim parent As New MenuItem("Default All", {item})
            ' The handler goes on only on a Yes, which control mode never answers.
            SetGlobal("g_SoftwareMode", 4)
            Try
                Answer(Function(f) f.GetType().Name = "MessageBoxForm",
                       Sub(f) f.DialogResult = DialogResult.Yes,
                       Sub() Tree(main).GetType().GetMethod("DoAllRange", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Tree(main), New Object() {item, EventArgs.Empty}))
            Finally
                SetGlobal("g_SoftwareMode", 6)
            End Try
            Dim ranges As New DataTable
            CType(GetGlobal("gDatabase"), HWVDBDatabase.HWDatabase).ExecuteQuery("SELECT Enable FROM Ranges ORDER BY RangeNumber", ranges)
            Assert.True(CBool(ranges.Rows(0)(0)))
            Assert.False(CBool(ranges.Rows(1)(0)))
        Finally
            CloseMainWindow(main)
        End Try
    End Sub

    ''' <summary>
    ''' Sort by location numbers every component of a component sequence, the one whose pin 1 lies
    ''' below Y = 0 as well: the bands start at the sequence's lowest pin.
    ''' </summary>
    <Fact>
    Public Sub SortByLocationNumbersAComponentBelowYZero()
        Dim sBoard As String = MakeBoard()
        Dim db As New HWVDBDatabase.HWDatabase
        db.Open(sBoard)
        db.ExecuteNonQuery("UPDATE Sequences SET Type = 'Components'", 0)
        db.ExecuteNonQuery("UPDATE Pins SET Z1X = PinNumber, Z1Y = CompNetId * 10 - 15", 0)
        db.Dispose()
        Dim main As Form = StartMainWindow(True, sBoard)
        Try
            CType(GetGlobal("g_OptSequence"), String())(0) = "10"
            Tree(main).GetType().GetMethod("SortByLocation", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Tree(main), New Object() {False})
            Dim components As New DataTable
            CType(GetGlobal("gDatabase"), HWVDBDatabase.HWDatabase).ExecuteQuery("SELECT OrderNumber FROM Components WHERE SeqId = 1 ORDER BY CompNetId", components)
            Assert.Equal({1, 2}, components.Rows.Cast(Of DataRow)().Select(Function(r) CInt(r("OrderNumber"))))
        Finally
            CloseMainWindow(main)
        End Try
    End Sub

    ''' <summary>
    ''' A board button without a caption shows in the board's button menu under the default caption.
    ''' </summary>
    <Fact>
    Public Sub BoardButtonWithoutCaptionGetsTheDefaultCaption()
        Dim sBoard As String = MakeBoard()
        Dim db As New HWVDBDatabase.HWDatabase
        db.Open(sBoard)
        AddRow(db, "BoardButtons", "ButtonId", {"BoardId", 1, "ButtonNumber", 1, "Enabled", True})
        db.Dispose()
        Dim main As Form = StartMainWindow(True, sBoard)
        Try
            CallByName(main, "OnButtonLoaded", CallType.Method, 1)
            Assert.Equal({"BoardButton"}, CType(Field(main, "mnuBoardButtons"), MenuItem).MenuItems.Cast(Of MenuItem)().Select(Function(m) m.Text))
        Finally
            CloseMainWindow(main)
        End Try
    End Sub

    ''' <summary>
    ''' A pasted sequence with two stimuli gets both stimuli, each with its own file only.
    ''' </summary>
    <Fact>
    Public Sub PastedSequenceKeepsEachStimulusWithItsFile()
        Dim sTemplate As String = IO.Path.Combine(Application.StartupPath, "Template.HWDB")
        If Not IO.File.Exists(sTemplate) Then
            Dim sPart As String = sTemplate & "." & Process.GetCurrentProcess().Id
            IO.File.Copy(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(ClsDefaults).Assembly.Location), "Template.HWDB"), sPart, True)
            Try
                IO.File.Move(sPart, sTemplate)
            Catch ex As IO.IOException
                IO.File.Delete(sPart)
            End Try
        End If
        Dim main As Form = StartOnBoardWithEmptySequence()
        Try
            Dim db As Object = GetGlobal("gDatabase")
            For Each sName As String In {"S1", "S2"}
                Dim iStimulus As Integer = AddRow(db, "SequenceStimuli", "StimulusId", {"SeqId", 1, "StimulusNumber", 1, "StimulusName", sName})
                AddRow(db, "SequenceStimulusFiles", "FileId", {"StimulusId", iStimulus, "SourcePath", sName & ".stm", "Stored", False})
            Next
            CallByName(Tree(main), "CopyData", CallType.Method)
            CallByName(Tree(main), "PasteData", CallType.Method)
            Dim files As New DataTable
            CType(GetGlobal("gDatabase"), HWVDBDatabase.HWDatabase).ExecuteQuery("SELECT SequenceStimuli.StimulusName, SequenceStimulusFiles.SourcePath FROM SequenceStimuli INNER JOIN SequenceStimulusFiles ON SequenceStimuli.StimulusId = SequenceStimulusFiles.StimulusId", files)
            Assert.Equal(4, files.Rows.Count)
            Assert.All(files.Rows.Cast(Of DataRow)(), Sub(r) Assert.Equal(CStr(r(0)) & ".stm", CStr(r(1))))
        Finally
            CloseMainWindow(main)
        End Try
    End Sub
End Class
