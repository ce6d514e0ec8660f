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
        opts(15) = IO.Path.Combine(IO.Path.GetTempPath(), "h11-no-such-folder")
        ModRegistry.SetRegKey("General", Join(opts, vbTab), "Options")
        ModRegistry.SetRegKey("UserInstalled", "TRUE", "UserInstalled")

        Assert.False(CBool(CallGlobal("Startup", New Object() {New String() {"/Control"}})))
        Dim splash As Form = CType(GetGlobal("frmSplash"), Form)
        Assert.NotNull(splash)

        Assert.False(CBool(CallGlobal("Startup", New Object() {New String() {"/Control"}})))
        Assert.Same(splash, GetGlobal("frmSplash"))
        splash.Close()
    End Sub

End Class
