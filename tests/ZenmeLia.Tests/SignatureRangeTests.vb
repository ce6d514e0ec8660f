Public Class SignatureRangeTests

    ''' <summary>
    ''' The voltage list that the signature pane, the range grid and the options offer for a resistance
    ''' (Resistance_Voltages, as Startup builds it) holds the tracker's voltages.
    ''' </summary>
    <Fact>
    Public Sub EachResistanceOffersTheVoltages()
        ControlMode()
        Dim defaults As New ClsDefaults
        defaults.VerifyFixOptions()
        SetGlobal("g_Defaults", defaults)
        CallGlobal("SetResistanceVoltagesCombination")
        Dim table As Hashtable = CType(GetGlobal("Resistance_Voltages"), Hashtable)
        Assert.Equal({"0.2", "1", "2", "3", "5", "10", "15", "20"}, Split(CStr(table("1K")), vbTab))
        Assert.Equal(table("1K"), table("Med2"))
    End Sub

    ''' <summary>
    ''' A range's common on a first-row pin of a DIP on channel B takes that pin's relay in the B bank.
    ''' </summary>
    <Fact>
    Public Sub CommonOnChannelBTakesThePinsRelay()
        SetGlobal("g_HardwareUsed", -1)
        Dim args() As Object = {"DIP", 16, CShort(3), "B", 0, True}
        CallGlobal("g_GetRelayNumber", args)
        Assert.Equal(3 + 64, CInt(args(4)))
    End Sub

End Class
