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
    ''' With a Tracker Access DH2 connected (the kind InitTracker records for it), the signature pane's title
    ''' names it and its Tracker and Scan tabs are enabled, so a scan can be started from the main window.
    ''' </summary>
    <Fact>
    Public Sub TrackerAccessEnablesTheScanTab()
        Dim main As Form = StartMainWindow(True)
        Dim mg As Type = GetType(ClsDefaults).Assembly.GetType("ZenmeLia.ModGlobal")
        Try
            SetGlobal("g_Tracker", Activator.CreateInstance(mg.GetField("g_Tracker").FieldType))
            SetGlobal("g_HardwareUsed", CInt([Enum].Parse(mg.GetNestedType("HardwareUsedType"), "TRACKERACCESS")))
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

End Class
