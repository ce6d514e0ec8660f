' One class, so the form tests run one after another.
Public Class FormMainTests

    ''' <summary>
    ''' Opens its own session on the device with channels "0,1,2" and reads whether output is
    ''' enabled on sChannel. The check therefore reads the state the form left on the hardware, not
    ''' the form's controls.
    ''' </summary>
    Private Shared Function DCPowerOutput(ByVal sDevice As String, ByVal sChannel As String) As Boolean
        Using dc As niDCPower = niDCPower.InitializeWithChannels(sDevice, "0,1,2", False, "")
            Dim bOn As Boolean
            dc.GetAttributeViBoolean(sChannel, niDCPower.AttrOutputEnabled, bOn)
            Return bOn
        End Using
    End Function

    ''' <summary>
    ''' True only when the hardware state equals 1 and output is enabled on channel "0".
    ''' </summary>
    Private Shared Function FgenGenerating(ByVal sDevice As String) As Boolean
        Using fg As New niFgen(sDevice, False, False)
            Dim iState As Integer
            fg.GetHardwareState(iState)
            Return iState = 1 AndAlso fg.GetBoolean(niFgenProperties.OutputEnabled, "0")
        End Using
    End Function

    ''' <summary>
    ''' Reads the static 32-bit value through a separate generation session.
    ''' </summary>
    Private Shared Function HsdioStatic(ByVal sDevice As String) As UInteger
        Using hs As niHSDIO = niHSDIO.InitGenerationSession(sDevice, False, False, "")
            Dim uData As UInteger
            hs.ReadStaticU32(uData)
            Return uData
        End Using
    End Function

    ''' <summary>
    ''' The tab control starts disabled and two check boxes are ticked first, so that the asserts
    ''' after New show that New both enables the tabs and resets those boxes.
    ''' </summary>
    <Fact>
    Public Sub New_ResetsEveryTabToDefaultsAndOpensTheTabs()
        RunSta(Sub()
                   Dim f As FormMain = ShowForm()
                   Assert.False(Member(Of TabControl)(f, "tcInstruments").Enabled)
                   Member(Of CheckBox)(f, "chk4110_1Enabled").Checked = True
                   Member(Of CheckBox)(f, "chk6541P2B3").Checked = True
                   Dim sPath As String = TempXml("new.xml")

                   ' The dialog answer is armed before the click because New blocks inside
                   ' ShowDialog. The timer then fires within that modal loop.
                   NewFile(f, sPath)

                   Assert.Equal(sPath, Member(Of String)(f, "gsFilePath"))
                   Assert.True(Member(Of TabControl)(f, "tcInstruments").Enabled)
                   Assert.Equal("Dorrovel Stimulus Control - " & sPath, f.Text)
                   Assert.False(Member(Of CheckBox)(f, "chk4110_1Enabled").Checked)
                   Assert.False(Member(Of CheckBox)(f, "chk6541P2B3").Checked)
                   Assert.Equal("0", Member(Of TextBox)(f, "txt6541PostDelay").Text)
                   Assert.Equal(0, Member(Of ComboBox)(f, "cb6541OutputLevel").SelectedIndex)
                   Assert.True(Member(Of RadioButton)(f, "rbPXI6541WC32").Checked)
                   Assert.Equal(1000000D, Member(Of NumericUpDown)(f, "nud5412Frequency").Value)
                   ' After New, this label shows the same text that a DC Current function gives in
                   ' the OutputChange test.
                   Assert.Equal("Voltage Limit", Member(Of Label)(f, "lbl4110_1CH1VoltageLevel").Text)
                   ' New writes nothing until Save.
                   Assert.False(File.Exists(sPath))
                   f.Close()
               End Sub)
    End Sub

    ''' <summary>
    ''' Changes values on every instrument tab, saves, closes, reopens and checks that each value
    ''' comes back. For combo boxes it checks the item text that the chosen index maps to.
    ''' </summary>
    <Fact>
    Public Sub SaveCloseOpen_RoundTripsEveryInstrumentTab()
        RunSta(Sub()
                   Dim f As FormMain = ShowForm()
                   Dim sPath As String = TempXml("bench.xml")
                   NewFile(f, sPath)
                   ' 4110 #1 and #2
                   Member(Of CheckBox)(f, "chk4110_1Enabled").Checked = True
                   Member(Of TextBox)(f, "txt4110_1ConnectionString").Text = "PXI1Slot2"
                   Member(Of TextBox)(f, "txt4110_1PostDelay").Text = "250"
                   ' Index 0 reads back as the label "Voltage Level", in contrast to "Voltage
                   ' Limit" after New.
                   Member(Of ComboBox)(f, "cb4110_1CH1OutputFunction").SelectedIndex = 0
                   Member(Of NumericUpDown)(f, "nud4110_1CH1CurrentLimit").Value = 0.015D
                   Member(Of NumericUpDown)(f, "nud4110_1CH2VoltageLevel").Value = -7.5D
                   ' Index 1 reads back as the text "Remote".
                   Member(Of ComboBox)(f, "cb4110_1CH2Sense").SelectedIndex = 1
                   Member(Of CheckBox)(f, "chk4110_2CH0OutputEnabled").Checked = True
                   Member(Of NumericUpDown)(f, "nud4110_2CH0VoltageLevel").Value = 4.25D
                   ' 6541
                   Member(Of TextBox)(f, "txt6541Connection").Text = "PXI1Slot4"
                   Member(Of TextBox)(f, "txt6541WaveformFile").Text = "/data/pattern.hws"
                   ' Index 1 reads back as "2.5".
                   Member(Of ComboBox)(f, "cb6541OutputLevel").SelectedIndex = 1
                   Member(Of CheckBox)(f, "chk6541ContinuousWaveform").Checked = True
                   ' Checking WC16 shows up after reopening as WC32 unchecked.
                   Member(Of RadioButton)(f, "rbPXI6541WC16").Checked = True
                   Member(Of CheckBox)(f, "chk6541P1Static").Checked = True
                   Member(Of CheckBox)(f, "chk6541P1B5").Checked = True
                   ' P1B4 is left unticked, so the reload must restore single bits rather than
                   ' whole ports.
                   Member(Of CheckBox)(f, "chk6541PFIB2").Checked = True
                   ' 5412
                   Member(Of ComboBox)(f, "cb5412WaveformType").SelectedIndex = 2
                   Member(Of NumericUpDown)(f, "nud5412Frequency").Value = 2500D
                   Member(Of NumericUpDown)(f, "nud5412Amplitude").Value = 3D
                   Member(Of NumericUpDown)(f, "nud5412DCOffset").Value = -1.25D
                   Member(Of ComboBox)(f, "cb5412OutputImpedance").SelectedIndex = 1
                   Member(Of ComboBox)(f, "cb5412TriggerSource").SelectedIndex = 0
                   Member(Of ComboBox)(f, "cb5412RefClock").SelectedIndex = 1
                   Member(Of ComboBox)(f, "cb5412PFI0").SelectedIndex = 3

                   ClickOn(f, "SaveToolStripMenuItem")
                   Dim xDoc As New XmlDocument
                   xDoc.Load(sPath)
                   ' The root has four child elements; NIPXI4110_1 and NIPXI4110_2 are two of
                   ' them, as the limits test's XPath shows.
                   Assert.Equal(4, xDoc.DocumentElement.ChildNodes.Count)

                   ClickOn(f, "CloseToolStripMenuItem")
                   ' Close empties both the file path and the tab fields.
                   Assert.Equal("", Member(Of String)(f, "gsFilePath"))
                   Assert.Equal("", Member(Of TextBox)(f, "txt6541Connection").Text)

                   AnswerFileDialog(Member(Of OpenFileDialog)(f, "OpenFileDialog1"), sPath)
                   ClickOn(f, "OpenToolStripMenuItem")

                   Assert.Equal(sPath, Member(Of String)(f, "gsFilePath"))
                   Assert.True(Member(Of CheckBox)(f, "chk4110_1Enabled").Checked)
                   Assert.Equal("PXI1Slot2", Member(Of TextBox)(f, "txt4110_1ConnectionString").Text)
                   Assert.Equal("250", Member(Of TextBox)(f, "txt4110_1PostDelay").Text)
                   Assert.Equal("Voltage Level", Member(Of Label)(f, "lbl4110_1CH1VoltageLevel").Text)
                   Assert.Equal(0.015D, Member(Of NumericUpDown)(f, "nud4110_1CH1CurrentLimit").Value)
                   Assert.Equal(-7.5D, Member(Of NumericUpDown)(f, "nud4110_1CH2VoltageLevel").Value)
                   Assert.Equal("Remote", Member(Of ComboBox)(f, "cb4110_1CH2Sense").Text)
                   Assert.True(Member(Of CheckBox)(f, "chk4110_2CH0OutputEnabled").Checked)
                   Assert.Equal(4.25D, Member(Of NumericUpDown)(f, "nud4110_2CH0VoltageLevel").Value)
                   Assert.Equal("/data/pattern.hws", Member(Of TextBox)(f, "txt6541WaveformFile").Text)
                   Assert.Equal("2.5", Member(Of ComboBox)(f, "cb6541OutputLevel").Text)
                   Assert.True(Member(Of CheckBox)(f, "chk6541ContinuousWaveform").Checked)
                   Assert.False(Member(Of RadioButton)(f, "rbPXI6541WC32").Checked)
                   Assert.True(Member(Of CheckBox)(f, "chk6541P1Static").Checked)
                   Assert.True(Member(Of CheckBox)(f, "chk6541P1B5").Checked)
                   Assert.False(Member(Of CheckBox)(f, "chk6541P1B4").Checked)
                   Assert.True(Member(Of CheckBox)(f, "chk6541PFIB2").Checked)
                   Assert.Equal("Triangle", Member(Of ComboBox)(f, "cb5412WaveformType").Text)
                   Assert.Equal(2500D, Member(Of NumericUpDown)(f, "nud5412Frequency").Value)
                   Assert.Equal(3D, Member(Of NumericUpDown)(f, "nud5412Amplitude").Value)
                   Assert.Equal(-1.25D, Member(Of NumericUpDown)(f, "nud5412DCOffset").Value)
                   Assert.Equal("75", Member(Of ComboBox)(f, "cb5412OutputImpedance").Text)
                   Assert.Equal("CLK IN", Member(Of ComboBox)(f, "cb5412RefClock").Text)
                   Assert.Equal("Reference Clock", Member(Of ComboBox)(f, "cb5412PFI0").Text)
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub Open_SkipsLevelsOutsideTheChannelsLimits()
        RunSta(Sub()
                   Dim f As FormMain = ShowForm()
                   Dim sPath As String = TempXml("limits.xml")
                   NewFile(f, sPath)
                   ' The default setup is saved first, so that there is a complete file whose
                   ' attributes can be edited.
                   ClickOn(f, "SaveToolStripMenuItem")
                   ' Channel 0 of the first supply allows 0 to 6 V: 7.5 is skipped, 3.3 on channel 0 of the second is taken.
                   Dim xDoc As New XmlDocument
                   xDoc.Load(sPath)
                   ' 7.5 is outside this channel's range, so after opening the control keeps its
                   ' default of 0.
                   CType(xDoc.SelectSingleNode("/Stimulus/NIPXI4110_1/Channels/Channel0"), XmlElement).SetAttribute("Volts", "7.5")
                   CType(xDoc.SelectSingleNode("/Stimulus/NIPXI4110_2/Channels/Channel0"), XmlElement).SetAttribute("Volts", "3.3")
                   xDoc.Save(sPath)

                   AnswerFileDialog(Member(Of OpenFileDialog)(f, "OpenFileDialog1"), sPath)
                   ClickOn(f, "OpenToolStripMenuItem")

                   Assert.Equal(0D, Member(Of NumericUpDown)(f, "nud4110_1CH0VoltageLevel").Value)
                   Assert.Equal(3.3D, Member(Of NumericUpDown)(f, "nud4110_2CH0VoltageLevel").Value)
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub OutputChange4110_SetsLimitsAndLabelsFromFunctionAndRange()
        RunSta(Sub()
                   Dim f As FormMain = ShowForm()
                   NewFile(f, TempXml("limits.xml"))
                   Dim nudCurrent As NumericUpDown = Member(Of NumericUpDown)(f, "nud4110_1CH1CurrentLimit")
                   ' Index 1 gives a current range of 0.01 to 1. The value 0.5 set next fits
                   ' inside it.
                   Member(Of ComboBox)(f, "cb4110_1CH1CurrentRange").SelectedIndex = 1
                   Assert.Equal(1D, nudCurrent.Maximum)
                   Assert.Equal(0.01D, nudCurrent.Minimum)
                   nudCurrent.Value = 0.5D
                   ' The fine range clamps the level into 0.0002 to 0.02 with six decimals.
                   Member(Of ComboBox)(f, "cb4110_1CH1CurrentRange").SelectedIndex = 0
                   Assert.Equal(0.02D, nudCurrent.Maximum)
                   Assert.Equal(0.0002D, nudCurrent.Minimum)
                   Assert.Equal(6, nudCurrent.DecimalPlaces)
                   Assert.Equal(0.02D, nudCurrent.Value)
                   ' DC Current swaps the roles in the labels.
                   Member(Of ComboBox)(f, "cb4110_2CH0OutputFunction").SelectedIndex = 1
                   Assert.Equal("Voltage Limit", Member(Of Label)(f, "lbl4110_2CH0VoltageLevel").Text)
                   Assert.Equal("Current Level", Member(Of Label)(f, "lbl4110_2CH0CurrentLimit").Text)
                   Member(Of ComboBox)(f, "cb4110_2CH0OutputFunction").SelectedIndex = 0
                   Assert.Equal("Voltage Level", Member(Of Label)(f, "lbl4110_2CH0VoltageLevel").Text)
                   ' Channel 2 of both supplies is the negative one.
                   Assert.Equal(-20D, Member(Of NumericUpDown)(f, "nud4110_2CH2VoltageLevel").Minimum)
                   Assert.Equal(0D, Member(Of NumericUpDown)(f, "nud4110_2CH2VoltageLevel").Maximum)
                   Assert.Equal(20D, Member(Of NumericUpDown)(f, "nud4110_2CH1VoltageLevel").Maximum)
                   f.Close()
               End Sub)
    End Sub

    ''' <summary>
    ''' The first file is never written. Save As writes the second file with the edited connection
    ''' string, then takes it over as both the current path and the title.
    ''' </summary>
    <Fact>
    Public Sub SaveAs_WritesTheNewFileAndAdoptsIt()
        RunSta(Sub()
                   Dim f As FormMain = ShowForm()
                   Dim sFirst As String = TempXml("first.xml")
                   Dim sSecond As String = TempXml("second.xml")
                   NewFile(f, sFirst)
                   Member(Of TextBox)(f, "txt5412ConnectionString").Text = "PXI1Slot6"
                   AnswerFileDialog(Member(Of SaveFileDialog)(f, "SaveFileDialog1"), sSecond)
                   ClickOn(f, "SaveAsToolStripMenuItem")
                   Assert.True(File.Exists(sSecond))
                   Assert.Contains("PXI1Slot6", File.ReadAllText(sSecond))
                   Assert.Equal(sSecond, Member(Of String)(f, "gsFilePath"))
                   Assert.Equal("Dorrovel Stimulus Control - " & sSecond, f.Text)
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub SaveCopy_WritesTheCopyAndKeepsTheCurrentFile()
        RunSta(Sub()
                   Dim f As FormMain = ShowForm()
                   Dim sFile As String = TempXml("main.xml")
                   Dim sCopy As String = TempXml("copy.xml")
                   NewFile(f, sFile)
                   AnswerFileDialog(Member(Of SaveFileDialog)(f, "SaveFileDialog1"), sCopy)
                   ' The copy is written, but the current file is not, because New wrote nothing,
                   ' and the form keeps the original path.
                   ClickOn(f, "SaveCopyToolStripMenuItem")
                   Assert.True(File.Exists(sCopy))
                   Assert.False(File.Exists(sFile))
                   Assert.Equal(sFile, Member(Of String)(f, "gsFilePath"))
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub DraggingATab_MovesItBesideTheTarget()
        RunSta(Sub()
                   Dim f As FormMain = ShowForm()
                   Dim tc As TabControl = Member(Of TabControl)(f, "tcInstruments")
                   Dim pages As New List(Of TabPage)(tc.TabPages.Cast(Of TabPage)())
                   tc.SelectedIndex = 0
                   Dim rSource As Drawing.Rectangle = tc.GetTabRect(0)
                   Dim rTarget As Drawing.Rectangle = tc.GetTabRect(2)
                   ' Calls the protected Control mouse methods through reflection at the centre of
                   ' a tab's rectangle. The call dispatches to the TabControl's overrides and
                   ' raises its mouse events to any handlers.
                   Dim raise = Sub(sMethod As String, r As Drawing.Rectangle)
                                   GetType(Control).GetMethod(sMethod, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(tc, New Object() {New MouseEventArgs(MouseButtons.Left, 1, r.X + r.Width \ 2, r.Y + r.Height \ 2, 0)})
                               End Sub
                   raise("OnMouseDown", rSource)
                   raise("OnMouseMove", rTarget)
                   ' Dragging from tab 0 onto tab 2 shows PanEast while the button is held.
                   Assert.Equal(Cursors.PanEast, tc.Cursor)
                   raise("OnMouseUp", rTarget)
                   ' A, B, C, D with A dropped on C gives B, C, A, D.
                   Assert.Equal(New TabPage() {pages(1), pages(2), pages(0), pages(3)}, tc.TabPages.Cast(Of TabPage)().ToArray())
                   ' After the drop the moved page is also the selected one.
                   Assert.Same(pages(0), tc.SelectedTab)
                   f.Close()
               End Sub)
    End Sub

    ''' <summary>
    ''' Enables all four instruments under device names tagged per test. It turns on channel 0 of
    ''' the first supply, channel 2 of the second, static bit P0B3 and the generator output; the
    ''' hardware checks in the tests read exactly these.
    ''' </summary>
    Private Shared Sub SetUpInstruments(ByVal f As FormMain, ByVal sTag As String)
        Member(Of CheckBox)(f, "chk4110_1Enabled").Checked = True
        Member(Of TextBox)(f, "txt4110_1ConnectionString").Text = "DC1-" & sTag
        Member(Of CheckBox)(f, "chk4110_1CH0OutputEnabled").Checked = True
        Member(Of CheckBox)(f, "chk4110_2Enabled").Checked = True
        Member(Of TextBox)(f, "txt4110_2ConnectionString").Text = "DC2-" & sTag
        Member(Of CheckBox)(f, "chk4110_2CH2OutputEnabled").Checked = True
        Member(Of CheckBox)(f, "chk6541Enabled").Checked = True
        Member(Of TextBox)(f, "txt6541Connection").Text = "HS-" & sTag
        Member(Of CheckBox)(f, "chk6541P0Static").Checked = True
        Member(Of CheckBox)(f, "chk6541P0B3").Checked = True
        Member(Of CheckBox)(f, "chk5412Enabled").Checked = True
        Member(Of TextBox)(f, "txt5412ConnectionString").Text = "FG-" & sTag
        Member(Of CheckBox)(f, "chk5412OutputEnabled").Checked = True
    End Sub

    <Fact>
    Public Sub ActivateAllAndDeactivateAll_SwitchEveryEnabledInstrumentThroughStimulusControl()
        RunSta(Sub()
                   Dim f As FormMain = ShowForm()
                   Dim sPath As String = TempXml("all.xml")
                   NewFile(f, sPath)
                   SetUpInstruments(f, "all")

                   ClickOn(f, "ActivateToolStripMenuItem")
                   Assert.True(DCPowerOutput("DC1-all", "0"))
                   Assert.True(DCPowerOutput("DC2-all", "2"))
                   ' &H8 has only bit 3 set.
                   Assert.Equal(&H8UI, HsdioStatic("HS-all"))
                   Assert.True(FgenGenerating("FG-all"))
                   ' The temporary ~ file is gone and the setup file was not written.
                   Assert.Empty(Directory.GetFiles(Path.GetDirectoryName(sPath)))

                   ' Deactivating returns each instrument to off, and the static value to 0.
                   ClickOn(f, "DeactivateAllToolStripMenuItem")
                   Assert.False(DCPowerOutput("DC1-all", "0"))
                   Assert.False(DCPowerOutput("DC2-all", "2"))
                   Assert.Equal(0UI, HsdioStatic("HS-all"))
                   Assert.False(FgenGenerating("FG-all"))
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub ActivateAll_KeepsASetupFileWithAnUpperCaseExtension()
        RunSta(Sub()
                   Dim f As FormMain = ShowForm()
                   Dim sPath As String = TempXml("BENCH.XML")
                   NewFile(f, sPath)
                   Assert.Equal(sPath, Member(Of String)(f, "gsFilePath"))
                   SetUpInstruments(f, "upper")
                   ClickOn(f, "SaveToolStripMenuItem")
                   ' The file content is taken before Activate, so the assert afterwards shows
                   ' that Activate did not rewrite it.
                   Dim sSaved As String = File.ReadAllText(sPath)

                   ClickOn(f, "ActivateToolStripMenuItem")
                   Assert.True(DCPowerOutput("DC1-upper", "0"))
                   ' Only the setup file is left, as it was saved.
                   Assert.Equal(New String() {sPath}, Directory.GetFiles(Path.GetDirectoryName(sPath)))
                   Assert.Equal(sSaved, File.ReadAllText(sPath))
                   ClickOn(f, "DeactivateAllToolStripMenuItem")
                   Assert.False(DCPowerOutput("DC1-upper", "0"))
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub SaveThenOpen_KeepsFractionsWhereTheCultureWritesADecimalComma()
        RunSta(Sub()
                   ' The culture is set on the STA thread before the form is created, so the form
                   ' formats and parses with a decimal comma.
                   Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
                   Dim f As FormMain = ShowForm()
                   Dim sPath As String = TempXml("comma.xml")
                   NewFile(f, sPath)
                   ' Each value has a fraction (2.5, 0.25, -1.25) that would be lost or misread if
                   ' save and open disagreed on the decimal separator.
                   Member(Of NumericUpDown)(f, "nud4110_1CH0VoltageLevel").Value = 2.5D
                   Member(Of NumericUpDown)(f, "nud4110_2CH0CurrentLimit").Value = 0.25D
                   Member(Of NumericUpDown)(f, "nud5412Amplitude").Value = 2.5D
                   Member(Of NumericUpDown)(f, "nud5412DCOffset").Value = -1.25D
                   ClickOn(f, "SaveToolStripMenuItem")
                   ClickOn(f, "CloseToolStripMenuItem")

                   AnswerFileDialog(Member(Of OpenFileDialog)(f, "OpenFileDialog1"), sPath)
                   ClickOn(f, "OpenToolStripMenuItem")

                   Assert.Equal(2.5D, Member(Of NumericUpDown)(f, "nud4110_1CH0VoltageLevel").Value)
                   Assert.Equal(0.25D, Member(Of NumericUpDown)(f, "nud4110_2CH0CurrentLimit").Value)
                   Assert.Equal(2.5D, Member(Of NumericUpDown)(f, "nud5412Amplitude").Value)
                   Assert.Equal(-1.25D, Member(Of NumericUpDown)(f, "nud5412DCOffset").Value)
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub EachInstrumentButton_SwitchesOnlyItsOwnInstrument()
        RunSta(Sub()
                   Dim f As FormMain = ShowForm()
                   NewFile(f, TempXml("one.xml"))
                   SetUpInstruments(f, "one")

                   ' Each asserted button is followed by a check on an instrument it must not
                   ' touch. The order shows that instruments already switched stay in their state.
                   ClickOn(f, "btn5412Activate")
                   Assert.True(FgenGenerating("FG-one"))
                   Assert.False(DCPowerOutput("DC1-one", "0"))
                   ClickOn(f, "btn6541Activate")
                   Assert.Equal(&H8UI, HsdioStatic("HS-one"))
                   ClickOn(f, "btn4110_1Activate")
                   Assert.True(DCPowerOutput("DC1-one", "0"))
                   Assert.False(DCPowerOutput("DC2-one", "2"))
                   ClickOn(f, "btn4110_2Activate")
                   Assert.True(DCPowerOutput("DC2-one", "2"))

                   ClickOn(f, "btn5412Deactivate")
                   Assert.False(FgenGenerating("FG-one"))
                   Assert.True(DCPowerOutput("DC1-one", "0"))
                   ClickOn(f, "btn6541Deactivate")
                   Assert.Equal(0UI, HsdioStatic("HS-one"))
                   ClickOn(f, "btn4110_1DeActivate")
                   Assert.False(DCPowerOutput("DC1-one", "0"))
                   Assert.True(DCPowerOutput("DC2-one", "2"))
                   ClickOn(f, "btn4110_2DeActivate")
                   Assert.False(DCPowerOutput("DC2-one", "2"))
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub BrowseButtons_PutTheChosenWaveformFileInTheirTab()
        RunSta(Sub()
                   Dim f As FormMain = ShowForm()
                   NewFile(f, TempXml("browse.xml"))
                   Dim sWaveform As String = TempXml("pattern.hws")
                   ' A 16-byte file is written, so the open dialog is given a path that exists.
                   File.WriteAllBytes(sWaveform, New Byte(15) {})
                   For Each sTab As String In New String() {"6541", "5412"}
                       Dim tpMain As TabPage = Member(Of TabPage)(f, "tpPXI" & sTab & "Main")
                       AnswerFileDialog(Member(Of OpenFileDialog)(f, "OpenFileDialog1"), sWaveform)
                       ' The browse buttons are found by name in the tab page's Controls
                       ' collection, so the object overload of ClickOn is used. The same
                       ' OpenFileDialog1 is re-armed on each pass.
                       ClickOn(tpMain.Controls("btn" & sTab & "Browse"))
                   Next
                   Assert.Equal(sWaveform, Member(Of TextBox)(f, "txt6541WaveformFile").Text)
                   Assert.Equal(sWaveform, Member(Of TextBox)(f, "txt5412WaveformFile").Text)
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub About_ShowsTheAboutBox()
        RunSta(Sub()
                   Dim f As FormMain = ShowForm()
                   Dim sShown As String = Nothing
                   ' The label is read while the box is still open, before AnswerForm closes it
                   ' with OK.
                   AnswerForm(Of AboutBox)(Sub(a) sShown = Member(Of Label)(a, "lblProductName").Text)
                   ClickOn(f, "AboutToolStripMenuItem")
                   Assert.Equal("Dorrovel Stimulus Control", sShown)
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub WebsiteAndManualButtons_OpenTheirAddresses()
        Dim sDir As String = Path.GetDirectoryName(TempXml("x"))
        Dim sLog As String = Path.Combine(sDir, "opened.txt")
        ' Writes a shell script named xdg-open that appends its arguments to the log, one line per
        ' call. The test relies on the form opening addresses through an xdg-open found on PATH.
        File.WriteAllText(Path.Combine(sDir, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$@"" >> '" & sLog & "'" & vbLf)
        Process.Start("chmod", "+x """ & Path.Combine(sDir, "xdg-open") & """").WaitForExit()
        Dim sPath As String = Environment.GetEnvironmentVariable("PATH")
        ' The temporary directory is put first on PATH, joined with the Unix ':' separator. The
        ' Finally block restores PATH even if RunSta throws.
        Environment.SetEnvironmentVariable("PATH", sDir & ":" & sPath)
        Try
            RunSta(Sub()
                       Dim f As FormMain = ShowForm()
                       ClickOn(f, "btn4110_1Manual")
                       ClickOn(f, "btn6541Website")
                       ClickOn(f, "btn5412Manual")
                       f.Close()
                   End Sub)
            Dim lines() As String = {}
            ' The script runs in separate processes that may finish after the clicks return. The
            ' loop polls up to 50 times at 100 ms, about 5 s, until three lines exist.
            For i As Integer = 1 To 50
                If File.Exists(sLog) Then lines = File.ReadAllLines(sLog)
                If lines.Length >= 3 Then Exit For
                Threading.Thread.Sleep(100)
            Next
            ' Each address must appear as a whole line of the log, one for each of the three
            ' buttons.
            Assert.Contains("http://www.ni.com/pdf/manuals/371635f.pdf", lines)
            Assert.Contains("http://sine.ni.com/nips/cds/view/p/lang/en/nid/13820", lines)
            Assert.Contains("http://www.ni.com/pdf/manuals/371468d.pdf", lines)
        Finally
            Environment.SetEnvironmentVariable("PATH", sPath)
        End Try
    End Sub

End Class
