Public Class StartupTests

    ''' <summary>
    ''' The first Startup holds the single-instance mutex and goes on to the splash; a second one,
    ''' while the first still holds it, stops before making a splash of its own. The board folder
    ''' option points at a folder that does not exist, so the first Startup ends there, as it does
    ''' for a user whose board folder has gone.
    ''' </summary>
    <Fact>
    Public Sub SecondInstanceIsRefused()
        ControlMode()
        Dim opts() As String = Split(New ClsDefaults().DefGeneral(), vbTab)
        opts(15) = IO.Path.Combine(IO.Path.GetTempPath(), "no-such-folder")
        ModRegistry.SetRegKey("General", Join(opts, vbTab), "Options")
        ModRegistry.SetRegKey("UserInstalled", "TRUE", "UserInstalled")

        Assert.False(CBool(CallGlobal("Startup", New Object() {New String() {"/Control"}})))
        Dim splash As Form = CType(GetGlobal("frmSplash"), Form)
        Assert.NotNull(splash)

        Assert.False(CBool(CallGlobal("Startup", New Object() {New String() {"/Control"}})))
        Assert.Same(splash, GetGlobal("frmSplash"))
        splash.Close()
    End Sub

    ''' <summary>
    ''' A board named on the command line by its full path (which starts with "/" on Unix) is the
    ''' board to open, not a switch; the switches around it still count.
    ''' </summary>
    <Fact>
    Public Sub FullBoardPathOnCommandLineIsTheBoard()
        Dim sBoard As String = IO.Path.Combine(IO.Path.GetTempPath(), "argument-board.hwdb")
        IO.File.WriteAllText(sBoard, "")
        CallGlobal("ParseCmdArgs", New Object() {New String() {"/Control", sBoard, "SEQ-1"}})
        Assert.Equal(sBoard, GetGlobal("g_ArgBoard"))
        Assert.Equal("SEQ-1", GetGlobal("g_ArgSequence"))
        Assert.Equal(6, CInt(GetGlobal("g_SoftwareMode")))
    End Sub

    ''' <summary>
    ''' An error at start, before the log is open, shows its own message in the exception box: an
    ''' exception with no target method (one never thrown) breaks neither the box nor the logging.
    ''' Each box is answered as a user would; any box other than the exception box fails the test.
    ''' </summary>
    <Fact>
    Public Sub ErrorBeforeTheLogIsOpenShowsItsMessage()
        SetGlobal("g_SoftwareMode", 0)
        SetGlobal("g_LogFile", Nothing)
        SetGlobal("g_Dorrovel", Nothing)
        Dim shown As New List(Of String)
        Dim answer As New Timer With {.Interval = 200}
        AddHandler answer.Tick, Sub()
                                    For Each box As Form In Application.OpenForms.Cast(Of Form).ToList()
                                        If box.Modal Then
                                            shown.Add(box.Text & ": " & String.Join(" ", box.Controls.Cast(Of Control).Select(Function(c) c.Text)))
                                            box.Close()
                                        End If
                                    Next
                                End Sub
        answer.Start()
        Try
            CallGlobal("DisplayException", New InvalidOperationException("board folder is missing"))
        Finally
            answer.Stop()
            answer.Dispose()
            ControlMode()
        End Try
        Assert.Single(shown)
        Assert.Contains("ZenmeLia Exception Error", shown(0))
        Assert.Contains("board folder is missing", shown(0))
    End Sub

    ''' <summary>
    ''' The start's activation check on a Developer activation whose maintenance ended in 2020, before
    ''' this build was made (the version's build number is the build's day since 2000-01-01): the
    ''' tracker activation is taken away.
    ''' </summary>
    <Fact>
    Public Sub ActivationExpiredBeforeThisBuildIsTakenAway()
        ControlMode()
        SetGlobal("g_OptGeneral", Split(New ClsDefaults().DefGeneral(), vbTab))
        Dim activation As Type = GetType(ClsDefaults).Assembly.GetType("ZenmeLia.Activation")
        Dim mode As FieldInfo = activation.GetField("amTrackerMode", BindingFlags.NonPublic Or BindingFlags.Static)
        mode.SetValue(Nothing, [Enum].Parse(mode.FieldType, "Developer"))
        activation.GetField("dTrackerExpirationDate", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, New Date(2020, 1, 1))
        activation.GetField("dProberExpirationDate", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, Today)
        Try
            activation.GetMethod("VerifyActivation").Invoke(Nothing, Nothing)
            Assert.Equal("None", mode.GetValue(Nothing).ToString())
        Finally
            mode.SetValue(Nothing, [Enum].ToObject(mode.FieldType, 0))
        End Try
    End Sub

End Class
