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

End Class
