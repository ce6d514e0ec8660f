Imports DevExpress.XtraReports.UI
Imports System.Drawing.Drawing2D

Partial Public Class ReportTSheetRange
    Inherits XtraReport

    ''' <summary>
    ''' Fills one report row's table cells and picture from the current data row, every time the
    ''' report moves to a new row of its data source. The Tester column picks one of two paths. A
    ''' blank or "Tracker" tester draws a simple two-signature picture from horizontal/vertical byte
    ''' columns. A tester whose name matches a configured external system loads that instrument's
    ''' settings for the row's pin, component, sequence and range, then draws stored and current
    ''' waveforms. Any exception is passed to DisplayException, and the picture is then not assigned
    ''' for that row.
    ''' </summary>
    Private Sub ReportTSheetRange_DataSourceRowChanged(ByVal sender As System.Object, ByVal e As DataSourceRowEventArgs) Handles Me.DataSourceRowChanged
        Try

            ' TestRecord marks the software-calibration path. ShowRowN becomes True once any
            ' selection, text or boolean at index N has a name to show. N maps to table rows 9,
            ' 10, 11, 12, 17 and 18 in that order.
            Dim TestRecord As Boolean = False
            Dim ShowRow0 As Boolean = False
            Dim ShowRow1 As Boolean = False
            Dim ShowRow2 As Boolean = False
            Dim ShowRow3 As Boolean = False
            Dim ShowRow4 As Boolean = False
            Dim ShowRow5 As Boolean = False
            ' Declared with upper bound 2, so it has three slots, but only slots 0 and 1 are
            ' filled and drawn. Slot 1 is drawn first and slot 0 second, on top of it.
            Dim ExtSignatures(2) As MySignature

            'First check to see if this is the software calibration.
            If IsNothing(Me.GetCurrentColumnValue("Tester")) Then
                TestRecord = True
            ElseIf Me.GetCurrentColumnValue("Tester") Is DBNull.Value Then
                TestRecord = True
            ElseIf ConvertToString(Me.GetCurrentColumnValue("Tester")).Trim = "" Then
                TestRecord = True
            ElseIf ConvertToString(Me.GetCurrentColumnValue("Tester")).Trim = "Tracker" Then
                TestRecord = True
            End If

            ' The software path is taken when Tester is Nothing, DBNull, blank after trimming, or
            ' exactly "Tracker" after trimming. Any other value goes to the external-system path,
            ' even a name that matches no configured system.
            If TestRecord Then
                'This is a software test.
                'Hide the lines that are not used.
                XrTableRow9.Visible = False
                XrTableRow10.Visible = False
                XrTableRow11.Visible = False
                XrTableRow12.Visible = False
                XrTableRow17.Visible = False
                XrTableRow18.Visible = False
                XrTableRow19.Visible = False
                XrTableRow20.Visible = False
                XrTableRow2.Visible = True
                XrTableRow4.Visible = True
                XrTableRow13.Visible = True
                XrTableRow5.Visible = True
                XrTableRow14.Visible = True
                XrTableRow6.Visible = True
                XrTableRow15.Visible = True

                ' The slot for the stored signature depends on g_OptSignature(1). When it is
                ' "Current", the stored signature goes to slot 1 and the current one to slot 0, so
                ' the current one is drawn last. Otherwise the stored signature takes slot 0 and
                ' is drawn last.
                Dim iSign As Integer = 0

                If g_OptSignature(1) = "Current" Then
                    iSign = 1
                End If

                ' The stored signature is loaded only when all four of Horizontal_1 and Vertical_1
                ' are neither Nothing nor DBNull. Otherwise its slot keeps unset fields, and those
                ' are still passed to DrawReportSignature. Because And does not short-circuit,
                ' every column is read even after one test fails.
                If (Not IsNothing(Me.GetCurrentColumnValue("Horizontal_1"))) And (Not Me.GetCurrentColumnValue("Horizontal_1") Is DBNull.Value) And (Not IsNothing(Me.GetCurrentColumnValue("Vertical_1"))) And (Not Me.GetCurrentColumnValue("Vertical_1") Is DBNull.Value) Then
                    ExtSignatures(iSign).SigH = ConvertToByteArray(Me.GetCurrentColumnValue("Horizontal_1"))
                    ExtSignatures(iSign).SigV = ConvertToByteArray(Me.GetCurrentColumnValue("Vertical_1"))
                    ExtSignatures(iSign).SigPen = m_PenStoredSig
                End If

                ' Flips the slot to the other one. With "Current", 1 becomes 0; otherwise 0
                ' becomes 1. This way the current signature never overwrites the stored one.
                If iSign > 0 Then
                    iSign = 0
                Else
                    iSign = iSign + 1
                End If


                ' The current signature is always written, with no null check on Horizontal and
                ' Vertical, unlike the stored pair above.
                ExtSignatures(iSign).SigH = ConvertToByteArray(Me.GetCurrentColumnValue("Horizontal"))
                ExtSignatures(iSign).SigV = ConvertToByteArray(Me.GetCurrentColumnValue("Vertical"))
                ExtSignatures(iSign).SigPen = m_PenCurrentSig

                ' The bitmap matches the picture control's width and height, so the graticule and
                ' signatures are drawn at the size the report shows. It uses the 24-bit RGB
                ' pixel format.
                Dim bmp As New Bitmap(xrPicture.Width, xrPicture.Height, Imaging.PixelFormat.Format24bppRgb)
                Dim g As Graphics
                Dim pb As PictureBox

                If Not bmp Is Nothing Then
                    g = Graphics.FromImage(bmp)

                    If Not g Is Nothing Then
                        Try
                        pb = New PictureBox

                        If Not pb Is Nothing Then
                            ' The PictureBox carries only the picture's size into DrawGraticule.
                            ' It is disposed right after that call.
                            pb.Size = xrPicture.Size

                            ' A failure to clear the background is swallowed on purpose. Drawing
                            ' then continues on whatever the new bitmap holds.
                            Try
                                g.Clear(Color.White)
                            Catch
                            End Try

                            ' The graticule is drawn before both signatures, so the signature
                            ' traces lie over the grid lines.
                            g_Dorrovel.DrawGraticule(pb, g)
                            pb.Dispose()
                            ' The draw order is fixed: slot 1, then slot 0. Which trace ends up on
                            ' top is decided only by the slot choice made above.
                            DrawReportSignature(ExtSignatures(1).SigH, ExtSignatures(1).SigV, ExtSignatures(1).SigPen, g)
                            DrawReportSignature(ExtSignatures(0).SigH, ExtSignatures(0).SigV, ExtSignatures(0).SigPen, g)
                            ' The bitmap is handed to the report picture and is not disposed here,
                            ' because the report still needs it. Only the Graphics is disposed
                            ' afterwards.
                            xrPicture.Image = bmp
                        End If

                        Finally
                            g.Dispose()
                        End Try
                    End If

                    ' Nothing follows this If block in the handler, so this exit only skips
                    ' straight to the end.
                    Exit Sub
                End If
            Else
                ' The trimmed tester name is matched against the four configured external system
                ' names. Its position in that list decides the SystemId used by every g_External
                ' call below.
                Dim grp = ConvertToString(Me.GetCurrentColumnValue("Tester")).Trim
                Dim sText() As String = Nothing
                Dim sTexts() As String = Nothing
                Dim bBoolean() As Boolean = Nothing
                Dim sStripTable As String = ""
                Dim dTable As System.Data.DataTable
                Dim dRow As System.Data.DataRow
                Dim sCompNetId As String = ""
                Dim sSeqId As String = ""
                Dim SystemId As Integer = 0

                ' Name index 0 to 3 maps to SystemId 1 to 4. For example, a tester equal to
                ' g_ExternalSystemNames(2) gives SystemId 3. A match on an empty configured name
                ' gives 0. A tester that matches no name also gives 0, and then the row's cells
                ' and picture are left untouched.
                If grp = g_ExternalSystemNames(0) Then
                    If g_ExternalSystemNames(0) <> "" Then SystemId = 1 Else SystemId = 0
                ElseIf grp = g_ExternalSystemNames(1) Then
                    If g_ExternalSystemNames(1) <> "" Then SystemId = 2 Else SystemId = 0
                ElseIf grp = g_ExternalSystemNames(2) Then
                    If g_ExternalSystemNames(2) <> "" Then SystemId = 3 Else SystemId = 0
                ElseIf grp = g_ExternalSystemNames(3) Then
                    If g_ExternalSystemNames(3) <> "" Then SystemId = 4 Else SystemId = 0
                Else
                    SystemId = 0
                End If

                ' Settings load as a cascade: pin, then component, then sequence, then range. Each
                ' level's query gives the key for the next one (CompNetId, then SeqId), and each
                ' level is pushed into g_External for this SystemId before the next.
                If SystemId > 0 Then

                    ' The three arrays hold six entries each (indices 0 to 5), matching the
                    ' Setting0-5, Text0-5 and Boolean0-5 columns. The same arrays are reused by
                    ' every level. If a level has no row, the arrays keep the previous level's
                    ' values. The cells filled later therefore show the values of the last level
                    ' that had a row.
                    ReDim sText(5)
                    ReDim sTexts(5)
                    ReDim bBoolean(5)

                    'Query the PinExternals table.
                    dTable = New System.Data.DataTable
                    ' The PinId of the current report row is joined to Pins to get the CompNetId,
                    ' which keys the component query.
                    sStripTable = "SELECT PinExternals.*, Pins.CompNetId FROM PinExternals, Pins WHERE PinExternals.PinId = " & ConvertToLong(Me.GetCurrentColumnValue("PinId")).ToString & " AND Pins.PinId = PinExternals.PinId"

                    ' The query fills dTable in place. The code below reads only the first row,
                    ' and if nothing came back, nothing is read.
                    g_Pin.ExecuteQuery(sStripTable, dTable)

                    If Not dTable Is Nothing Then
                        If dTable.Rows.Count > 0 Then
                            dRow = dTable.Rows(0)

                            ' All eighteen pin-level values are copied before SetPinConfiguration,
                            ' because that call receives the full set of arrays at once.
                            sText(0) = ConvertToString(dRow("Setting0"))
                            sText(1) = ConvertToString(dRow("Setting1"))
                            sText(2) = ConvertToString(dRow("Setting2"))
                            sText(3) = ConvertToString(dRow("Setting3"))
                            sText(4) = ConvertToString(dRow("Setting4"))
                            sText(5) = ConvertToString(dRow("Setting5"))
                            sTexts(0) = ConvertToString(dRow("Text0"))
                            sTexts(1) = ConvertToString(dRow("Text1"))
                            sTexts(2) = ConvertToString(dRow("Text2"))
                            sTexts(3) = ConvertToString(dRow("Text3"))
                            sTexts(4) = ConvertToString(dRow("Text4"))
                            sTexts(5) = ConvertToString(dRow("Text5"))
                            bBoolean(0) = ConvertToBoolean(dRow("Boolean0"))
                            bBoolean(1) = ConvertToBoolean(dRow("Boolean1"))
                            bBoolean(2) = ConvertToBoolean(dRow("Boolean2"))
                            bBoolean(3) = ConvertToBoolean(dRow("Boolean3"))
                            bBoolean(4) = ConvertToBoolean(dRow("Boolean4"))
                            bBoolean(5) = ConvertToBoolean(dRow("Boolean5"))

                            ' The pin-level configuration is sent first. The component, sequence
                            ' and range calls follow in that order for the same SystemId.
                            g_External.SetPinConfiguration(SystemId, sText, sTexts, bBoolean)
                            ' If the pin query returned no row, sCompNetId stays "" and the
                            ' component query is built from ConvertToLong of that empty string.
                            sCompNetId = ConvertToString(dRow("CompNetId"))
                        End If
                    End If

                    ' The table is cleared, disposed and replaced so that the next query fills a
                    ' fresh table, not one that still holds the pin columns.
                    dTable.Clear()
                    dTable.Dispose()
                    dTable = Nothing
                    dTable = New System.Data.DataTable

                    ' The component's settings are looked up by the CompNetId found above. The
                    ' join to Components supplies the SeqId for the sequence level.
                    sStripTable = "SELECT ComponentExternals.*, Components.SeqId FROM ComponentExternals, Components WHERE ComponentExternals.CompNetId = " & ConvertToLong(sCompNetId).ToString & " AND Components.CompNetId = ComponentExternals.CompNetId"

                    g_Pin.ExecuteQuery(sStripTable, dTable)

                    If Not dTable Is Nothing Then
                        If dTable.Rows.Count > 0 Then
                            dRow = dTable.Rows(0)

                            sText(0) = ConvertToString(dRow("Setting0"))
                            sText(1) = ConvertToString(dRow("Setting1"))
                            sText(2) = ConvertToString(dRow("Setting2"))
                            sText(3) = ConvertToString(dRow("Setting3"))
                            sText(4) = ConvertToString(dRow("Setting4"))
                            sText(5) = ConvertToString(dRow("Setting5"))
                            sTexts(0) = ConvertToString(dRow("Text0"))
                            sTexts(1) = ConvertToString(dRow("Text1"))
                            sTexts(2) = ConvertToString(dRow("Text2"))
                            sTexts(3) = ConvertToString(dRow("Text3"))
                            sTexts(4) = ConvertToString(dRow("Text4"))
                            sTexts(5) = ConvertToString(dRow("Text5"))
                            bBoolean(0) = ConvertToBoolean(dRow("Boolean0"))
                            bBoolean(1) = ConvertToBoolean(dRow("Boolean1"))
                            bBoolean(2) = ConvertToBoolean(dRow("Boolean2"))
                            bBoolean(3) = ConvertToBoolean(dRow("Boolean3"))
                            bBoolean(4) = ConvertToBoolean(dRow("Boolean4"))
                            bBoolean(5) = ConvertToBoolean(dRow("Boolean5"))

                            ' Sends the component-level values, overwriting the arrays' pin-level
                            ' contents, which were already sent.
                            g_External.SetComponentConfiguration(SystemId, sText, sTexts, bBoolean)
                            sSeqId = ConvertToString(dRow("SeqId"))
                        End If
                    End If

                    dTable.Clear()
                    dTable.Dispose()
                    dTable = Nothing
                    dTable = New System.Data.DataTable

                    ' The sequence level reads SequenceExternals directly by SeqId. No join is
                    ' needed because no further key is taken from it.
                    sStripTable = "SELECT * FROM SequenceExternals WHERE SequenceExternals.SeqId = " & ConvertToLong(sSeqId).ToString

                    g_Pin.ExecuteQuery(sStripTable, dTable)

                    If Not dTable Is Nothing Then
                        If dTable.Rows.Count > 0 Then
                            dRow = dTable.Rows(0)

                            sText(0) = ConvertToString(dRow("Setting0"))
                            sText(1) = ConvertToString(dRow("Setting1"))
                            sText(2) = ConvertToString(dRow("Setting2"))
                            sText(3) = ConvertToString(dRow("Setting3"))
                            sText(4) = ConvertToString(dRow("Setting4"))
                            sText(5) = ConvertToString(dRow("Setting5"))
                            sTexts(0) = ConvertToString(dRow("Text0"))
                            sTexts(1) = ConvertToString(dRow("Text1"))
                            sTexts(2) = ConvertToString(dRow("Text2"))
                            sTexts(3) = ConvertToString(dRow("Text3"))
                            sTexts(4) = ConvertToString(dRow("Text4"))
                            sTexts(5) = ConvertToString(dRow("Text5"))
                            bBoolean(0) = ConvertToBoolean(dRow("Boolean0"))
                            bBoolean(1) = ConvertToBoolean(dRow("Boolean1"))
                            bBoolean(2) = ConvertToBoolean(dRow("Boolean2"))
                            bBoolean(3) = ConvertToBoolean(dRow("Boolean3"))
                            bBoolean(4) = ConvertToBoolean(dRow("Boolean4"))
                            bBoolean(5) = ConvertToBoolean(dRow("Boolean5"))
                            ' Sends the sequence-level configuration. This table is disposed only
                            ' when it returned a row.
                            g_External.SetSequenceConfiguration(SystemId, sText, sTexts, bBoolean)

                            dTable.Clear()
                            dTable.Dispose()
                            dTable = Nothing
                        End If
                    Else
                        dTable.Clear()
                        dTable.Dispose()
                        dTable = Nothing
                    End If

                    ' The range level uses the RangeId of the current report row. It runs through
                    ' g_PinExternal, not g_Pin, and it also supplies the tolerances shown in the
                    ' report.
                    sStripTable = "SELECT RangeExternals.* FROM RangeExternals, Ranges WHERE Ranges.RangeId = " & ConvertToLong(Me.GetCurrentColumnValue("RangeId")).ToString & " AND Ranges.RangeId = RangeExternals.RangeId"

                    dTable = New System.Data.DataTable
                    ' A new table is created for the range query regardless of how the sequence
                    ' table was released.
                    g_PinExternal.ExecuteQuery(sStripTable, dTable)

                    If Not dTable Is Nothing Then
                        If dTable.Rows.Count > 0 Then
                            dRow = dTable.Rows(0)

                            sText(0) = ConvertToString(dRow("Setting0"))
                            sText(1) = ConvertToString(dRow("Setting1"))
                            sText(2) = ConvertToString(dRow("Setting2"))
                            sText(3) = ConvertToString(dRow("Setting3"))
                            sText(4) = ConvertToString(dRow("Setting4"))
                            sText(5) = ConvertToString(dRow("Setting5"))
                            sTexts(0) = ConvertToString(dRow("Text0"))
                            sTexts(1) = ConvertToString(dRow("Text1"))
                            sTexts(2) = ConvertToString(dRow("Text2"))
                            sTexts(3) = ConvertToString(dRow("Text3"))
                            sTexts(4) = ConvertToString(dRow("Text4"))
                            sTexts(5) = ConvertToString(dRow("Text5"))
                            bBoolean(0) = ConvertToBoolean(dRow("Boolean0"))
                            bBoolean(1) = ConvertToBoolean(dRow("Boolean1"))
                            bBoolean(2) = ConvertToBoolean(dRow("Boolean2"))
                            bBoolean(3) = ConvertToBoolean(dRow("Boolean3"))
                            bBoolean(4) = ConvertToBoolean(dRow("Boolean4"))
                            bBoolean(5) = ConvertToBoolean(dRow("Boolean5"))

                            ' The tolerances are shown exactly as the strings stored in the range
                            ' row. They are only displayed, not parsed.
                            Dim sTolNeg As String = ConvertToString(dRow("NegativeTolerance"))
                            Dim sTolPos As String = ConvertToString(dRow("PositiveTolerance"))
                            Dim iResult As Integer

                            clPosTol.Text = sTolPos
                            clNegTol.Text = sTolNeg
                            ' SetConfiguration is the last call of the cascade. Only its result is
                            ' checked, and any non-zero value shows a critical message. The row
                            ' still continues to draw.
                            iResult = g_External.SetConfiguration(SystemId, sText, sTexts, bBoolean)

                            If iResult <> 0 Then
                                DisplayMessage("Unable to set Range parameters.", MsgBoxStyle.Critical, "Set Signature Settings", True)
                            End If
                        End If

                        dTable.Clear()
                        dTable.Dispose()
                        dTable = Nothing
                    End If

                    'Set the labels and set the text for the lines that need to show.
                    Dim sText0() As String = g_External.GetSelectionNames(SystemId)
                    Dim sTexts0() As String = g_External.GetTextNames(SystemId)
                    ' The three name lists from g_External decide which cells appear. Each list
                    ' must have at least six entries. An empty name at index N hides that label
                    ' and value, while a non-empty name shows the name beside the value loaded in
                    ' the cascade.
                    Dim bBoolean0() As String = g_External.GetBooleanNames(SystemId)

                    ' The six selection blocks follow one pattern: the label gets the instrument's
                    ' selection name, and the value gets sText(N) as it stands after the range
                    ' level.
                    If sText0(0) <> "" Then
                        ShowRow0 = True
                        clSetting0Lbl.Text = sText0(0)
                        clSetting0Lbl.Visible = True
                        clSetting0.Visible = True
                        clSetting0.Text = sText(0)
                    Else
                        clSetting0Lbl.Visible = False
                        clSetting0.Visible = False
                    End If

                    If sText0(1) <> "" Then
                        ShowRow1 = True
                        clSetting1Lbl.Text = sText0(1)
                        clSetting1Lbl.Visible = True
                        clSetting1.Visible = True
                        clSetting1.Text = sText(1)
                    Else
                        clSetting1Lbl.Visible = False
                        clSetting1.Visible = False
                    End If

                    If sText0(2) <> "" Then
                        ShowRow2 = True
                        clSetting2Lbl.Text = sText0(2)
                        clSetting2Lbl.Visible = True
                        clSetting2.Visible = True
                        clSetting2.Text = sText(2)
                    Else
                        clSetting2Lbl.Visible = False
                        clSetting2.Visible = False
                    End If

                    If sText0(3) <> "" Then
                        ShowRow3 = True
                        clSetting3Lbl.Text = sText0(3)
                        clSetting3Lbl.Visible = True
                        clSetting3.Visible = True
                        clSetting3.Text = sText(3)
                    Else
                        clSetting3Lbl.Visible = False
                        clSetting3.Visible = False
                    End If

                    If sText0(4) <> "" Then
                        ShowRow4 = True
                        clSetting4Lbl.Text = sText0(4)
                        clSetting4Lbl.Visible = True
                        clSetting4.Visible = True
                        clSetting4.Text = sText(4)
                    Else
                        clSetting4Lbl.Visible = False
                        clSetting4.Visible = False
                    End If

                    If sText0(5) <> "" Then
                        ShowRow5 = True
                        clSetting5Lbl.Text = sText0(5)
                        clSetting5Lbl.Visible = True
                        clSetting5.Visible = True
                        clSetting5.Text = sText(5)
                    Else
                        clSetting5Lbl.Visible = False
                        clSetting5.Visible = False
                    End If

                    ' The text fields follow the same pattern with GetTextNames and sTexts. Each
                    ' one can turn on the same ShowRowN as the selection at the same index.
                    If sTexts0(0) <> "" Then
                        ShowRow0 = True
                        clText0Lbl.Text = sTexts0(0)
                        clText0Lbl.Visible = True
                        clText0.Visible = True
                        clText0.Text = sTexts(0)
                    Else
                        clText0Lbl.Visible = False
                        clText0.Visible = False
                    End If

                    If sTexts0(1) <> "" Then
                        ShowRow1 = True
                        clText1Lbl.Text = sTexts0(1)
                        clText1Lbl.Visible = True
                        clText1.Visible = True
                        clText1.Text = sTexts(1)
                    Else
                        clText1Lbl.Visible = False
                        clText1.Visible = False
                    End If

                    If sTexts0(2) <> "" Then
                        ShowRow2 = True
                        clText2Lbl.Text = sTexts0(2)
                        clText2Lbl.Visible = True
                        clText2.Visible = True
                        clText2.Text = sTexts(2)
                    Else
                        clText2Lbl.Visible = False
                        clText2.Visible = False
                    End If

                    If sTexts0(3) <> "" Then
                        ShowRow3 = True
                        clText3Lbl.Text = sTexts0(3)
                        clText3Lbl.Visible = True
                        clText3.Visible = True
                        clText3.Text = sTexts(3)
                    Else
                        clText3Lbl.Visible = False
                        clText3.Visible = False
                    End If

                    If sTexts0(4) <> "" Then
                        ShowRow4 = True
                        clText4Lbl.Text = sTexts0(4)
                        clText4Lbl.Visible = True
                        clText4.Visible = True
                        clText4.Text = sTexts(4)
                    Else
                        clText4Lbl.Visible = False
                        clText4.Visible = False
                    End If

                    If sTexts0(5) <> "" Then
                        ShowRow5 = True
                        clText5Lbl.Text = sTexts0(5)
                        clText5Lbl.Visible = True
                        clText5.Visible = True
                        clText5.Text = sTexts(5)
                    Else
                        clText5Lbl.Visible = False
                        clText5.Visible = False
                    End If

                    ' Booleans are shown through Boolean.ToString, so the cell reads "True" or
                    ' "False". For example, with the name "Invert" and Boolean3 set, row 12 shows
                    ' Invert: True.
                    If bBoolean0(0) <> "" Then
                        ShowRow0 = True
                        clBoolean0Lbl.Text = bBoolean0(0)
                        clBoolean0Lbl.Visible = True
                        clBoolean0.Visible = True
                        clBoolean0.Text = bBoolean(0).ToString
                    Else
                        clBoolean0Lbl.Visible = False
                        clBoolean0.Visible = False
                    End If

                    If bBoolean0(1) <> "" Then
                        ShowRow1 = True
                        clBoolean1Lbl.Text = bBoolean0(1)
                        clBoolean1Lbl.Visible = True
                        clBoolean1.Visible = True
                        clBoolean1.Text = bBoolean(1).ToString
                    Else
                        clBoolean1Lbl.Visible = False
                        clBoolean1.Visible = False
                    End If

                    If bBoolean0(2) <> "" Then
                        ShowRow2 = True
                        clBoolean2Lbl.Text = bBoolean0(2)
                        clBoolean2Lbl.Visible = True
                        clBoolean2.Visible = True
                        clBoolean2.Text = bBoolean(2).ToString
                    Else
                        clBoolean2Lbl.Visible = False
                        clBoolean2.Visible = False
                    End If

                    If bBoolean0(3) <> "" Then
                        ShowRow3 = True
                        clBoolean3Lbl.Text = bBoolean0(3)
                        clBoolean3Lbl.Visible = True
                        clBoolean3.Visible = True
                        clBoolean3.Text = bBoolean(3).ToString
                    Else
                        clBoolean3Lbl.Visible = False
                        clBoolean3.Visible = False
                    End If

                    If bBoolean0(4) <> "" Then
                        ShowRow4 = True
                        clBoolean4Lbl.Text = bBoolean0(4)
                        clBoolean4Lbl.Visible = True
                        clBoolean4.Visible = True
                        clBoolean4.Text = bBoolean(4).ToString
                    Else
                        clBoolean4Lbl.Visible = False
                        clBoolean4.Visible = False
                    End If

                    If bBoolean0(5) <> "" Then
                        ShowRow5 = True
                        clBoolean5Lbl.Text = bBoolean0(5)
                        clBoolean5Lbl.Visible = True
                        clBoolean5.Visible = True
                        clBoolean5.Text = bBoolean(5).ToString
                    Else
                        clBoolean5Lbl.Visible = False
                        clBoolean5.Visible = False
                    End If

                    ' Each table row is visible when at least one of its three cells has a name.
                    ' For example, an empty selection name 2 with text name 2 "Gain" makes
                    ' ShowRow2 True, so row 11 shows only the text pair.
                    XrTableRow9.Visible = ShowRow0
                    XrTableRow10.Visible = ShowRow1
                    XrTableRow11.Visible = ShowRow2
                    XrTableRow12.Visible = ShowRow3
                    XrTableRow17.Visible = ShowRow4
                    XrTableRow18.Visible = ShowRow5
                    XrTableRow19.Visible = True
                    XrTableRow20.Visible = True

                    ' These rows are always hidden on the external-system path, whatever the
                    ' instrument reports.
                    XrTableRow2.Visible = False
                    XrTableRow4.Visible = False
                    XrTableRow13.Visible = False
                    XrTableRow5.Visible = False
                    XrTableRow14.Visible = False
                    XrTableRow6.Visible = False
                    XrTableRow15.Visible = False

                    ' Waveformxy is True when the instrument supports either plain readings or
                    ' waveform readings. It is passed only to the stored-signature draws, while
                    ' the current-signature draw always gets False.
                    Dim Waveformxy As Boolean

                    If g_External.SupportsReadings(SystemId) = True Or g_External.SupportsWaveformReadings(SystemId) = True Then
                        Waveformxy = True
                    Else
                        Waveformxy = False
                    End If

                    ' Drawing is set up as on the software path, but with the external graticule.
                    ' That graticule takes the SystemId and the row's RangeId instead of using
                    ' only the picture size.
                    Dim bmp As New Bitmap(xrPicture.Width, xrPicture.Height, Imaging.PixelFormat.Format24bppRgb)
                    Dim g As Graphics
                    Dim pb As PictureBox

                    If Not bmp Is Nothing Then
                        g = Graphics.FromImage(bmp)

                        If Not g Is Nothing Then
                            Try
                            pb = New PictureBox

                            If Not pb Is Nothing Then
                                pb.Size = xrPicture.Size

                                Try
                                    g.Clear(Color.White)
                                Catch
                                End Try

                                ' The four Nothing arguments leave those graticule parameters
                                ' unset for this call. The PictureBox again only supplies the
                                ' size, and it is disposed right after.
                                g_Dorrovel.DrawExternalGraticule(pb, g, Nothing, Nothing, Nothing, Nothing, SystemId, ConvertToLong(Me.GetCurrentColumnValue("RangeId")))
                                pb.Dispose()

                                Dim byStoredSignature() As Byte
                                Dim Reading1 As Double
                                Dim Reading2 As Double
                                Dim Reading3 As Double
                                Dim Reading1Units As String = ""
                                Dim Reading2Units As String = ""
                                Dim Reading3Units As String = ""
                                Dim Signature() As Double = Nothing
                                Dim XMax As Double
                                Dim XMin As Double
                                Dim YMax As Double
                                Dim YMin As Double
                                Dim XSize As Integer
                                Dim YSize As Integer
                                Dim OverTime As Boolean
                                Dim XSoffset As Integer
                                Dim YSoffset As Integer

                                ' With g_OptSignature(1) equal to "Current", the stored data
                                ' (columns ending in _1) is drawn before the current data, so the
                                ' current trace lies on top. With any other value, the stored data
                                ' is drawn after the current data, in the block further down.
                                If g_OptSignature(1) = "Current" Then
                                    Reading1 = ConvertToDouble(Me.GetCurrentColumnValue("RR"))
                                    Reading2 = ConvertToDouble(Me.GetCurrentColumnValue("Reading2_1"))
                                    Reading3 = ConvertToDouble(Me.GetCurrentColumnValue("Reading3_1"))
                                    Reading1Units = ConvertToString(Me.GetCurrentColumnValue("Reading1Units_1"))
                                    Reading2Units = ConvertToString(Me.GetCurrentColumnValue("Reading2Units_1"))
                                    Reading3Units = ConvertToString(Me.GetCurrentColumnValue("Reading3Units_1"))

                                    If Me.GetCurrentColumnValue("Waveform_1") IsNot DBNull.Value Then
                                        byStoredSignature = ConvertToByteArray(Me.GetCurrentColumnValue("Waveform_1"))
                                        ' The Waveform_1 blob is reinterpreted as doubles, 8 bytes
                                        ' each. For example, an 800-byte blob fills 100 doubles.
                                        ' If the column is DBNull, Signature keeps what it held
                                        ' before, which here is Nothing.
                                        ReDim Signature((Buffer.ByteLength(byStoredSignature) + 7) \ 8 - 1)
                                        Buffer.BlockCopy(byStoredSignature, 0, Signature, 0, Buffer.ByteLength(byStoredSignature))
                                    End If

                                    ' All seven limit columns must be non-null for the row's own
                                    ' scale to be used. If any one is null, the limits come from
                                    ' GetWaveformLimits for this SystemId. All seven columns are
                                    ' read either way, because And does not short-circuit.
                                    If (Me.GetCurrentColumnValue("WaveformXMax_1") IsNot DBNull.Value) And (Me.GetCurrentColumnValue("WaveformXMin_1") IsNot DBNull.Value) And (Me.GetCurrentColumnValue("WaveformYMax_1") IsNot DBNull.Value) And (Me.GetCurrentColumnValue("WaveformYMin_1") IsNot DBNull.Value) And (Me.GetCurrentColumnValue("WaveformXSize_1") IsNot DBNull.Value) And (Me.GetCurrentColumnValue("WaveformYSize_1") IsNot DBNull.Value) And (Me.GetCurrentColumnValue("WaveformOverTime_1") IsNot DBNull.Value) Then
                                        XMax = ConvertToDouble(Me.GetCurrentColumnValue("WaveformXMax_1"))
                                        XMin = ConvertToDouble(Me.GetCurrentColumnValue("WaveformXMin_1"))
                                        YMax = ConvertToDouble(Me.GetCurrentColumnValue("WaveformYMax_1"))
                                        YMin = ConvertToDouble(Me.GetCurrentColumnValue("WaveformYMin_1"))
                                        XSize = ConvertToInteger(Me.GetCurrentColumnValue("WaveformXSize_1"))
                                        YSize = ConvertToInteger(Me.GetCurrentColumnValue("WaveformYSize_1"))
                                        OverTime = ConvertToBoolean(Me.GetCurrentColumnValue("WaveformOverTime_1"))
                                    Else
                                        ' GetWaveformLimits fills the limits through its
                                        ' arguments. It also returns the XSoffset and YSoffset
                                        ' values, which the draw calls below do not take.
                                        g_External.GetWaveformLimits(SystemId, XMax, XMin, YMax, YMin, XSize, YSize, OverTime, XSoffset, YSoffset)
                                    End If

                                    ' Draws the stored readings and waveform with the
                                    ' stored-signature pen onto the shared bitmap and Graphics.
                                    ' The tester name, RangeId and unit strings go along with the
                                    ' values.
                                    g_Dorrovel.DrawExternalSignatureData(Reading1, Reading2, Reading3, Signature, XMax, XMin, YMax, YMin, XSize, YSize, OverTime, bmp, m_PenStoredSig, g, pb, ConvertToString(Me.GetCurrentColumnValue("Tester")).Trim(), ConvertToLong(Me.GetCurrentColumnValue("RangeId")), Reading1Units, Reading2Units, Reading3Units, Waveformxy)
                                End If

                                ' The current data is always drawn, between the two possible
                                ' stored-data blocks. Reading1 comes from the RRR column here and
                                ' from RR for the stored data.
                                Reading1 = ConvertToDouble(Me.GetCurrentColumnValue("RRR"))
                                Reading2 = ConvertToDouble(Me.GetCurrentColumnValue("Reading2"))
                                Reading3 = ConvertToDouble(Me.GetCurrentColumnValue("Reading3"))
                                Reading1Units = ConvertToString(Me.GetCurrentColumnValue("Reading1Units"))
                                Reading2Units = ConvertToString(Me.GetCurrentColumnValue("Reading2Units"))
                                Reading3Units = ConvertToString(Me.GetCurrentColumnValue("Reading3Units"))

                                ' If Waveform is DBNull, Signature is left as Nothing.
                                Signature = Nothing
                                If Me.GetCurrentColumnValue("Waveform") IsNot DBNull.Value Then
                                    byStoredSignature = ConvertToByteArray(Me.GetCurrentColumnValue("Waveform"))
                                    ReDim Signature((Buffer.ByteLength(byStoredSignature) + 7) \ 8 - 1)
                                    Buffer.BlockCopy(byStoredSignature, 0, Signature, 0, Buffer.ByteLength(byStoredSignature))
                                End If

                                ' Same rule as for the stored data. The current row's limit
                                ' columns are used only when all seven are present, and otherwise
                                ' the instrument limits are used.
                                If (Me.GetCurrentColumnValue("WaveformXMax") IsNot DBNull.Value) And (Me.GetCurrentColumnValue("WaveformXMin") IsNot DBNull.Value) And (Me.GetCurrentColumnValue("WaveformYMax") IsNot DBNull.Value) And (Me.GetCurrentColumnValue("WaveformYMin") IsNot DBNull.Value) And (Me.GetCurrentColumnValue("WaveformXSize") IsNot DBNull.Value) And (Me.GetCurrentColumnValue("WaveformYSize") IsNot DBNull.Value) And (Me.GetCurrentColumnValue("WaveformOverTime") IsNot DBNull.Value) Then
                                    XMax = ConvertToDouble(Me.GetCurrentColumnValue("WaveformXMax"))
                                    XMin = ConvertToDouble(Me.GetCurrentColumnValue("WaveformXMin"))
                                    YMax = ConvertToDouble(Me.GetCurrentColumnValue("WaveformYMax"))
                                    YMin = ConvertToDouble(Me.GetCurrentColumnValue("WaveformYMin"))
                                    XSize = ConvertToInteger(Me.GetCurrentColumnValue("WaveformXSize"))
                                    YSize = ConvertToInteger(Me.GetCurrentColumnValue("WaveformYSize"))
                                    OverTime = ConvertToBoolean(Me.GetCurrentColumnValue("WaveformOverTime"))
                                Else
                                    g_External.GetWaveformLimits(SystemId, XMax, XMin, YMax, YMin, XSize, YSize, OverTime, XSoffset, YSoffset)
                                End If

                                ' The current data is drawn with the current-signature pen and
                                ' always with False in place of Waveformxy.
                                g_Dorrovel.DrawExternalSignatureData(Reading1, Reading2, Reading3, Signature, XMax, XMin, YMax, YMin, XSize, YSize, OverTime, bmp, m_PenCurrentSig, g, pb, ConvertToString(Me.GetCurrentColumnValue("Tester")).Trim(), ConvertToLong(Me.GetCurrentColumnValue("RangeId")), Reading1Units, Reading2Units, Reading3Units, False)

                                ' This block is the other half of the order chosen above. It runs
                                ' only when the option is not "Current", so the stored trace is
                                ' drawn last and lies on top.
                                If g_OptSignature(1) <> "Current" Then
                                    Reading1 = ConvertToDouble(Me.GetCurrentColumnValue("RR"))
                                    Reading2 = ConvertToDouble(Me.GetCurrentColumnValue("Reading2_1"))
                                    Reading3 = ConvertToDouble(Me.GetCurrentColumnValue("Reading3_1"))
                                    Reading1Units = ConvertToString(Me.GetCurrentColumnValue("Reading1Units_1"))
                                    Reading2Units = ConvertToString(Me.GetCurrentColumnValue("Reading2Units_1"))
                                    Reading3Units = ConvertToString(Me.GetCurrentColumnValue("Reading3Units_1"))

                                    Signature = Nothing
                                    If Me.GetCurrentColumnValue("Waveform_1") IsNot DBNull.Value Then
                                        byStoredSignature = ConvertToByteArray(Me.GetCurrentColumnValue("Waveform_1"))
                                        ReDim Signature((Buffer.ByteLength(byStoredSignature) + 7) \ 8 - 1)
                                        Buffer.BlockCopy(byStoredSignature, 0, Signature, 0, Buffer.ByteLength(byStoredSignature))
                                    End If

                                    If (Me.GetCurrentColumnValue("WaveformXMax_1") IsNot DBNull.Value) And (Me.GetCurrentColumnValue("WaveformXMin_1") IsNot DBNull.Value) And (Me.GetCurrentColumnValue("WaveformYMax_1") IsNot DBNull.Value) And (Me.GetCurrentColumnValue("WaveformYMin_1") IsNot DBNull.Value) And (Me.GetCurrentColumnValue("WaveformXSize_1") IsNot DBNull.Value) And (Me.GetCurrentColumnValue("WaveformYSize_1") IsNot DBNull.Value) And (Me.GetCurrentColumnValue("WaveformOverTime_1") IsNot DBNull.Value) Then
                                        XMax = ConvertToDouble(Me.GetCurrentColumnValue("WaveformXMax_1"))
                                        XMin = ConvertToDouble(Me.GetCurrentColumnValue("WaveformXMin_1"))
                                        YMax = ConvertToDouble(Me.GetCurrentColumnValue("WaveformYMax_1"))
                                        YMin = ConvertToDouble(Me.GetCurrentColumnValue("WaveformYMin_1"))
                                        XSize = ConvertToInteger(Me.GetCurrentColumnValue("WaveformXSize_1"))
                                        YSize = ConvertToInteger(Me.GetCurrentColumnValue("WaveformYSize_1"))
                                        OverTime = ConvertToBoolean(Me.GetCurrentColumnValue("WaveformOverTime_1"))
                                    Else
                                        g_External.GetWaveformLimits(SystemId, XMax, XMin, YMax, YMin, XSize, YSize, OverTime, XSoffset, YSoffset)
                                    End If

                                    g_Dorrovel.DrawExternalSignatureData(Reading1, Reading2, Reading3, Signature, XMax, XMin, YMax, YMin, XSize, YSize, OverTime, bmp, m_PenStoredSig, g, pb, ConvertToString(Me.GetCurrentColumnValue("Tester")).Trim(), ConvertToLong(Me.GetCurrentColumnValue("RangeId")), Reading1Units, Reading2Units, Reading3Units, Waveformxy)
                                End If

                                ' The finished bitmap, with graticule, both traces and any
                                ' readings text, replaces the picture image for this row.
                                xrPicture.Image = bmp
                            End If

                            Finally
                            ' The Graphics is disposed once the drawing calls end, even when one
                            ' of them throws. The bitmap stays alive because the report picture
                            ' now holds it.
                            g.Dispose()
                            End Try
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            ' Any exception from a query, a conversion or a draw ends the handler here. Cells
            ' already changed keep their values, but the picture is not replaced for this row.
            DisplayException(ex)
        End Try
    End Sub

End Class
