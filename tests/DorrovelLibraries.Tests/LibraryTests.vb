Public Class AlignTests
    <Fact>
    Public Sub AlignXY_TurnsAndMovesAPointWithTheBoard()
        ' The board moved by (10, 5) and turned a quarter turn about its first point
        Dim align As New DorrovelAlign.ProberBoardAlignment
        Dim dX As Double = 2, dY As Double = 0
        align.AlignXY(dX, dY, 10, 5, 10, 9, 0, 0, 4, 0, False)
        Assert.Equal(10.0, dX, 9)
        Assert.Equal(7.0, dY, 9)
    End Sub

    <Fact>
    Public Sub AlignXY_ScalesOnlyWhenTheLengthIsAdjusted()
        Dim align As New DorrovelAlign.ProberBoardAlignment
        Dim dX As Double = 2, dY As Double = 0
        align.AlignXY(dX, dY, 0, 0, 8, 0, 0, 0, 4, 0, True)
        Assert.Equal(4.0, dX, 9)
        dX = 2
        align.AlignXY(dX, dY, 0, 0, 8, 0, 0, 0, 4, 0, False)
        Assert.Equal(2.0, dX, 9)
    End Sub
End Class

Public Class CompressTests
    <Fact>
    Public Sub DeCompress_ExtractsABackupAndRefusesAMissingOne()
        Dim sRoot As String = IO.Path.Combine(IO.Path.GetTempPath(), "decompress-" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(IO.Path.Combine(sRoot, "src", "BRD01"))
        IO.File.WriteAllText(IO.Path.Combine(sRoot, "src", "BRD01", "HPIN.DBF"), "pins")
        Dim sZip As String = IO.Path.Combine(sRoot, "backup.hbk")
        System.IO.Compression.ZipFile.CreateFromDirectory(IO.Path.Combine(sRoot, "src"), sZip)
        Dim zipLib As New DorrovelCompress.DorrovelCompress
        Assert.True(zipLib.DeCompress(sZip, IO.Path.Combine(sRoot, "out")))
        Assert.Equal("pins", IO.File.ReadAllText(IO.Path.Combine(sRoot, "out", "BRD01", "HPIN.DBF")))
        Assert.False(zipLib.DeCompress(IO.Path.Combine(sRoot, "none.hbk"), IO.Path.Combine(sRoot, "out")))
        IO.Directory.Delete(sRoot, True)
    End Sub
End Class
