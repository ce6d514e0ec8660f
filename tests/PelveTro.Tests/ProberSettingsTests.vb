''' <summary>
''' The 3.x prober Z offset, as the sequence step reads it for a prober board through
''' GetProberSettings: a stored "Z Offset" under the 3.x workstation's Hardware Settings key is
''' taken, a missing one gives 0. The test restores the registry as it found it.
''' </summary>
<Collection("PelveTro")>
Public Class ProberSettingsTests

    Private Const Workstation3x As String = "Software\Dorrovel\Dorrovel Workstation (32Bit)"

    <Fact>
    Public Sub ProberSettings_Take3xZOffset_ZeroWhenMissing()
        Dim sLog As String = Path.GetTempFileName()
        Dim bExisted As Boolean = Registry.CurrentUser.OpenSubKey(Workstation3x) IsNot Nothing
        Dim key As RegistryKey = Registry.CurrentUser.CreateSubKey(Workstation3x & "\Hardware Settings")
        Dim oBefore As Object = key.GetValue("Z Offset")
        Dim dZOffset, dZNewOffset, dZMax As Double
        ' Automated runs log their messages instead of showing a box.
        PelveTro.CvtWzd.bAutomated = True
        PelveTro.CvtWzd.sPLogPath = sLog
        Try
            key.DeleteValue("Z Offset", False)
            dZOffset = -1
            Assert.False(PelveTro.CvtWzd.GetProberSettings("Top", dZOffset, dZNewOffset, dZMax))
            Assert.Equal(0.0, dZOffset)

            key.SetValue("Z Offset", 250)
            dZOffset = -1
            PelveTro.CvtWzd.GetProberSettings("Top", dZOffset, dZNewOffset, dZMax)
            Assert.Equal(250.0, dZOffset)
        Finally
            PelveTro.CvtWzd.bAutomated = False
            File.Delete(sLog)
            If oBefore IsNot Nothing Then
                key.SetValue("Z Offset", oBefore)
            Else
                key.DeleteValue("Z Offset", False)
            End If
            key.Close()
            If Not bExisted Then Registry.CurrentUser.DeleteSubKeyTree(Workstation3x)
        End Try
    End Sub

End Class
