' 013's Teach and scan jobs on an aligned sequence, with the device stand-ins of ProberJobTests.
Public Class TeachScanTests

    <Fact>
    Public Sub SetPin_ApplyingTheTreeKeepsTheAlignment()
        Dim sBoard As String = ProberJobTests.MakeProberBoard()
        ProberJobTests.RunWithHardware(Sub(client)
                                           ProberJobTests.OpenAndAlign(client, sBoard)
                                           Assert.True(client.GetAligned())
                                           ' Set Pin applies the tree's pending edits (here of the sequence grid) before it reads the pin.
                                           Dim main As Form = CType(GetGlobal("g_Dorrovel"), Form)
                                           Dim apply As IAsyncResult = main.BeginInvoke(Sub()
                                                                                            CType(Field(Field(main, "m_TreeForm"), "TabControl"), TabControl).SelectedIndex = 0
                                                                                            CallByName(main, "TreeFormApplyChanges", CallType.Method, -1, 0, True)
                                                                                        End Sub)
                                           Assert.True(apply.AsyncWaitHandle.WaitOne(10000))
                                           Assert.True(client.GetAligned())
                                       End Sub)
    End Sub
End Class
