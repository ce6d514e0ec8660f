Public Class OptionTests

    ''' <summary>
    ''' A stored option string with too few fields keeps its own fields, gets the missing ones
    ''' from the defaults, and the repaired string is written back to the registry.
    ''' </summary>
    <Fact>
    Public Sub ShortOptionStringIsCompletedAndSaved()
        ControlMode()
        ModRegistry.SetRegKey("General", "test-path" & vbTab & "FAIL" & vbTab & "PASS", "Options")

        Dim defaults As New ClsDefaults
        defaults.VerifyFixOptions()

        Dim fields() As String = Split(defaults.GetGeneralDefaults(), vbTab)
        Assert.Equal(ClsDefaults.GeneralCount, fields.Length)
        Assert.Equal("test-path", fields(0))
        Assert.Equal("PASS", fields(2))
        Assert.Equal(Split(defaults.DefGeneral(), vbTab)(3), fields(3))
        Assert.Equal(defaults.GetGeneralDefaults(), ModRegistry.GetRegKey("General", "", "Options"))
    End Sub

    ''' <summary>
    ''' A stored option string with more fields than the program knows is replaced by the defaults.
    ''' </summary>
    <Fact>
    Public Sub LongOptionStringIsReplacedByDefaults()
        ControlMode()
        Dim fields() As String = Split(New ClsDefaults().DefGeneral(), vbTab)
        ModRegistry.SetRegKey("General", Join(fields, vbTab) & vbTab & "extra", "Options")

        Dim defaults As New ClsDefaults
        defaults.VerifyFixOptions()

        Assert.Equal(defaults.DefGeneral(), defaults.GetGeneralDefaults())
        Assert.Equal(defaults.DefGeneral(), ModRegistry.GetRegKey("General", "", "Options"))
    End Sub

    ''' <summary>
    ''' Signature and THP range options set as the Options dialog sets them and saved come back
    ''' unchanged at the next start.
    ''' </summary>
    <Fact>
    Public Sub SavedSignatureAndTHPOptionsComeBackAtTheNextStart()
        ControlMode()
        Dim defaults As New ClsDefaults
        defaults.VerifyFixOptions()
        Dim thp() As String = Split(defaults.DefRangeTHP(), vbTab)
        Try
            defaults.SetSignatureDefaults("Signatures", "Current", "Line", False, True, True, False, True, True, True, True)
            defaults.SetRangeTHPDefaults(True, False, False, True, False, False, False, False, False, False, False, False, False, False, False, False, thp(16), thp(17), thp(18), thp(19), thp(20), thp(21), thp(22), thp(23))
            defaults.SaveOptions()

            Dim restarted As New ClsDefaults
            restarted.VerifyFixOptions()
            Assert.Equal(defaults.GetSignatureDefaults(), restarted.GetSignatureDefaults())
            Assert.Equal(defaults.GetRangeTHPDefaults(), restarted.GetRangeTHPDefaults())
        Finally
            ModRegistry.SetRegKey("Signature", defaults.DefSignature(), "Options")
            ModRegistry.SetRegKey("RangeTHP", defaults.DefRangeTHP(), "Options")
        End Try
    End Sub

    ''' <summary>
    ''' The Options dialog shows range 4's drain setting as saved, also when range 2's differs.
    ''' </summary>
    <Fact>
    Public Sub OptionsShowRange4DrainAsSaved()
        ControlMode()
        Dim range() As String = Split(New ClsDefaults().DefRange(), vbTab)
        range(37) = "False"
        range(39) = "True"
        ModRegistry.SetRegKey("Range", Join(range, vbTab), "Options")
        Dim defaults As New ClsDefaults
        defaults.VerifyFixOptions()
        SetGlobal("g_Defaults", defaults)
        Dim options As New FormOptions
        Try
            options.Show()
            Dim drain As CheckBox = CType(GetType(FormOptions).GetField("_chkR4Drain", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(options), CheckBox)
            Assert.True(drain.Checked)
        Finally
            options.Close()
            ModRegistry.SetRegKey("Range", defaults.DefRange(), "Options")
        End Try
    End Sub

End Class
