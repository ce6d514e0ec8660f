''' <summary>
''' ReadRegistryKey on a key that exists without the asked value gives the caller's default.
''' The test removes the key again when it made it.
''' </summary>
<Collection("PelveTro")>
Public Class RegistryTests

    <Fact>
    Public Sub ReadRegistryKey_MissingValueUnderExistingKey_GivesDefault()
        Const sKey As String = "Software\Dorrovel\Workstation 4.3\Options\General"
        Dim bExisted As Boolean = Registry.CurrentUser.OpenSubKey(sKey) IsNot Nothing
        Dim key As RegistryKey = Registry.CurrentUser.CreateSubKey(sKey)
        Dim oBefore As Object = key.GetValue("Options")
        Try
            key.DeleteValue("Options", False)
            Assert.Equal("dflt", PelveTro.ModRegistry.ReadRegistryKey("General", "dflt", "Options"))
        Finally
            If oBefore IsNot Nothing Then key.SetValue("Options", oBefore)
            key.Close()
            If Not bExisted Then Registry.CurrentUser.DeleteSubKeyTree(sKey)
        End Try
    End Sub

End Class
