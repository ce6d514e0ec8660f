''' <summary>Each step of the wizard, through its own form, against the CAD program stand-in.</summary>
Public Class JobTests

    <Fact>
    Public Sub StartLicensesShowsCadAndWaitsThenExitEndsCad()
        ' The command line is set before the wizard is shown, because Shown runs the form's Shown
        ' handler. This bracketed code is accepted: the CAD window appears and only the import
        ' step starts enabled. Exit then disposes both the wizard and the CAD window.
        SetCommandLine("[FCF6]")
        Using d As New Dialogs
            Dim f = Shown(New frmMain)
            Assert.Empty(d.Messages)
            Assert.True(objCAMCAD.Window.Visible)
            Assert.True(f.cmdImportCADFile.Enabled)
            Assert.False(f.cmdCleanDisplay.Enabled)

            f.cmdExit.PerformClick()
            ' Pumping lets the close messages run before IsDisposed is checked.
            Pump()
            Assert.True(f.IsDisposed)
            Assert.True(objCAMCAD.Window.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub StartWithDebugCodeIsRefusedAndCloses()
        ' This other bracketed code is refused with one licensing message, and the wizard closes
        ' itself. The extra Pump gives the message and the close time to happen.
        SetCommandLine("[FF]")
        Using d As New Dialogs
            Dim f = Shown(New frmMain)
            Pump()
            Assert.Equal({"CAMCAD was not licensed correctly for use with GardeRix"}, d.Messages)
            Assert.True(f.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub ImportCadFileLoadsBoardSetsOriginAndUnlocksNextSteps()
        SetCommandLine("[FCF6]")
        Dim stepForm As frmImportCADFile = Nothing
        ' The step action runs once, when the modal import step opens. It clicks import, whose
        ' file dialog the harness answers with the test board, then clicks close. stepForm is kept
        ' so it can be checked afterwards.
        Using d As New Dialogs(IO.Path.Combine(Folder, "TestBoard.cc"),
                               Sub(f)
                                   stepForm = CType(f, frmImportCADFile)
                                   stepForm.cmdImportCADFile.PerformClick()
                                   stepForm.cmdClose.PerformClick()
                               End Sub)
            Dim wizard = Shown(New frmMain)
            wizard.cmdImportCADFile.PerformClick()
            Pump()
            Assert.Empty(d.Messages)
            ' A finished step sets Tag to "OK", turns its status box lime, enables the next step
            ' and re-enables the wizard. The import also moves the board so that hole H1 sits at
            ' 0,0.
            Assert.Equal("OK", stepForm.Tag)
            Assert.Equal(Drawing.Color.Lime, wizard.picStatus(0).BackColor)
            Assert.True(wizard.cmdCleanDisplay.Enabled, "clean display step")
            Assert.True(wizard.Enabled, "wizard enabled")
            Dim hole = objCAMCAD.Document.Blocks(objCAMCAD.Document.BoardFile().Block).Data.First(Function(e) e.Name = "H1")
            Assert.Equal({0.0F, 0.0F}, {hole.X, hole.Y})
            wizard.cmdExit.PerformClick()
        End Using
    End Sub

    <Fact>
    Public Sub CleanDisplaySendsItsCommand()
        ' From here on, each step starts from StartWithBoard and is shown without a modal loop, so
        ' its buttons can be clicked directly. The CAD window's lblStatus shows the last command
        ' issued as "Command n".
        StartWithBoard()
        Dim f = Shown(New frmCleanDisplay)
        f.cmdCleanDisplay.PerformClick()
        Assert.Equal("OK", f.Tag)
        Assert.Equal("Command 33107", objCAMCAD.Window.lblStatus.Text)
    End Sub

    <Fact>
    Public Sub PanelizeAddsPanelHoldingTheBoard()
        StartWithBoard()
        Dim f = Shown(New frmPanelizeBoard)
        ' A Dialogs created without a file cancels any file dialog and records any message box, so
        ' an empty Messages list means the step raised neither. CheckForFileType(8) then confirms
        ' that the panel now exists.
        Using d As New Dialogs
            f.cmdPanelize.PerformClick()
            Assert.Empty(d.Messages)
        End Using
        Assert.Equal("OK", f.Tag)
        Assert.True(CheckForFileType(8))
    End Sub

    <Fact>
    Public Sub AlignPointsTagTwoTopAndTwoBottomFeatures()
        StartWithBoard()
        Dim f = Shown(New frmSetupAlignPoints)
        Using d As New Dialogs
            ' Top features are picked before the flip and bottom features after it. Pin lines in
            ' the CAD window's list are indented by four spaces. Each button stores the feature in
            ' its global, with pins written as "U1.1", and tags the feature or pin's
            ' SOLRAZO_COMMENT attribute with its role.
            Pick("FID1") : f.cmdSetTopAlign1.PerformClick()
            Pick("    U1.1") : f.cmdSetTopAlign2.PerformClick()
            f.cmdZoomIn.PerformClick()
            f.txtFind.Text = "U1" : f.cmdFind.PerformClick()
            f.cmdFlipBoard.PerformClick()
            Pick("FID3") : f.cmdSetBottomAlign1.PerformClick()
            Pick("FID4") : f.cmdSetBottomAlign2.PerformClick()
            f.cmdClose.PerformClick()
            Assert.Empty(d.Messages)
        End Using
        Assert.Equal({"FID1", "U1.1", "FID3", "FID4"}, {gsAlignTop1, gsAlignTop2, gsAlignBottom1, gsAlignBottom2})
        Assert.Equal("OK", f.Tag)
        Assert.Equal("TopAlign1", AttribsOf("FID1")("SOLRAZO_COMMENT"))
        Assert.Equal("TopAlign2", AttribsOf("U1", "1")("SOLRAZO_COMMENT"))
        Assert.Equal("BottomAlign2", AttribsOf("FID4")("SOLRAZO_COMMENT"))
    End Sub

    <Fact>
    Public Sub AlignPointsRejectWrongSideAndWholeComponent()
        StartWithBoard()
        Dim f = Shown(New frmSetupAlignPoints)
        Using d As New Dialogs
            ' Using a bottom button before flipping, and picking a whole component, each raise one
            ' message and store nothing. Tag stays "" because the step never completes.
            Pick("FID3") : f.cmdSetBottomAlign1.PerformClick()
            Pick("U1") : f.cmdSetTopAlign1.PerformClick()
            f.cmdClose.PerformClick()
            Assert.Equal(2, d.Messages.Count)
            Assert.StartsWith("Use the Flip Board button to select the BOTTOM side", d.Messages(0))
            Assert.StartsWith("Component Selected", d.Messages(1))
        End Using
        Assert.Equal("", f.txtAlignBottom1.Text)
        Assert.Equal("", f.txtAlignTop1.Text)
        Assert.Equal("", f.Tag)
        Assert.False(AttribsOf("FID3").ContainsKey("SOLRAZO_COMMENT"))
    End Sub

    <Fact>
    Public Sub AlignPointPickedAgainMovesItsTagToTheNewFeature()
        StartWithBoard()
        Dim f = Shown(New frmSetupAlignPoints)
        Using d As New Dialogs
            ' Setting the same role a second time moves the tag: the earlier feature or pin loses
            ' its SOLRAZO_COMMENT, and the new one gets it.
            Pick("FID1") : f.cmdSetTopAlign1.PerformClick()
            Pick("FID2") : f.cmdSetTopAlign1.PerformClick()
            Pick("    U1.1") : f.cmdSetTopAlign2.PerformClick()
            Pick("    U1.2") : f.cmdSetTopAlign2.PerformClick()
            Assert.Empty(d.Messages)
        End Using
        Assert.Equal({"FID2", "U1.2"}, {gsAlignTop1, gsAlignTop2})
        Assert.False(AttribsOf("FID1").ContainsKey("SOLRAZO_COMMENT"))
        Assert.Equal("TopAlign1", AttribsOf("FID2")("SOLRAZO_COMMENT"))
        Assert.False(AttribsOf("U1", "1").ContainsKey("SOLRAZO_COMMENT"))
        Assert.Equal("TopAlign2", AttribsOf("U1", "2")("SOLRAZO_COMMENT"))
    End Sub

    <Fact>
    Public Sub SetLayersSendsBothLayerCommands()
        StartWithBoard()
        Dim f = Shown(New frmSetLayers)
        f.cmdSetLayers.PerformClick()
        Assert.Equal("OK", f.Tag)
        ' The step sends both layer commands, but the status shows only the last one.
        Assert.Equal("Command " & CAMCADAPI.CCAPIObject.iCmdLayerSetEntityDisplay, objCAMCAD.Window.lblStatus.Text)
    End Sub

    <Fact>
    Public Sub DeviceTyperRunsAndPlacesCadAgainOnClose()
        StartWithBoard()
        Using d As New Dialogs
            ' Showing the step issues its command straight away. After close, the CAD window is
            ' visible again.
            Dim f = Shown(New frmDeviceTyper)
            Assert.Equal("Command 674", objCAMCAD.Window.lblStatus.Text)
            f.cmdClose.PerformClick()
            Assert.Empty(d.Messages)
        End Using
        Assert.True(objCAMCAD.Window.Visible)
    End Sub

    <Fact>
    Public Sub ComponentValuesListEachComponentWithItsValue()
        StartWithBoard()
        Dim f = Shown(New frmComponentValues)
        ' Each entry is the component name and its value joined by a comma, in board order.
        Assert.Equal({"U1,74HC00", "R1,10k", "C1,100n"}, f.List1.Items.Cast(Of String))
    End Sub

    <Fact>
    Public Sub PinOffsettingRunsBreakDirectionsAndFinds()
        StartWithBoard()
        Dim f = Shown(New frmPinOffsetting)
        ' Showing the step runs the break-directions command, and Find then zooms to the typed
        ' name.
        Assert.Equal("Command " & CAMCADAPI.CAMCADCommands.cmdAutoFixtureBreakDirections, objCAMCAD.Window.lblStatus.Text)
        f.txtFind.Text = "R1"
        f.cmdFind.PerformClick()
        Assert.Equal("Zoomed to R1", objCAMCAD.Window.lblStatus.Text)
    End Sub

    <Fact>
    Public Sub TestAttributeIsSetOnPointsAndPinsAndRemoved()
        StartWithBoard()
        Dim f = Shown(New frmSetupTestPoints)
        Using d As New Dialogs
            ' A named point shows its own name. The unnamed point shows "Vx3.5y2" instead. Remove
            ' clears TEST only from the last pick, R1.1, and empties the text box, while TP1 keeps
            ' its attribute.
            Pick("TP1") : f.cmdSetTestAttribute.PerformClick()
            Assert.Equal("TP1", f.txtTestPoint.Text)
            Pick("(unnamed)") : f.cmdSetTestAttribute.PerformClick()
            Assert.Equal("Vx3.5y2", f.txtTestPoint.Text)
            Pick("    R1.1") : f.cmdSetTestAttribute.PerformClick()
            Assert.True(AttribsOf("R1", "1").ContainsKey("TEST"))
            f.cmdRemoveTestAttribute.PerformClick()
            Assert.Empty(d.Messages)
        End Using
        Assert.True(AttribsOf("TP1").ContainsKey("TEST"))
        Assert.False(AttribsOf("R1", "1").ContainsKey("TEST"))
        Assert.Equal("", f.txtTestPoint.Text)
    End Sub

    <Fact>
    Public Sub TestAttributeRefusesFiducial()
        StartWithBoard()
        Dim f = Shown(New frmSetupTestPoints)
        Using d As New Dialogs
            ' A fiducial is refused with a single message and gets no TEST attribute.
            Pick("FID1") : f.cmdSetTestAttribute.PerformClick()
            Assert.Single(d.Messages)
            Assert.StartsWith("Fiducial Selected", d.Messages(0))
        End Using
        Assert.False(AttribsOf("FID1").ContainsKey("TEST"))
    End Sub

    <Fact>
    Public Sub ExportWritesSolrazoFile()
        StartWithBoard()
        Dim sFile = IO.Path.Combine(IO.Path.GetTempPath(), "GardeRix.Tests.SOLRAZO")
        ' The file is deleted first, so reading it afterwards proves that this run wrote it. The
        ' second line carries the header, and a FIDUCIAL row names the board and FID1.
        IO.File.Delete(sFile)
        Dim f = Shown(New frmExportSOLRAZOFile)
        Using d As New Dialogs(sFile)
            f.cmdExportSOLRAZOFile.PerformClick()
            Assert.Empty(d.Messages)
        End Using
        Assert.Equal("OK", f.Tag)
        Dim lines = IO.File.ReadAllLines(sFile)
        Assert.StartsWith("""SOLRAZO ASCII CAD""", lines(1))
        Assert.Contains(lines, Function(l) l.StartsWith("""FIDUCIAL"",""Test Board"",""FID1"""))
    End Sub

    <Fact>
    Public Sub SavedCcFileLoadsAgain()
        StartWithBoard()
        Pick("TP1")
        Dim iKeyword As Integer
        objCAMCAD.GetKeywordIndex("TEST", iKeyword)
        ' TEST is set on TP1 through the CAD program's own calls, so that finding it after the
        ' reload shows the saved file carried it.
        objCAMCAD.SetDataCurrentAttrib(objCAMCAD.Selection(0).Key, objCAMCAD.Selection(0).Value)
        objCAMCAD.SetAttribValue(iKeyword, "", -1)
        Dim sFile = IO.Path.Combine(IO.Path.GetTempPath(), "GardeRix.Tests.CC")
        IO.File.Delete(sFile)
        Dim f = Shown(New frmSaveCCFile)
        Using d As New Dialogs(sFile)
            f.cmdSaveCCFile.PerformClick()
            Assert.Empty(d.Messages)
        End Using
        Assert.Equal("OK", f.Tag)

        StartCAD()
        ' The flag is cleared after StartCAD has set it True. With it cleared, the import step
        ' offers "Load CC File", and that button loads the saved file into the fresh CAD program.
        gbDeveloper = False
        Dim load = Shown(New frmImportCADFile)
        Using d As New Dialogs(sFile)
            load.cmdImportCADFile.PerformClick()
            Assert.Empty(d.Messages)
        End Using
        Assert.Equal("Load CC File", load.cmdImportCADFile.Text)
        Assert.Equal("OK", load.Tag)
        Assert.True(AttribsOf("TP1").ContainsKey("TEST"))
    End Sub

    <Fact>
    Public Sub EveryStepShowsItsInstructionsAndHelp()
        StartWithBoard()
        Dim forms As Form() = {New frmImportCADFile, New frmCleanDisplay, New frmPanelizeBoard, New frmSetupAlignPoints, New frmSetLayers, New frmDeviceTyper,
                               New frmComponentValues, New frmPinOffsetting, New frmSetupTestPoints, New frmExportSOLRAZOFile, New frmSaveCCFile}
        Using d As New Dialogs
            ' Each step has exactly one RichTextBox, filled with instructions, and its web-help
            ' button raises no message box. Each form is hidden before the next is shown.
            For Each f In forms
                Shown(f)
                Dim rtb = f.Controls.OfType(Of RichTextBox)().Single()
                Assert.False(String.IsNullOrWhiteSpace(rtb.Text), f.Name)
                CType(f.Controls("cmdWebHelp"), Button).PerformClick()
                f.Hide()
            Next
            Assert.Empty(d.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub AlignPointsFlipTurnsBoardOnSecondVisit()
        StartWithBoard()
        Dim f1 = Shown(New frmSetupAlignPoints)
        f1.cmdFlipBoard.PerformClick()
        f1.cmdClose.PerformClick()
        Dim f2 = Shown(New frmSetupAlignPoints)
        Using d As New Dialogs
            ' A single flip on the second visit is enough for the bottom pick to be accepted, even
            ' though the first visit had already flipped before closing.
            f2.cmdFlipBoard.PerformClick()
            Pick("FID3") : f2.cmdSetBottomAlign1.PerformClick()
            Assert.Empty(d.Messages)
        End Using
        Assert.Equal("FID3", gsAlignBottom1)
    End Sub

End Class
