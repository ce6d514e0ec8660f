Public Class PaneLayoutTests

    ''' <summary>
    ''' The panes' layout survives a restart: the prober pane is closed from the Window menu, the
    ''' layout is saved under the program's keys as the main window saves it when it closes, and
    ''' the next start (not a first run) builds the tree, signature and image panes again and
    ''' leaves the prober pane out.
    ''' </summary>
    <Fact>
    Public Sub ClosedPaneStaysClosedAfterRestart()
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\Dorrovel\Workstation 4.3\Panes", False)

        Dim first As Form = StartMainWindow(True)
        Assert.NotNull(Field(first, "m_ProberWnd"))
        CType(Field(first, "mnuProbePane"), MenuItem).PerformClick()
        Assert.Null(Field(first, "m_ProberWnd"))
        Dim manager As AxXtremeDockingPane.AxDockingPane = CType(Field(first, "DockingPanemanager"), AxXtremeDockingPane.AxDockingPane)
        manager.SaveState("Dorrovel", "Workstation 4.3", "Panes")
        CloseMainWindow(first)

        Dim second As Form = StartMainWindow(False)
        Try
            Assert.NotNull(Field(second, "m_TreeWnd"))
            Assert.NotNull(Field(second, "m_SignatureWnd"))
            Assert.NotNull(Field(second, "m_ImageWnd"))
            Assert.Null(Field(second, "m_ProberWnd"))
            Assert.False(CType(Field(second, "mnuProbePane"), MenuItem).Checked)
            Assert.True(CType(Field(second, "mnuTreePane"), MenuItem).Checked)
        Finally
            CloseMainWindow(second)
        End Try
    End Sub
End Class
