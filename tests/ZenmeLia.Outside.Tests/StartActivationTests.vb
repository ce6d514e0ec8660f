''' <summary>
''' Runs the application's startup by reflection while a background thread waits for the splash
''' screen. When the splash status reports activation verification, the thread writes a one-year
''' prototype Developer activation into the activation module's private static fields. The test then
''' opens the options form and checks the prober list. Its Finally block closes the forms and
''' restores the activation fields and software mode, so later tests start without a prototype
''' activation.
''' </summary>
Public Class StartActivationTests

    ''' <summary>
    ''' Sub Main's Startup, with the activation state set while the start verifies the activation, as
    ''' a prototype activation code entered at the activation dialog leaves it: Tools > Options then
    ''' opens and offers the prototype probers (their names were cut from the list before the
    ''' activation had turned the feature on).
    ''' </summary>
    <Fact>
    Public Sub OptionsOpenAfterAPrototypeActivationAtStart()
        Dim sFolder As String = IO.Path.Combine(IO.Path.GetTempPath(), "outside-boards")
        IO.Directory.CreateDirectory(sFolder)
        Dim opts() As String = Split(New ClsDefaults().DefGeneral(), vbTab)
        ' Index 15 of the tab-separated default general options gets the temp folder; every other
        ' option keeps its default.
        opts(15) = sFolder
        ModRegistry.SetRegKey("General", Join(opts, vbTab), "Options")
        ModRegistry.SetRegKey("UserInstalled", "TRUE", "UserInstalled")
        Dim activation As Type = GetType(ClsDefaults).Assembly.GetType("ZenmeLia.Activation")
        ' Clearing the splash global makes the watcher below wait for the splash created by this
        ' start rather than an earlier one.
        SetGlobal("frmSplash", Nothing)
        ' Should the state not be set in time, the activation dialog is answered with Exit.
        Dim answer As New Timer With {.Interval = 500}
        AddHandler answer.Tick, Sub()
                                    For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(o) o.GetType().Name = "FormActivation").ToList()
                                        CType(Field(f, "cmdExit"), Button).PerformClick()
                                    Next
                                End Sub
        answer.Start()
        Dim watch As New Threading.Thread(
            Sub()
                ' Polls every 5 ms until Startup stores its splash form in the global.
                While GetGlobal("frmSplash") Is Nothing
                    Threading.Thread.Sleep(5)
                End While
                Dim status As Control = CType(Field(GetGlobal("frmSplash"), "lblStatus"), Control)
                ' The handler runs as the status text changes, so the fields are already set when
                ' the start goes on to verify the activation.
                AddHandler status.TextChanged, Sub()
                                                   If status.Text.StartsWith("Verifying Software Activation") Then
                                                       activation.GetField("amTrackerMode", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, [Enum].Parse(activation.GetNestedType("ActivationMode"), "Developer"))
                                                       activation.GetField("dTrackerExpirationDate", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, Today.AddYears(1))
                                                       activation.GetField("bPrototype", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, True)
                                                   End If
                                               End Sub
            End Sub)
        watch.Start()
        Dim options As Form = Nothing
        Try
            ' Startup gets "/Control" as its only argument and must return True for the test to
            ' continue.
            Assert.True(CBool(GetType(ClsDefaults).Assembly.GetType("ZenmeLia.ModGlobal").GetMethod("Startup").Invoke(Nothing, New Object() {New String() {"/Control"}})))
            options = CType(Activator.CreateInstance(GetType(ClsDefaults).Assembly.GetType("ZenmeLia.FormOptions")), Form)
            options.Show()
            Pump(500)
            Dim cbo As ComboBox = CType(Field(options, "cboProber"), ComboBox)
            ' Ten entries means the prototype probers were kept; selecting entry 8 must then
            ' enable the XY accuracy field.
            Assert.Equal(10, cbo.Items.Count)
            cbo.SelectedIndex = 8
            Assert.True(CType(Field(options, "txtXYAccuracy"), Control).Enabled)
        Finally
            answer.Dispose()
            options?.Close()
            CType(GetGlobal("frmSplash"), Form)?.Close()
            ' The prototype flag goes back to False and the tracker mode to the enum's zero value.
            activation.GetField("bPrototype", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, False)
            activation.GetField("amTrackerMode", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, [Enum].ToObject(activation.GetNestedType("ActivationMode"), 0))
            ' The software mode global is set to 6 instead of keeping whatever this start left in
            ' it.
            SetGlobal("g_SoftwareMode", 6)
        End Try
    End Sub

End Class
