''' <summary>
''' frmDefaultName, as the board step shows it when board-revision.MDB is not a valid file name:
''' OK keeps asking while the name is invalid and hands a valid one on in DbFileName.
''' </summary>
<Collection("PelveTro")>
Public Class DefaultNameTests

    <Fact>
    Public Sub DefaultName_RejectsInvalidName_AcceptsValidOne()
        Dim sLog As String = Path.GetTempFileName()
        ' Automated runs log their messages instead of showing a box.
        PelveTro.CvtWzd.bAutomated = True
        PelveTro.CvtWzd.sPLogPath = sLog
        PelveTro.CvtWzd.DbFileName = "CPU/X-B.MDB"
        Dim form As New PelveTro.frmDefaultName
        Try
            form.Show()
            Assert.Equal("CPU/X-B.MDB", form.txtName.Text)

            form.cmdOK.PerformClick()
            Assert.Equal("CPU/X-B.MDB", PelveTro.CvtWzd.DbFileName)
            Assert.Contains("is not a valid file name", File.ReadAllText(sLog))

            form.txtName.Text = "CPU-X-B.MDB"
            form.cmdOK.PerformClick()
            Assert.Equal("CPU-X-B.MDB", PelveTro.CvtWzd.DbFileName)
        Finally
            form.Dispose()
            PelveTro.CvtWzd.bAutomated = False
            File.Delete(sLog)
        End Try
    End Sub

End Class
