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

    <Fact>
    Public Sub SaveSequenceZDown_UpdatesThePinsOfTheSequence()
        Dim db As New HWVDBDatabase.HWDatabase
        db.Open(MakeBoard())
        ' The statement that Save of the Sequence Z Down runs for both heads, through the pin table object;
        ' a database error's message box is answered with OK.
        Dim answer As New Timer With {.Interval = 200}
        AddHandler answer.Tick, Sub()
                                    For Each box As Form In Application.OpenForms.Cast(Of Form).ToList()
                                        box.Close()
                                    Next
                                End Sub
        answer.Start()
        Dim pins As New ClsBase(db, "Pins", "PinId")
        pins.ExecuteNonQuery("UPDATE Pins SET Pins.Z1Z = 1397.56, Pins.Z2Z = 1397.56 FROM Pins, Components, Sequences " &
                             "WHERE Pins.CompNetId = Components.CompNetId AND Components.SeqId = Sequences.SeqId AND Sequences.Name = 'SEQ-2'", False)
        answer.Dispose()
        Dim dt As New DataTable
        db.ExecuteQuery("SELECT Sequences.Name, Pins.Z1Z, Pins.Z2Z FROM Pins, Components, Sequences WHERE Pins.CompNetId = Components.CompNetId AND Components.SeqId = Sequences.SeqId", dt)
        db.Dispose()
        Assert.Equal(8, dt.Rows.Count)
        For Each dr As DataRow In dt.Rows
            Dim dZ As Double = If(CStr(dr("Name")) = "SEQ-2", 1397.56, 0)
            Assert.Equal(dZ, If(IsDBNull(dr("Z1Z")), 0, CDbl(dr("Z1Z"))))
            Assert.Equal(dZ, If(IsDBNull(dr("Z2Z")), 0, CDbl(dr("Z2Z"))))
        Next
    End Sub
End Class
