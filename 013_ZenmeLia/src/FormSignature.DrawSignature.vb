Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Paints one signature picture box for the selected tab in two phases. First, on tabs whose
    ''' pin asks for an image, the image goes through DrawImage and the method returns. Otherwise it
    ''' draws stored, compare, hardware and live tracker traces through DrawSignatureData, plus pin,
    ''' pulse, net, range and deviation labels through g.DrawString. drRange, when given, picks the
    ''' pin by its PinId on the preview and final review tabs. Any exception goes to
    ''' DisplayException, and the box is left partly painted.
    ''' </summary>
    Private Sub DrawSignature(ByVal p As System.Windows.Forms.PictureBox, ByVal g As System.Drawing.Graphics, Optional ByVal drRange As DataRow = Nothing)
        Dim b1 As SolidBrush = Nothing
        Dim f1 As Font = Nothing
        Try
            ' A collapsed box has nothing to paint, so return before any data is read or pens are
            ' recolored.
            If p.Size.Height = 0 OrElse p.Size.Width = 0 Then Exit Sub
            ' bImage records whether the pin's data asks for an image. Once it is true, the method
            ' returns after the image phase, so traces and labels are never drawn over a picture.
            Dim bImage As Boolean = False
            Dim drPin As DataRow = Nothing
            Dim i As Integer

            Dim Channel As Integer

            Dim b() As Byte = Nothing
            Dim MS As System.IO.MemoryStream
            Dim StepCount As Integer = 1
            Dim SigChannel As Integer

            Dim img As Image
            Dim hwImg As Image
            Dim picImg As Image
            Dim cImg As Image

            Dim c2 As Color
            Dim s As Integer
            Dim sf1 As System.Drawing.PointF
            Dim OldDeviation As Integer
            Dim OldArea As Integer
            Dim p2 As Pen
            Dim MyText As String
            Dim TempSignature() As StructSig
            Dim TempStartChannel As Integer
            Dim TempChan As Integer
            Dim TempChartV() As Byte
            Dim TempChartH() As Byte
            Dim p3() As Byte
            Dim p4() As Byte
            Dim p5 As Pen
            Dim PreviewSignatureData() As Byte

            ' In the image phase, each tab chooses where the GetImage flag and picture come from.
            ' Tabs 3 and 4 have no image source, so they always fall through to the trace phase.
            Select Case TabControl.SelectedIndex
                Case 0 'summary tab
                    If m_Signatures Is Nothing = False Then
                        StepCount = 1
                        ' The signature slot is the trailing digits of the picture box name. A
                        ' four-character name such as "Sig7" gives Right(...,1) = "7", slot 7. A
                        ' longer name such as "Sig12" takes two digits, giving slot 12.
                        If p.Name.Length > 4 Then StepCount = 2
                        SigChannel = ConvertToInteger(Microsoft.VisualBasic.Right(p.Name, StepCount))
                        ' A slot outside m_Signatures' bounds skips the image phase with bImage
                        ' still false. The trace phase then stops at its own bound test.
                        If (SigChannel < LBound(m_Signatures) Or SigChannel > UBound(m_Signatures)) = False Then

                            If m_Signatures(SigChannel).dtSigData Is Nothing = False Then
                                If m_Signatures(SigChannel).dtSigData.Rows.Count > 0 Then

                                    ' Only the first row of dtSigData supplies the GetImage flag
                                    ' and Picture. Further rows are only used as extra traces in
                                    ' the trace phase.
                                    bImage = ConvertToBoolean(m_Signatures(SigChannel).dtSigData.Rows(0)("GetImage"))
                                    If bImage = True Then
                                        cImg = Nothing
                                        hwImg = Nothing
                                        img = Nothing
                                        picImg = Nothing
                                        ' A DBNull Picture leaves img as Nothing. Without a
                                        ' hardware image, cImg is then Nothing and no image is
                                        ' drawn, yet bImage stays true and the traces are still
                                        ' skipped.
                                        If m_Signatures(SigChannel).dtSigData.Rows(0)("Picture") Is System.DBNull.Value = False Then
                                            b = ConvertToByteArray(m_Signatures(SigChannel).dtSigData.Rows(0)("Picture"))
                                            If b Is Nothing = False Then
                                                ' The stored bytes are written into a fresh
                                                ' MemoryStream and decoded with Image.FromStream.
                                                ' Bytes that cannot be decoded throw into the outer
                                                ' Catch.
                                                MS = New System.IO.MemoryStream
                                                MS.Write(b, 0, b.Length)
                                                Using decoded As Image = Image.FromStream(MS)
                                                    img = New Bitmap(decoded)
                                                End Using
                                                MS.Dispose()
                                            End If
                                        End If
                                        ' When hardware is set, its image replaces the stored
                                        ' picture as the one drawn. Both are still passed to
                                        ' DrawImage as separate arguments, along with picImg,
                                        ' which is always Nothing on this tab.
                                        If m_Signatures(SigChannel).HardwareSet = False Then
                                            cImg = img
                                        Else
                                            hwImg = m_Signatures(SigChannel).HardwareImage
                                            cImg = hwImg
                                        End If
                                        If cImg Is Nothing = False Then
                                            DrawImage(cImg, p, g, m_Signatures(SigChannel).dtSigData.Rows(0), True, hwImg, img, picImg)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Case 2 'Transfer data
                    If m_Signatures Is Nothing = False Then
                        StepCount = 1
                        If p.Name.Length > 4 Then StepCount = 2
                        SigChannel = ConvertToInteger(Microsoft.VisualBasic.Right(p.Name, StepCount))
                        ' Tab 2 reads from m_SigsTS, so the slot is bounded against that array. An
                        ' out-of-range slot ends the whole paint, not just the image phase.
                        If SigChannel < LBound(m_SigsTS) Or SigChannel > UBound(m_SigsTS) Then Exit Sub
                        If (SigChannel < LBound(m_SigsTS) Or SigChannel > UBound(m_SigsTS)) = False Then

                            If m_SigsTS(SigChannel).dtSigData Is Nothing = False Then
                                If m_SigsTS(SigChannel).dtSigData.Rows.Count > 0 Then

                                    bImage = ConvertToBoolean(m_SigsTS(SigChannel).dtSigData.Rows(0)("GetImage"))
                                    If bImage = True Then
                                        cImg = Nothing
                                        hwImg = Nothing
                                        img = Nothing
                                        picImg = Nothing
                                        If m_SigsTS(SigChannel).dtSigData.Rows(0)("Picture") Is System.DBNull.Value = False Then
                                            b = ConvertToByteArray(m_SigsTS(SigChannel).dtSigData.Rows(0)("Picture"))
                                            If b Is Nothing = False Then
                                                MS = New System.IO.MemoryStream
                                                MS.Write(b, 0, b.Length)
                                                Using decoded As Image = Image.FromStream(MS)
                                                    img = New Bitmap(decoded)
                                                End Using
                                                MS.Dispose()
                                            End If
                                        End If

                                        ' Compare rows whose table has a Picture column supply
                                        ' picImg, the third image passed to DrawImage. A
                                        ' conversion that yields Nothing leaves picImg unchanged.
                                        If m_SigsTS(SigChannel).dtCompareSigData Is Nothing = False Then
                                            For Channel = 0 To m_SigsTS(SigChannel).dtCompareSigData.Rows.Count - 1
                                                If m_SigsTS(SigChannel).dtCompareSigData.Rows(Channel) Is Nothing = False Then
                                                    If m_SigsTS(SigChannel).dtCompareSigData.Rows(Channel).Table.Columns.Contains("Picture") = True Then
                                                        b = ConvertToByteArray(m_SigsTS(SigChannel).dtCompareSigData.Rows(0)("Picture"))
                                                        If b Is Nothing = False Then
                                                            MS = New System.IO.MemoryStream
                                                            MS.Write(b, 0, b.Length)
                                                            Using decoded As Image = Image.FromStream(MS)
                                                                picImg = New Bitmap(decoded)
                                                            End Using
                                                            MS.Dispose()
                                                        End If
                                                    End If
                                                End If
                                            Next
                                        End If

                                        If m_SigsTS(SigChannel).HardwareSet = False Then
                                            cImg = img
                                        Else
                                            hwImg = m_SigsTS(SigChannel).HardwareImage
                                            cImg = hwImg
                                        End If
                                        If cImg Is Nothing = False Then
                                            ' DrawImage receives the first data row and True here.
                                            ' The preview and final review tabs pass Nothing and
                                            ' False and give no alternate images.
                                            DrawImage(cImg, p, g, m_SigsTS(SigChannel).dtSigData.Rows(0), True, hwImg, img, picImg)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Case 3 'tracker tab
                Case 4 'audit tab
                Case 5 'preview
                    ' With no drRange, the preview follows g_Pin's current row; with one, the pin
                    ' is looked up by that row's PinId. A lookup that leaves drPin as Nothing
                    ' skips the image and falls through to the traces.
                    If drRange Is Nothing Then
                        g_Pin.GetCurrentDataRow(drPin)
                    Else
                        g_Pin.GetDataRow(ConvertToString(drRange("PinId")), drPin)
                    End If
                    If drPin Is Nothing = False Then
                        bImage = ConvertToBoolean(drPin("GetImage"))
                        If bImage = True Then
                            ' The image shown is m_PreviewImage, which the form holds, not one
                            ' decoded from the pin row. The row's GetImage flag only decides
                            ' whether it appears.
                            DrawImage(m_PreviewImage, p, g, Nothing, False, Nothing, Nothing, Nothing)
                        End If
                    End If
                Case 1 'Final Sig Review
                    If g_Pin Is Nothing = False Then
                        ' Final review only shows an image for a pin named by drRange. Without
                        ' drRange, drPin stays Nothing and the trace phase runs.
                        If drRange Is Nothing Then
                            drPin = Nothing
                        Else
                            g_Pin.GetDataRow(ConvertToString(drRange("PinId")), drPin)
                        End If
                        If drPin Is Nothing = False Then
                            bImage = ConvertToBoolean(drPin("GetImage"))
                            If bImage = True Then
                                DrawImage(m_ScanImage, p, g, Nothing, False, Nothing, Nothing, Nothing)
                            End If
                        End If
                    Else
                        ' Without g_Pin, nothing is drawn on the final review tab, not even the
                        ' tracker trace.
                        Exit Sub
                    End If
            End Select

            ' The trace phase starts here. Any tab whose pin asked for an image stops now, even
            ' when no image existed.
            If bImage = True Then Exit Sub
            sf1 = New System.Drawing.PointF(0, 0)
            OldDeviation = ConvertToInteger(-m_GraticuleWidth / 2)
            OldArea = ConvertToInteger(m_GraticuleHeight / 2)
            b1 = New SolidBrush(Color.Black)
            ' Pen and background colors are reloaded from g_OptColor on every paint, so a changed
            ' option shows on the next redraw. Entries 0, 1, 2 and 4 feed the stored, current and
            ' hardware pens and the background.
            m_PenStoredSig.Color = Color.FromArgb(ConvertToInteger(g_OptColor(0)))
            m_PenCurrentSig.Color = Color.FromArgb(ConvertToInteger(g_OptColor(1)))
            m_PenHardwareSig.Color = Color.FromArgb(ConvertToInteger(g_OptColor(2)))
            m_SigBackColor = Color.FromArgb(ConvertToInteger(g_OptColor(4)))
            ' Font size scales with box height at one point per 30 pixels, clamped to 1..15. A
            ' 300-pixel box gives Arial 10; a 600-pixel box would give 20 and is cut to 15; a very
            ' short box ends at 1. The same s spaces the net label under the pin label.
            s = ConvertToInteger(p.ClientRectangle.Height / 30)
            If s > 15 Then s = 15
            If s < 1 Then s = 1
            f1 = New Font("Arial", s)

            ' Tabs 0 and 2 draw from a signature array. Each slot holds dtSigData rows, optional
            ' dtCompareSigData rows and a hardware trace.
            If TabControl.SelectedIndex = peTabIndex.TabSignature Or TabControl.SelectedIndex = peTabIndex.TabTroublesheet Then
                TempSignature = Nothing
                Select Case TabControl.SelectedIndex
                    Case 0
                        TempSignature = m_Signatures
                    Case 2
                        TempSignature = m_SigsTS
                    Case 3
                    Case 4
                    Case 5
                End Select
                If TempSignature Is Nothing = True Then Exit Sub

                StepCount = 1
                If p.Name.Length > 4 Then StepCount = 2
                SigChannel = ConvertToInteger(Microsoft.VisualBasic.Right(p.Name, StepCount))
                ' The slot is parsed from the box name exactly as in the image phase and checked
                ' against whichever array was chosen.
                If SigChannel < LBound(TempSignature) Or SigChannel > UBound(TempSignature) = True Then Exit Sub
                ' A slot with no data table, or with no rows, is painted dark gray and nothing
                ' else is drawn.
                If TempSignature(SigChannel).dtSigData Is Nothing = True Then
                    If TempSignature(SigChannel).sig Is Nothing = False Then
                        TempSignature(SigChannel).sig.BackColor = Color.DarkGray
                    End If
                    Exit Sub
                End If
                If TempSignature(SigChannel).dtSigData.Rows.Count <= 0 Then
                    TempSignature(SigChannel).sig.BackColor = Color.DarkGray
                    Exit Sub
                End If
                ' Only rows whose Tester is "Tracker" or blank are drawn. Any other tester returns
                ' before the background is set, so the box keeps its previous color.
                If ConvertToString(TempSignature(SigChannel).dtSigData.Rows(0)("Tester")).Trim <> "Tracker" And ConvertToString(TempSignature(SigChannel).dtSigData.Rows(0)("Tester")).Trim <> "" Then
                    Exit Sub
                End If

                TempSignature(SigChannel).sig.BackColor = m_SigBackColor

                ' When the option equals OnTop(0), compare traces are drawn before the pin's own
                ' rows, so the pin's traces paint over them. The matching block after the row loop
                ' handles OnTop(1) and puts compare traces on top instead.
                If g_OptSignature(1) = OnTop(0) Then
                    If TabControl.SelectedIndex = peTabIndex.TabTroublesheet Then
                        If TempSignature(SigChannel).dtCompareSigData Is Nothing = False Then
                            ' Each compare row gives one stored-pen trace from
                            ' Horizontal/Vertical. When SigId_1 is above zero, it gives a second
                            ' trace from Horizontal_1/Vertical_1. A missing column leaves m_SigH
                            ' or m_SigV holding the previous bytes, which are then drawn again.
                            For TempStartChannel = 0 To TempSignature(SigChannel).dtCompareSigData.Rows.Count - 1
                                p2 = m_PenStoredSig
                                If TempSignature(SigChannel).dtCompareSigData.Rows(TempStartChannel) Is Nothing = False Then

                                    If TempSignature(SigChannel).dtCompareSigData.Rows(TempStartChannel).Table.Columns.Contains("Horizontal") = True Then
                                        m_SigH = ConvertToByteArray(TempSignature(SigChannel).dtCompareSigData.Rows(TempStartChannel)("Horizontal"))
                                    End If

                                    If TempSignature(SigChannel).dtCompareSigData.Rows(TempStartChannel).Table.Columns.Contains("Vertical") = True Then
                                        m_SigV = ConvertToByteArray(TempSignature(SigChannel).dtCompareSigData.Rows(TempStartChannel)("Vertical"))
                                    End If
                                    DrawSignatureData(m_SigH, m_SigV, p2, g)
                                    If TempSignature(SigChannel).dtCompareSigData.Rows(TempStartChannel).Table.Columns.Contains("SigId_1") = True Then
                                        If ConvertToLong(TempSignature(SigChannel).dtCompareSigData.Rows(TempStartChannel)("SigId_1")) > 0 Then
                                            If TempSignature(SigChannel).dtCompareSigData.Rows(TempStartChannel).Table.Columns.Contains("Horizontal_1") = True Then
                                                m_SigH = ConvertToByteArray(TempSignature(SigChannel).dtCompareSigData.Rows(TempStartChannel)("Horizontal_1"))
                                            End If

                                            If TempSignature(SigChannel).dtCompareSigData.Rows(TempStartChannel).Table.Columns.Contains("Vertical_1") = True Then
                                                m_SigV = ConvertToByteArray(TempSignature(SigChannel).dtCompareSigData.Rows(TempStartChannel)("Vertical_1"))
                                            End If
                                            DrawSignatureData(m_SigH, m_SigV, p2, g)
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End If
                End If
                ' Each data row is one trace. Tab 2 draws every row with the current pen, and a
                ' single row uses the stored pen. Several rows get a color by row index: three
                ' rows are red, orange and yellow, and a seventh or later row is gray.
                For TempChan = 0 To TempSignature(SigChannel).dtSigData.Rows.Count - 1
                    If TabControl.SelectedIndex = peTabIndex.TabTroublesheet Then
                        p2 = m_PenCurrentSig
                    ElseIf TempSignature(SigChannel).dtSigData.Rows.Count < 2 Then
                        p2 = m_PenStoredSig
                    Else
                        Select Case TempChan
                            Case 0
                                p2 = New Pen(Color.Red)
                            Case 1
                                p2 = New Pen(Color.Orange)
                            Case 2
                                p2 = New Pen(Color.Yellow)
                            Case 3
                                p2 = New Pen(Color.Green)
                            Case 4
                                p2 = New Pen(Color.Blue)
                            Case 5
                                p2 = New Pen(Color.Violet)
                            Case 6
                                p2 = New Pen(Color.Gray)
                            Case Else
                                p2 = New Pen(Color.Gray)
                        End Select
                    End If

                    ' As with compare rows, a row lacking Horizontal or Vertical reuses whatever
                    ' m_SigH and m_SigV held from the previous trace.
                    If TempSignature(SigChannel).dtSigData.Rows(TempChan) Is Nothing = False Then

                        If TempSignature(SigChannel).dtSigData.Rows(TempChan).Table.Columns.Contains("Horizontal") = True Then
                            m_SigH = ConvertToByteArray(TempSignature(SigChannel).dtSigData.Rows(TempChan)("Horizontal"))
                        End If

                        If TempSignature(SigChannel).dtSigData.Rows(TempChan).Table.Columns.Contains("Vertical") = True Then
                            m_SigV = ConvertToByteArray(TempSignature(SigChannel).dtSigData.Rows(TempChan)("Vertical"))
                        End If
                        DrawSignatureData(m_SigH, m_SigV, p2, g)

                    End If
                    If p2 IsNot m_PenStoredSig AndAlso p2 IsNot m_PenCurrentSig Then p2.Dispose()
                Next

                ' This is the same compare pass as before the row loop, drawn last so compare
                ' traces lie over the pin's own traces.
                If g_OptSignature(1) = OnTop(1) Then
                    If TabControl.SelectedIndex = peTabIndex.TabTroublesheet Then
                        If TempSignature(SigChannel).dtCompareSigData Is Nothing = False Then
                            For TempStartChannel = 0 To TempSignature(SigChannel).dtCompareSigData.Rows.Count - 1
                                p2 = m_PenStoredSig
                                If TempSignature(SigChannel).dtCompareSigData.Rows(TempStartChannel) Is Nothing = False Then

                                    If TempSignature(SigChannel).dtCompareSigData.Rows(TempStartChannel).Table.Columns.Contains("Horizontal") = True Then
                                        m_SigH = ConvertToByteArray(TempSignature(SigChannel).dtCompareSigData.Rows(TempStartChannel)("Horizontal"))
                                    End If

                                    If TempSignature(SigChannel).dtCompareSigData.Rows(TempStartChannel).Table.Columns.Contains("Vertical") = True Then
                                        m_SigV = ConvertToByteArray(TempSignature(SigChannel).dtCompareSigData.Rows(TempStartChannel)("Vertical"))
                                    End If
                                    DrawSignatureData(m_SigH, m_SigV, p2, g)
                                    If TempSignature(SigChannel).dtCompareSigData.Rows(TempStartChannel).Table.Columns.Contains("SigId_1") = True Then
                                        If ConvertToLong(TempSignature(SigChannel).dtCompareSigData.Rows(TempStartChannel)("SigId_1")) > 0 Then
                                            If TempSignature(SigChannel).dtCompareSigData.Rows(TempStartChannel).Table.Columns.Contains("Horizontal_1") = True Then
                                                m_SigH = ConvertToByteArray(TempSignature(SigChannel).dtCompareSigData.Rows(TempStartChannel)("Horizontal_1"))
                                            End If

                                            If TempSignature(SigChannel).dtCompareSigData.Rows(TempStartChannel).Table.Columns.Contains("Vertical_1") = True Then
                                                m_SigV = ConvertToByteArray(TempSignature(SigChannel).dtCompareSigData.Rows(TempStartChannel)("Vertical_1"))
                                            End If
                                            DrawSignatureData(m_SigH, m_SigV, p2, g)
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End If
                End If

                ' The hardware trace is packed into one array: bytes 0–99 are horizontal points
                ' and bytes 100–199 are vertical ones. HardwareSig must therefore hold at least
                ' 200 bytes, or the copy throws into the outer Catch.
                If TempSignature(SigChannel).HardwareSet = True AndAlso TempSignature(SigChannel).HardwareSig.Length > 0 Then
                    ReDim p3(100)
                    ReDim p4(100)

                    For Channel = 0 To 99
                        p3(Channel) = TempSignature(SigChannel).HardwareSig(Channel)
                        p4(Channel) = TempSignature(SigChannel).HardwareSig(Channel + 100)
                    Next
                    DrawSignatureData(p3, p4, m_PenHardwareSig, g)
                End If

                ' The pin label color shows the result, and it is always green on the summary tab.
                ' Otherwise it is green when PinArea is zero or less, and dark orange when PinArea
                ' is positive and Deviation is 3000 or more. It is red for a positive PinArea with
                ' lower Deviation, and magenta when there is no PinArea column. For example,
                ' PinArea 12 with Deviation 1500 gives red.
                If TabControl.SelectedIndex = peTabIndex.TabSignature Then
                    b1.Color = Color.Green
                Else
                    If TempSignature(SigChannel).dtSigData.Rows(0).Table.Columns.Contains("PinArea") = True Then
                        If ConvertToDouble(TempSignature(SigChannel).dtSigData.Rows(0)("PinArea")) > 0.0 Then
                            If ConvertToDouble(TempSignature(SigChannel).dtSigData.Rows(0)("Deviation")) >= 3000.0 Then
                                b1.Color = Color.DarkOrange
                            Else
                                b1.Color = Color.Red
                            End If
                        Else
                            b1.Color = Color.Green
                        End If
                    Else
                        b1.Color = Color.Magenta
                    End If
                End If
                ' The top-left label is "Pin: " plus the trimmed pin number, then Name_2 in
                ' brackets when that column exists, for example "Pin: 14 [U3]".
                MyText = "Pin: "
                If TempSignature(SigChannel).dtSigData.Rows(0).Table.Columns.Contains("PinNumber") = True Then
                    MyText &= RTrim(ConvertToString(TempSignature(SigChannel).dtSigData.Rows(0)("PinNumber")))
                End If
                If TempSignature(SigChannel).dtSigData.Rows(0).Table.Columns.Contains("Name_2") = True Then
                    MyText &= " [" & RTrim(ConvertToString(TempSignature(SigChannel).dtSigData.Rows(0)("Name_2"))) & "]"
                End If
                g.DrawString(MyText, f1, b1, sf1)

                If TempSignature(SigChannel).dtSigData.Rows(0).Table.Columns.Contains("Pulse") = True Then
                    ' Pulse details are drawn in blue at 70 percent of the width, which is 280
                    ' pixels in a 400-pixel box. Parts are joined without separators: PulseType
                    ' "Pos", PulseLevel "5", Pulse "Pulse" and DutyCycle "50" give "Pos5VPulse
                    ' 50". DutyCycle is only added when Pulse is exactly "Pulse".
                    If RTrim(ConvertToString(TempSignature(SigChannel).dtSigData.Rows(0)("Pulse"))) <> "Off" Then
                        MyText = ""
                        If TempSignature(SigChannel).dtSigData.Rows(0).Table.Columns.Contains("PulseType") = True Then
                            MyText &= RTrim(ConvertToString(TempSignature(SigChannel).dtSigData.Rows(0)("PulseType")))
                        End If

                        If TempSignature(SigChannel).dtSigData.Rows(0).Table.Columns.Contains("PulseLevel") = True Then
                            MyText &= RTrim(ConvertToString(TempSignature(SigChannel).dtSigData.Rows(0)("PulseLevel"))) & "V"
                        End If

                        If TempSignature(SigChannel).dtSigData.Rows(0).Table.Columns.Contains("Pulse") = True Then
                            MyText &= RTrim(ConvertToString(TempSignature(SigChannel).dtSigData.Rows(0)("Pulse"))) & " "
                        End If

                        If RTrim(ConvertToString(TempSignature(SigChannel).dtSigData.Rows(0)("Pulse"))) = "Pulse" Then
                            If TempSignature(SigChannel).dtSigData.Rows(0).Table.Columns.Contains("DutyCycle") = True Then
                                MyText &= RTrim(ConvertToString(TempSignature(SigChannel).dtSigData.Rows(0)("DutyCycle")))
                            End If
                        End If

                        sf1.X = ConvertToInteger(p.Width * 0.7)
                        sf1.Y = 0
                        ' The pin color is saved and restored around the blue pulse text, so the
                        ' net label below keeps the pin label's color.
                        c2 = b1.Color
                        b1.Color = Color.Blue
                        g.DrawString(MyText, f1, b1, sf1)
                        b1.Color = c2
                    End If
                End If
                If TempSignature(SigChannel).dtSigData.Rows(0).Table.Columns.Contains("NetName") = True Then
                    If ConvertToString(TempSignature(SigChannel).dtSigData.Rows(0)("NetName")) <> "" Then
                        MyText = "Net: " & RTrim(ConvertToString(TempSignature(SigChannel).dtSigData.Rows(0)("NetName")))
                        sf1.X = 0
                        ' The net label goes one font size plus a third below the top line. With s
                        ' = 10 it is drawn at Y = 0 + 10 + 3 = 13.
                        sf1.Y = sf1.Y + s + ConvertToInteger(s * 0.33)
                        g.DrawString(MyText, f1, b1, sf1)
                    End If
                End If
                ' The bottom range label is colored by Deviation. It is green on the summary tab
                ' or at zero and below, and dark orange from 3000 up. In between it is red, or
                ' gray when Resistance is "High". It is magenta when there is no Deviation column.
                If TabControl.SelectedIndex = peTabIndex.TabSignature Then
                    b1.Color = Color.Green
                Else
                    If TempSignature(SigChannel).dtSigData.Rows(0).Table.Columns.Contains("Deviation") = True Then
                        If ConvertToDouble(TempSignature(SigChannel).dtSigData.Rows(0)("Deviation")) <= 0.0 Then
                            b1.Color = Color.Green
                        ElseIf ConvertToDouble(TempSignature(SigChannel).dtSigData.Rows(0)("Deviation")) >= 3000.0 Then
                            b1.Color = Color.DarkOrange
                        Else
                            b1.Color = Color.Red
                            If TempSignature(SigChannel).dtSigData.Rows(0).Table.Columns.Contains("Resistance") = True Then
                                If ConvertToString(TempSignature(SigChannel).dtSigData.Rows(0)("Resistance")) = "High" Then b1.Color = Color.Gray
                            End If
                        End If
                    Else
                        b1.Color = Color.Magenta
                    End If
                End If
                MyText = ""
                ' The range text is built only when all four columns exist: "R:", the range
                ' number, then the name g_RangeCreateName forms from voltage, resistance and
                ' frequency. Otherwise an empty string is drawn.
                If TempSignature(SigChannel).dtSigData.Rows(0).Table.Columns.Contains("RangeNumber") = True And TempSignature(SigChannel).dtSigData.Rows(0).Table.Columns.Contains("Voltage") = True And TempSignature(SigChannel).dtSigData.Rows(0).Table.Columns.Contains("Resistance") = True And TempSignature(SigChannel).dtSigData.Rows(0).Table.Columns.Contains("Frequency") = True Then
                    MyText = "R:" & ConvertToString(TempSignature(SigChannel).dtSigData.Rows(0)("RangeNumber")) & " " & g_RangeCreateName(ConvertToString(TempSignature(SigChannel).dtSigData.Rows(0)("Voltage")), ConvertToString(TempSignature(SigChannel).dtSigData.Rows(0)("Resistance")), ConvertToString(TempSignature(SigChannel).dtSigData.Rows(0)("Frequency")))
                End If
                sf1.X = 0
                ' Bottom labels sit one font height plus two pixels above the bottom edge of the
                ' box.
                sf1.Y = p.Height - f1.Height - 2

                g.DrawString(MyText, f1, b1, sf1)

                ' The transfer tab adds deviation, area and tolerance from the first row at 40
                ' percent of the width, which is 160 pixels in a 400-pixel box. These columns are
                ' read without a Contains check, so a table lacking one throws into the outer
                ' Catch.
                If TabControl.SelectedIndex = peTabIndex.TabTroublesheet Then
                    MyText = ""
                    MyText = "Dev: " & ConvertToString(TempSignature(SigChannel).dtSigData.Rows(0)("Deviation")) & " Area: " & ConvertToString(TempSignature(SigChannel).dtSigData.Rows(0)("Area")) & " Tol: " & ConvertToString(TempSignature(SigChannel).dtSigData.Rows(0)("Tolerance"))
                    sf1.X = ConvertToInteger(p.Width / 2.5)
                    sf1.Y = p.Height - f1.Height - 2
                    g.DrawString(MyText, f1, b1, sf1)
                End If
            End If

            ' Every tab reaches this second trace phase. Tabs other than 5 draw live tracker data
            ' when it exists. On tabs 0 and 2 none of the inner branches match, so nothing more is
            ' drawn.
            If TabControl.SelectedIndex = peTabIndex.TabPreview Then
                If m_PreviewSigData Is Nothing = True Then Exit Sub
                ReDim PreviewSignatureData(199)
                PreviewSignatureData = m_PreviewSigData
                p2 = m_PenHardwareSig
                ' Preview data is passed as one array with Nothing as the second argument, the
                ' same one-array form used for the tracker traces below. It is drawn with the
                ' hardware pen.
                DrawSignatureData(PreviewSignatureData, Nothing, p2, g)

            Else

                ' Without live tracker data, no tracker traces or labels appear on tabs 1, 3 or 4.
                If m_TrackerSigData Is Nothing Then Exit Sub
                ReDim TempChartH(199)
                ReDim TempChartV(199)

                ' With a stored trace, the tracker tab shows both traces. If the option is
                ' "Current", the stored trace is drawn first and the live trace second with the
                ' hardware pen, so the live trace lies on top. Otherwise the stored trace ends on
                ' top. TempChartH and TempChartV hold two whole traces here, not two axes.
                If TabControl.SelectedIndex = peTabIndex.TabTracker Then
                    If m_StoredTrackerSigData Is Nothing = False Then
                        If g_OptSignature(1) = "Current" Then
                            TempChartH = m_TrackerSigData
                            TempChartV = m_StoredTrackerSigData
                            p5 = m_PenHardwareSig
                            ' While channels alternate, the non-hardware trace takes the current
                            ' pen on channel A and the stored pen on channel B. Without
                            ' alternation it always takes the stored pen.
                            If chkTrackerAlt.Checked = True Then
                                If m_AltChannel = TrackerClass.DorrovelTracker.ChannelType.ChannelA Then
                                    p2 = m_PenCurrentSig
                                Else
                                    p2 = m_PenStoredSig
                                End If
                            Else
                                p2 = m_PenStoredSig
                            End If
                        Else
                            TempChartV = m_TrackerSigData
                            TempChartH = m_StoredTrackerSigData
                            p2 = m_PenHardwareSig
                            If chkTrackerAlt.Checked = True Then
                                If m_AltChannel = TrackerClass.DorrovelTracker.ChannelType.ChannelA Then
                                    p5 = m_PenCurrentSig
                                Else
                                    p5 = m_PenStoredSig
                                End If
                            Else
                                p5 = m_PenStoredSig
                            End If
                        End If
                        DrawSignatureData(TempChartV, Nothing, p2, g)
                        DrawSignatureData(TempChartH, Nothing, p5, g)
                        ' The channel caption goes at top center, with channel A in the stored
                        ' pen's color and channel B in the current pen's. m_AltChannel picks the
                        ' channel while alternating; otherwise the cboChannel selection does.
                        If chkTrackerAlt.Checked = True Then
                            If m_AltChannel = TrackerClass.DorrovelTracker.ChannelType.ChannelA Then
                                b1.Color = m_PenStoredSig.Color
                                MyText = "Channel A"
                            Else
                                b1.Color = m_PenCurrentSig.Color
                                MyText = "Channel B"
                            End If
                        Else
                            If cboChannel.Text = "A" Then
                                b1.Color = m_PenStoredSig.Color
                                MyText = "Channel A"
                            Else
                                b1.Color = m_PenCurrentSig.Color
                                MyText = "Channel B"
                            End If
                        End If
                        sf1.X = ConvertToInteger(p.Width / 2)
                        sf1.Y = 2
                        g.DrawString(MyText, f1, b1, sf1)
                        ' The deviation text takes the stored pen's color when m_AltDeviation is
                        ' zero or less, and the current pen's color otherwise. It is drawn at
                        ' bottom center.
                        If m_AltDeviation <= 0 Then
                            b1.Color = m_PenStoredSig.Color
                        Else
                            b1.Color = m_PenCurrentSig.Color
                        End If
                        MyText = "Dev: " & ConvertToString(m_AltDeviation) & " Area: " & ConvertToString(m_AltArea)
                        sf1.X = ConvertToInteger(p.Width / 2)
                        sf1.Y = p.Height - f1.Height - 2
                        g.DrawString(MyText, f1, b1, sf1)
                    Else
                        ' With no stored trace, only the live trace is drawn. It uses the stored
                        ' pen on alternating channel A, the current pen on channel B, and the
                        ' hardware pen when not alternating. The deviation line only appears while
                        ' alternating.
                        If chkTrackerAlt.Checked = True Then
                            If m_AltChannel = TrackerClass.DorrovelTracker.ChannelType.ChannelA Then
                                p5 = m_PenStoredSig
                            Else
                                p5 = m_PenCurrentSig
                            End If
                        Else
                            p5 = m_PenHardwareSig
                        End If
                        DrawSignatureData(m_TrackerSigData, Nothing, p5, g)
                        If cboChannel.Text = "A" Then
                            b1.Color = m_PenStoredSig.Color
                            MyText = "Channel A"
                            sf1.X = ConvertToInteger(p.Width / 2)
                            sf1.Y = 2
                            g.DrawString(MyText, f1, b1, sf1)
                        Else
                            b1.Color = m_PenCurrentSig.Color
                            MyText = "Channel B"
                            sf1.X = ConvertToInteger(p.Width / 2)
                            sf1.Y = 2
                            g.DrawString(MyText, f1, b1, sf1)
                        End If

                        If m_AltDeviation <= 0 Then
                            b1.Color = m_PenStoredSig.Color
                        Else
                            b1.Color = m_PenCurrentSig.Color
                        End If
                        If chkTrackerAlt.Checked = True Then
                            MyText = "Dev: " & ConvertToString(m_AltDeviation) & " Area: " & ConvertToString(m_AltArea)
                            sf1.X = ConvertToInteger(p.Width / 2)
                            sf1.Y = p.Height - f1.Height - 2
                            g.DrawString(MyText, f1, b1, sf1)
                        End If

                    End If

                    ' The range name built from the voltage, resistance and frequency combo boxes
                    ' goes at bottom left, in whatever color the brush last received.
                    MyText = g_RangeCreateName(cboVoltage.Text, cboResistance.Text, cboFrequency.Text)
                    sf1.X = 0
                    sf1.Y = p.Height - f1.Height - 2
                    g.DrawString(MyText, f1, b1, sf1)
                ElseIf TabControl.SelectedIndex = peTabIndex.TabScanner Then
                    ' The audit tab compares against the stored signature picked by relay: relay
                    ' "3" gives index 2 in m_lstSignatures. A missing list, store mode, relay "0"
                    ' or alternating channels skip the comparison and draw only the live trace.
                    If m_lstSignatures Is Nothing = False And m_StoreMode = False And cboTestRelay.Text <> "0" And chkTrackerAlt.Checked = False Then
                        i = ConvertToInteger(cboTestRelay.Text) - 1

                        ' Layering follows the tracker tab. With "Current", the live trace is
                        ' drawn second with the hardware pen; otherwise the relay's stored
                        ' signature is drawn second with the stored pen.
                        If g_OptSignature(1) = "Current" Then
                            TempChartH = m_TrackerSigData
                            TempChartV = ConvertToByteArray(m_lstSignatures(i))
                            p5 = m_PenHardwareSig
                            p2 = m_PenStoredSig
                        Else
                            TempChartV = m_TrackerSigData
                            TempChartH = ConvertToByteArray(m_lstSignatures(i))
                            p2 = m_PenHardwareSig
                            p5 = m_PenStoredSig
                        End If
                        DrawSignatureData(TempChartV, Nothing, p2, g)
                        DrawSignatureData(TempChartH, Nothing, p5, g)

                        If cboChannel.Text = "A" Then
                            b1.Color = m_PenStoredSig.Color
                            MyText = "Channel A"
                            sf1.X = ConvertToInteger(p.Width / 2)
                            sf1.Y = 2
                            g.DrawString(MyText, f1, b1, sf1)
                        Else
                            b1.Color = m_PenCurrentSig.Color
                            MyText = "Channel B"
                            sf1.X = ConvertToInteger(p.Width / 2)
                            sf1.Y = 2
                            g.DrawString(MyText, f1, b1, sf1)
                        End If

                        If m_AltDeviation <= 0 Then
                            b1.Color = m_PenStoredSig.Color
                        Else
                            b1.Color = m_PenCurrentSig.Color
                        End If
                        ' The relay number is shown top left as the pin, in the same color as the
                        ' deviation text.
                        MyText = "Pin: " & cboTestRelay.Text
                        sf1.X = 0
                        sf1.Y = 2
                        g.DrawString(MyText, f1, b1, sf1)
                        MyText = "Dev: " & ConvertToString(m_AltDeviation) & " Area: " & ConvertToString(m_AltArea)
                        sf1.X = ConvertToInteger(p.Width / 2)
                        sf1.Y = p.Height - f1.Height - 2
                        g.DrawString(MyText, f1, b1, sf1)
                    Else
                        ' While alternating, channel A draws the live trace with the stored pen,
                        ' and its pin label keeps that color. Channel B uses the current pen,
                        ' recolors by deviation and adds the deviation line. Channel A draws a row
                        ' of spaces in the deviation line's place.
                        If chkTrackerAlt.Checked = True Then
                            If m_AltChannel = TrackerClass.DorrovelTracker.ChannelType.ChannelA Then
                                p5 = m_PenStoredSig
                            Else
                                p5 = m_PenCurrentSig
                            End If
                            DrawSignatureData(m_TrackerSigData, Nothing, p5, g)
                            If m_AltChannel = TrackerClass.DorrovelTracker.ChannelType.ChannelA Then
                                b1.Color = m_PenStoredSig.Color
                                MyText = "Channel A"
                                sf1.X = ConvertToInteger(p.Width / 2)
                                sf1.Y = 2
                                g.DrawString(MyText, f1, b1, sf1)
                            Else
                                b1.Color = m_PenCurrentSig.Color
                                MyText = "Channel B"
                                sf1.X = ConvertToInteger(p.Width / 2)
                                sf1.Y = 2
                                g.DrawString(MyText, f1, b1, sf1)

                                If m_AltDeviation <= 0 Then
                                    b1.Color = m_PenStoredSig.Color
                                Else
                                    b1.Color = m_PenCurrentSig.Color
                                End If
                            End If
                            MyText = "Pin: " & cboTestRelay.Text
                            sf1.X = 0
                            sf1.Y = 2
                            g.DrawString(MyText, f1, b1, sf1)
                            If m_AltChannel = TrackerClass.DorrovelTracker.ChannelType.ChannelB Then
                                MyText = "Dev: " & ConvertToString(m_AltDeviation) & " Area: " & ConvertToString(m_AltArea)
                                sf1.X = ConvertToInteger(p.Width / 2)
                                sf1.Y = p.Height - f1.Height - 2
                                g.DrawString(MyText, f1, b1, sf1)
                            Else
                                MyText = "                    "
                                sf1.X = ConvertToInteger(p.Width / 2)
                                sf1.Y = p.Height - f1.Height - 2
                                g.DrawString(MyText, f1, b1, sf1)
                            End If
                        Else
                            ' Without alternation or a comparison, the live trace uses the
                            ' hardware pen, and the pin label always takes the stored pen's color.
                            p5 = m_PenHardwareSig
                            DrawSignatureData(m_TrackerSigData, Nothing, p5, g)
                            If cboChannel.Text = "A" Then
                                b1.Color = m_PenStoredSig.Color
                                MyText = "Channel A"
                                sf1.X = ConvertToInteger(p.Width / 2)
                                sf1.Y = 2
                                g.DrawString(MyText, f1, b1, sf1)
                            Else
                                b1.Color = m_PenCurrentSig.Color
                                MyText = "Channel B"
                                sf1.X = ConvertToInteger(p.Width / 2)
                                sf1.Y = 2
                                g.DrawString(MyText, f1, b1, sf1)
                            End If
                            b1.Color = m_PenStoredSig.Color
                            MyText = "Pin: " & cboTestRelay.Text
                            sf1.X = 0
                            sf1.Y = 2
                            g.DrawString(MyText, f1, b1, sf1)
                        End If

                    End If

                    MyText = g_RangeCreateName(cboVoltage.Text, cboResistance.Text, cboFrequency.Text)
                    sf1.X = 0
                    sf1.Y = p.Height - f1.Height - 2
                    g.DrawString(MyText, f1, b1, sf1)
                ElseIf TabControl.SelectedIndex = peTabIndex.TabScanning Then

                    If m_TrackerSigData Is Nothing = True Then Exit Sub
                    ' Final review draws only the live tracker trace, with the current pen and no
                    ' labels.
                    DrawSignatureData(m_TrackerSigData, Nothing, m_PenCurrentSig, g)
                End If
            End If
        Catch ex As Exception
            ' Errors from any step, such as bad image bytes, a short hardware array or a missing
            ' column, are shown through DisplayException, and the rest of the paint is abandoned.
            DisplayException(ex)
        Finally
            If f1 IsNot Nothing Then f1.Dispose()
            If b1 IsNot Nothing Then b1.Dispose()
        End Try
    End Sub

End Class
