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
            Assert.False(DockedPlace(second, "m_TreeForm").IsEmpty)
            Assert.False(DockedPlace(second, "m_SignatureForm").IsEmpty)
            Assert.False(DockedPlace(second, "m_ImageForm").IsEmpty)
            Assert.Null(Field(second, "m_ProberWnd"))
            Assert.False(CType(Field(second, "mnuProbePane"), MenuItem).Checked)
            Assert.True(CType(Field(second, "mnuTreePane"), MenuItem).Checked)
        Finally
            CloseMainWindow(second)
        End Try
    End Sub

    ''' <summary>
    ''' A first run (nothing saved) lays the panes out as PaneSelect and PaneReset ask for the
    ''' normal tester: the tree on the left with the signature below it, the prober on the right
    ''' with the image below it, each form shown inside the main window; the tester pane is closed.
    ''' </summary>
    <Fact>
    Public Sub FirstRunDocksTheDefaultPanes()
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\Dorrovel\Workstation 4.3\Panes", False)

        Dim main As Form = StartMainWindow(True)
        Try
            Dim tree As System.Drawing.Rectangle = DockedPlace(main, "m_TreeForm")
            Dim signature As System.Drawing.Rectangle = DockedPlace(main, "m_SignatureForm")
            Dim prober As System.Drawing.Rectangle = DockedPlace(main, "m_ProberForm")
            Dim image As System.Drawing.Rectangle = DockedPlace(main, "m_ImageForm")
            For Each r As System.Drawing.Rectangle In {tree, signature, prober, image}
                Assert.True(r.Width > 0 AndAlso r.Height > 0, r.ToString())
            Next
            Assert.True(signature.Top >= tree.Bottom)
            Assert.True(image.Top >= prober.Bottom)
            Assert.True(prober.Left >= tree.Right)
            Assert.Null(Field(main, "m_TesterWnd"))
            Assert.False(CType(Field(main, "m_TesterForm"), Form).Visible)
        Finally
            CloseMainWindow(main)
        End Try
    End Sub

    ''' <summary>
    ''' A start that is not the first but finds no pane layout saved (the first session never closed
    ''' its main window, for example it ended at the activation dialog) docks the default panes
    ''' instead of leaving the window empty.
    ''' </summary>
    <Fact>
    Public Sub StartWithNoSavedLayoutDocksTheDefaultPanes()
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\Dorrovel\Workstation 4.3\Panes", False)

        Dim main As Form = StartMainWindow(False)
        Try
            For Each sForm As String In {"m_TreeForm", "m_SignatureForm", "m_ProberForm", "m_ImageForm"}
                Assert.False(DockedPlace(main, sForm).IsEmpty, sForm)
            Next
        Finally
            CloseMainWindow(main)
        End Try
    End Sub

    ''' <summary>
    ''' A pane toggle that fails part way (the tree pane checked again through DoWindowMenu while no
    ''' tester pane exists) leaves the Window menu working: the prober pane still closes from it.
    ''' </summary>
    <Fact>
    Public Sub WindowMenuStillWorksAfterAFailedPaneToggle()
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\Dorrovel\Workstation 4.3\Panes", False)

        Dim main As Form = StartMainWindow(True)
        Try
            Dim doWindowMenu As MethodInfo = main.GetType().GetMethod("DoWindowMenu", BindingFlags.Instance Or BindingFlags.NonPublic)
            For i As Integer = 1 To 2
                doWindowMenu.Invoke(main, New Object() {Field(main, "mnuTreePane"), Field(main, "m_TreeWnd")})
            Next
            CType(Field(main, "mnuProbePane"), MenuItem).PerformClick()
            Assert.Null(Field(main, "m_ProberWnd"))
            Assert.True(CBool(Field(main, "m_AutoAdjust")))
        Finally
            CloseMainWindow(main)
        End Try
    End Sub

    ''' <summary>Where a pane's form stands in the main window's client area; empty when it is not shown there.</summary>
    Private Shared Function DockedPlace(ByVal main As Form, ByVal sForm As String) As System.Drawing.Rectangle
        Dim frm As Form = CType(Field(main, sForm), Form)
        If frm.TopLevel OrElse Not frm.Visible Then Return System.Drawing.Rectangle.Empty
        Dim c As Control = frm
        While c IsNot Nothing AndAlso c IsNot main
            If Not c.Visible Then Return System.Drawing.Rectangle.Empty
            c = c.Parent
        End While
        If c Is Nothing Then Return System.Drawing.Rectangle.Empty
        Return main.RectangleToClient(frm.RectangleToScreen(frm.ClientRectangle))
    End Function
End Class
