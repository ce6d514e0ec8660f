' Calibration on the stand-ins: the reference image, auto-aligning a point, the grid, verifying it, cancelling,
' saving and loading the calibration data, and the maths behind them.
<Collection("Access DH2")>
Public Class CalibrationTests

    ''' <summary>
    ''' The driver comes from the fixture shared by the "Access DH2" collection, so each test puts
    ''' back the fields it changes in Finally.
    ''' </summary>
    Private ReadOnly d As FormDriver

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts with the Pixelink image
    ''' shown and rbCalTop chosen.
    ''' </summary>
    Public Sub New(ByVal fixture As AccessDH2Fixture)
        d = fixture.Driver
        d.ShowPixelinkImage()
        d.Control(Of RadioButton)("rbCalTop").Checked = True
    End Sub

    ''' <summary>
    ''' Gives the first-column text of each lvCalData row, in list order.
    ''' </summary>
    Private Function Rows() As List(Of String)
        Dim list As New List(Of String)
        For Each item As ListViewItem In d.Control(Of ListView)("lvCalData").Items
            list.Add(item.Text)
        Next
        Return list
    End Function

    <Fact>
    Public Sub CreateReference_SavesTheCentreOfTheFrameAsTemplate()
        ' CreateReferenceImage returns True and writes TemplateCI.BMP as a 60 by 45 pixel image.
        Assert.True(CBool(d.Call("CreateReferenceImage")))
        Using template As New Bitmap(d.CalibrationFolder & "TemplateCI.BMP")
            Assert.Equal(New Size(60, 45), template.Size)
        End Using
    End Sub

    <Fact>
    Public Sub AutoAlignPoint_FindsTheTemplateInTheCentreAndStops()
        Assert.True(CBool(d.Call("CreateReferenceImage")))
        ' Alignment runs only while gbCalRunning is True; the cancel test shows CalPoints
        ' returning False once it is cleared. Finally clears it again for the next test.
        d.Field("gbCalRunning") = True
        Try
            ' The run must add rows "F3" and "G3" and write ReferenceCI.BMP.
            Assert.True(CBool(d.Call("AutoAlignPoint", 3, 4, False, 0, 0, "")))
        Finally
            d.Field("gbCalRunning") = False
        End Try
        Assert.Contains("F3", Rows())
        Assert.Contains("G3", Rows())
        Assert.True(File.Exists(d.CalibrationFolder & "ReferenceCI.BMP"))
    End Sub

    <Fact>
    Public Sub CalPoints_AlignsEveryPointOfTheGridAndLogsTheStart()
        ' On head Z2, whose stage is motors 2 and 3 (head Z1 is aligned in the save and load test below).
        d.ChooseCamera(3, False)
        Assert.True(CBool(d.Call("CreateReferenceImage")))
        ' A 2 by 2 grid gives four "F" rows; Finally puts back 12 by 10, the counts the other
        ' tests expect.
        d.Field("giCalXCount") = 2
        d.Field("giCalYCount") = 2
        d.Field("gbCalRunning") = True
        Try
            Assert.True(CBool(d.Call("CalPoints")))
        Finally
            d.Field("gbCalRunning") = False
            d.Field("giCalXCount") = 12
            d.Field("giCalYCount") = 10
        End Try
        Assert.Equal(4, Rows().FindAll(Function(s) s.StartsWith("F")).Count)
        Assert.Contains("0", Rows())
    End Sub

    <Fact>
    Public Sub CancelledCalibration_StopsWithoutAligning()
        ' Cancel clears gbCalRunning, and CalPoints then returns False without adding any row.
        d.Field("gbCalRunning") = True
        d.Click("btnCancelCal_Click")
        Assert.False(CBool(d.Field("gbCalRunning")))
        Assert.False(CBool(d.Call("CalPoints")))
        Assert.Empty(Rows())
    End Sub

    <Fact>
    Public Sub VerifyCalPoints_AlignsTheRowsAndColumnsAsked()
        Assert.True(CBool(d.Call("CreateReferenceImage")))
        ' VerifyCalPoints is run with gbCalLoaded set as if data had been loaded; 1 row by 2
        ' columns gives two "F" rows, with "XDelta" last.
        d.Field("gbCalLoaded") = True
        d.Control(Of TextBox)("txtRows").Text = "1"
        d.Control(Of TextBox)("txtColumns").Text = "2"
        d.Field("gbCalRunning") = True
        Try
            Assert.True(CBool(d.Call("VerifyCalPoints")))
        Finally
            d.Field("gbCalRunning") = False
        End Try
        Assert.Equal(2, Rows().FindAll(Function(s) s.StartsWith("F")).Count)
        Assert.Equal("XDelta", Rows()(Rows().Count - 1))
    End Sub

    <Fact>
    Public Sub SaveThenLoadCalData_GivesBackTheAlignedStartAndPointsForVerify()
        Assert.True(CBool(d.Call("CreateReferenceImage")))
        ' After the two moves, Encoders(1) holds the start position that LoadCalData must restore.
        Assert.True(CBool(d.Call("MoveHead", 1500, 1, 1)))
        Assert.True(CBool(d.Call("MoveHead", 2500, 1, 2)))
        Dim start As Point = d.Encoders(1)
        d.Field("giCalXCount") = 2
        d.Field("giCalYCount") = 2
        d.Field("gbCalRunning") = True
        Try
            Assert.True(CBool(d.Call("CalPoints")))
            Dim points As New List(Of Integer)
            For Each item As ListViewItem In d.Control(Of ListView)("lvCalData").Items
                ' Skips the (0, 0) start row and non-numeric rows; the rest add their third and
                ' fourth columns in list order. That order matches (0,1), (1,0) and then (1,1) in
                ' the arrays.
                If item.Text <> "0" Or item.SubItems(1).Text <> "0" Then
                    If IsNumeric(item.Text) Then points.AddRange({CInt(item.SubItems(2).Text), CInt(item.SubItems(3).Text)})
                End If
            Next
            d.Call("SaveCalData", "RoundTrip")
            ' These fields are zeroed before the load, so the values checked afterwards can only
            ' come from the saved file.
            d.Field("giStartXLoc") = 0
            d.Field("giCalGridSpacing") = 0
            d.Field("gbCalLoaded") = False
            d.Call("LoadCalData", "RoundTrip")
            Assert.True(CBool(d.Field("gbCalLoaded")))
            Assert.Equal(start, New Point(CInt(d.Field("giStartXLoc")), CInt(d.Field("giStartYLoc"))))
            ' 40000 is the calibration spacing that the file restores, with today's date in
            ' lblCalDate.
            Assert.Equal(40000, CInt(d.Field("giCalGridSpacing")))
            Assert.Equal(Now.ToShortDateString, d.Control(Of Label)("lblCalDate").Text)
            Dim calX(,) As Integer = CType(d.Field("giCalX"), Integer(,))
            Dim calY(,) As Integer = CType(d.Field("giCalY"), Integer(,))
            Assert.Equal(points, New List(Of Integer)({calX(0, 1), calY(0, 1), calX(1, 0), calY(1, 0), calX(1, 1), calY(1, 1)}))
            d.Control(Of TextBox)("txtRows").Text = "2"
            d.Control(Of TextBox)("txtColumns").Text = "2"
            Assert.True(CBool(d.Call("VerifyCalPoints")))
        Finally
            d.Field("gbCalRunning") = False
            d.Field("giCalXCount") = 12
            d.Field("giCalYCount") = 10
        End Try
    End Sub

    <Fact>
    Public Sub SetLocation_InterpolatesInsideTheCornerCell()
        ' CType casts the form's own arrays without copying them, so writes below change the
        ' form's data; Clone keeps copies for the Finally block.
        Dim calX(,) As Integer = CType(d.Field("giCalX"), Integer(,))
        Dim calY(,) As Integer = CType(d.Field("giCalY"), Integer(,))
        Dim savedX(,) As Integer = CType(calX.Clone(), Integer(,))
        Dim savedY(,) As Integer = CType(calY.Clone(), Integer(,))
        Dim iSpacing As Integer = CInt(d.Field("giGridSpacing"))
        Try
            ' Cal cells 40000 apart, grid points 20000: point (1, 1) lies halfway across the corner cell,
            ' whose (0, 0) correction is zero.
            d.Field("giGridSpacing") = 20000
            d.Field("giCalGridSpacing") = 40000
            d.Field("giStartXLoc") = 100000
            d.Field("giStartYLoc") = 50000
            calX(1, 0) = 8 : calX(0, 1) = 20 : calX(1, 1) = 40
            calY(1, 0) = 20 : calY(0, 1) = 8 : calY(1, 1) = 40
            ' The values are passed as one array so the first two items, which SetLocation
            ' rewrites, can be read back.
            Dim args() As Object = {0, 0, 1, 1, ""}
            Assert.True(CBool(d.Call("SetLocation", args)))
            ' The mean of the four corners, (0 + 8 + 20 + 40) / 4 = 17, on each axis.
            Assert.Equal(100000 + 20000 + 17, CInt(args(0)))
            Assert.Equal(50000 + 20000 + 17, CInt(args(1)))
        Finally
            ' Array.Copy writes the saved values back into the form's same arrays.
            Array.Copy(savedX, calX, calX.Length)
            Array.Copy(savedY, calY, calY.Length)
            d.Field("giGridSpacing") = iSpacing
        End Try
    End Sub

    <Fact>
    Public Sub DeleteReferenceImages_RemovesOnlyThatPointsCopies()
        ' An empty file is enough here, since the image is only copied. ArchiveReferenceImage 1,
        ' 1, 0 gives ReferenceCI1-1-0.BMP and 1, 12, 0 gives ReferenceCI1-12-0.BMP.
        File.WriteAllText(d.CalibrationFolder & "ReferenceCI.BMP", "")
        d.Call("ArchiveReferenceImage", 1, 1, 0)
        d.Call("ArchiveReferenceImage", 1, 12, 0)
        d.Call("DeleteReferenceImages", 1, 1)
        ' Deleting point 1, 1 must keep 1-12-0, so the delete is not a plain match on the start of
        ' the name "ReferenceCI1-1".
        Assert.False(File.Exists(d.CalibrationFolder & "ReferenceCI1-1-0.BMP"))
        Assert.True(File.Exists(d.CalibrationFolder & "ReferenceCI1-12-0.BMP"))
    End Sub

    <Fact>
    Public Sub CalculateMiddleBottom_InterpolatesTwoSeventhsAndFiveSevenths()
        d.Field("gsSerialNumber") = "522-00001"
        For Each sHead As String In {"Z1", "Z2"}
            ' Top holds X 100, Y 10 and Base holds X 30, Y 0; XG, YG and Z, that is 5, 6 and 900,
            ' come from Top only.
            File.WriteAllLines(d.CalibrationFolder & "522-00001-Top" & sHead & "Cal", {"h" & vbTab & "id" & vbTab & "X" & vbTab & "Y" & vbTab & "XG" & vbTab & "YG" & vbTab & "Z", "1" & vbTab & "7" & vbTab & "100" & vbTab & "10" & vbTab & "5" & vbTab & "6" & vbTab & "900"})
            File.WriteAllLines(d.CalibrationFolder & "522-00001-Base" & sHead & "Cal", {"h" & vbTab & "id" & vbTab & "X" & vbTab & "Y", "1" & vbTab & "7" & vbTab & "30" & vbTab & "0"})
        Next
        d.Call("CalculateMiddleBottom")
        Dim middle() As String = File.ReadAllLines(d.CalibrationFolder & "522-00001-MiddleZ2Cal")(1).Split(CChar(vbTab))
        Dim bottom() As String = File.ReadAllLines(d.CalibrationFolder & "522-00001-BottomZ1Cal")(1).Split(CChar(vbTab))
        ' Middle is Base plus five sevenths of the gap: 30 + 70 × 5 / 7 = 80, and 10 × 5 / 7 =
        ' 7.14, which rounds to 7.
        Assert.Equal({"1", "7", "80", "7", "5", "6", "900"}, middle)
        ' Bottom is Base plus two sevenths: 30 + 70 × 2 / 7 = 50, and 10 × 2 / 7 = 2.86, which
        ' rounds to 3.
        Assert.Equal({"1", "7", "50", "3", "5", "6", "900"}, bottom)
        Assert.True(CBool(d.Field("gbCalLoaded")))
    End Sub

End Class

' The end of one plate's calibration through Continue (steps 8 to 11: save, load, verify, copy to the
' controller's SD card) on the Access HF stand-in, where the run stops after the plate.
Public Class CalibrationRunTests
    Implements IClassFixture(Of AccessHFFixture)

    ''' <summary>
    ''' One AccessHFFixture driver serves every test in this class.
    ''' </summary>
    Private ReadOnly d As FormDriver

    Public Sub New(ByVal fixture As AccessHFFixture)
        d = fixture.Driver
    End Sub

    <Fact>
    Public Sub ConnectAccessHF_SetsUpOneHeadWithoutBase()
        ' With the HF type, the Z2 and base choices are disabled, and the top button reads
        ' "Middle".
        Assert.Equal("ptHF", d.Field("gProberType").ToString)
        Assert.Equal(30.5859, CDbl(d.Field("gBasePixelX")))
        Assert.False(d.Control(Of RadioButton)("rbZ2").Enabled)
        Assert.False(d.Control(Of RadioButton)("rbCalBase").Enabled)
        Assert.Equal("Middle", d.Control(Of RadioButton)("rbCalTop").Text)
    End Sub

    <Fact>
    Public Sub Continue_SavesLoadsVerifiesAndCopiesThePlateToTheCard()
        d.ShowPixelinkImage()
        Assert.True(CBool(d.Call("CreateReferenceImage")))
        d.Control(Of RadioButton)("rbCalTop").Checked = True
        d.Control(Of RadioButton)("rbCalZ1").Checked = True
        d.Control(Of TextBox)("txtRows").Text = "1"
        d.Control(Of TextBox)("txtColumns").Text = "2"
        d.Control(Of ListView)("lvCalData").Items.Clear()
        ' Fills the list by hand: the start row with a spacing of 40000, then offsets 3, -2 at (1,
        ' 0) and -1, 4 at (0, 1).
        d.Call("AddCalData", "0", "0", "0", "0", "40000", "40000", "18/12/2026")
        d.Call("AddCalData", "1", "0", "3", "-2", "", "", "")
        d.Call("AddCalData", "0", "1", "-1", "4", "", "", "")
        d.Control(Of RadioButton)("rbCal7").Checked = True
        ' With rbCal7 and 1 by 2 chosen, Continue saves TopZ1Cal, loads it so giCalX(1, 0) becomes
        ' 3, and verifies, ending on "XDelta". It then moves to rbCal1 and Z2 and disables
        ' Continue.
        d.Click("btnContinue_Click")
        Dim sSaved As String = d.CalibrationFolder & "522-00001-TopZ1Cal"
        Assert.True(File.Exists(sSaved))
        Assert.True(CBool(d.Field("gbCalLoaded")))
        Dim calX(,) As Integer = CType(d.Field("giCalX"), Integer(,))
        Assert.Equal(3, calX(1, 0))
        Assert.Equal("XDelta", d.Control(Of ListView)("lvCalData").Items(d.Control(Of ListView)("lvCalData").Items.Count - 1).Text)
        Assert.True(d.Control(Of RadioButton)("rbCal1").Checked)
        Assert.True(d.Control(Of RadioButton)("rbCalZ2").Checked)
        Assert.False(d.Control(Of Button)("btnContinue").Enabled)
        Dim sCard As String = d.CalibrationFolder & "card.txt"
        ' SDReadFile copies to1cal.txt from the controller's card into card.txt, which must match
        ' the saved file exactly.
        Assert.Equal(ProberController.clsProberController.ErrorCode.Success, d.Controller.SDReadFile(sCard, "to1cal.txt"))
        Assert.Equal(File.ReadAllText(sSaved), File.ReadAllText(sCard))
    End Sub

End Class
