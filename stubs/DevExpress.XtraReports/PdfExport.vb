' Stand-in for the report library's PDF export: writes the laid-out report pages with the PDFsharp package, text as text, fonts taken from the machine's font files.

Namespace DevExpress.XtraReports.UI

    Friend Module PdfExport
        Private Const UnitsToPoints As Double = 0.72
        Private s_FontsSet As Boolean

        Public Sub Write(ByVal pages As List(Of ReportPage), ByVal pageWidth As Integer, ByVal pageHeight As Integer, ByVal path As String)
            UseMachineFonts()
            Using doc As New PdfDocument()
                ' Streams are written plain: under Mono the package's deflate output fails its checksum in readers.
                doc.Options.NoCompression = True
                doc.Options.CompressContentStreams = False
                For n As Integer = 0 To pages.Count - 1
                    Dim page As PdfPage = doc.AddPage()
                    page.Width = XUnit.FromPoint(pageWidth * UnitsToPoints)
                    page.Height = XUnit.FromPoint(pageHeight * UnitsToPoints)
                    Using gfx As XGraphics = XGraphics.FromPdfPage(page)
                        DrawPage(gfx, pages(n), n + 1, pages.Count)
                    End Using
                Next
                ' The program's paths use backslashes; elsewhere they are written with the platform's separator.
                If System.IO.Path.DirectorySeparatorChar <> "\"c Then path = path.Replace("\"c, System.IO.Path.DirectorySeparatorChar)
                doc.Save(path)
            End Using
        End Sub

        Private Function P(ByVal v As Single) As Double
            Return v * UnitsToPoints
        End Function

        Private Sub DrawPage(ByVal gfx As XGraphics, ByVal page As ReportPage, ByVal pageNumber As Integer, ByVal pageCount As Integer)
            For Each it As DrawItem In page.Items
                Dim r As New XRect(P(it.Bounds.Left), P(it.Bounds.Top), P(it.Bounds.Width), P(it.Bounds.Height))
                If it.BackColor.A > 0 Then gfx.DrawRectangle(New XSolidBrush(XColor.FromArgb(it.BackColor.ToArgb())), r)
                If it.Image IsNot Nothing Then
                    Using ms As New MemoryStream()
                        it.Image.Save(ms, Imaging.ImageFormat.Png)
                        ms.Position = 0
                        Dim fit As RectangleF = ReportPrintDocument.FitImage(it.Image, it.Bounds)
                        gfx.DrawImage(XImage.FromStream(ms), P(fit.Left), P(fit.Top), P(fit.Width), P(fit.Height))
                    End Using
                End If
                If it.IsLine Then
                    gfx.DrawLine(New XPen(XColor.FromArgb(it.ForeColor.ToArgb())), r.Left, r.Top + r.Height / 2, r.Right, r.Top + r.Height / 2)
                End If
                Dim lines As List(Of String) = ReportLayout.TextOf(it, pageNumber, pageCount)
                If lines.Count > 0 Then
                    Dim style As XFontStyleEx = XFontStyleEx.Regular
                    If it.Font.Bold Then style = style Or XFontStyleEx.Bold
                    If it.Font.Italic Then style = style Or XFontStyleEx.Italic
                    Dim font As New XFont(it.Font.FontFamily.Name, it.Font.SizeInPoints, style)
                    Dim brush As New XSolidBrush(XColor.FromArgb(it.ForeColor.ToArgb()))
                    Dim pos As List(Of PointF) = ReportLayout.LinePositions(it, lines)
                    For i As Integer = 0 To lines.Count - 1
                        If lines(i) <> "" Then gfx.DrawString(lines(i), font, brush, P(pos(i).X), P(pos(i).Y), XStringFormats.TopLeft)
                    Next
                End If
                If it.Borders <> BorderSide.None Then
                    Dim pen As New XPen(XColors.Black, 0.75)
                    If (it.Borders And BorderSide.Left) <> 0 Then gfx.DrawLine(pen, r.Left, r.Top, r.Left, r.Bottom)
                    If (it.Borders And BorderSide.Top) <> 0 Then gfx.DrawLine(pen, r.Left, r.Top, r.Right, r.Top)
                    If (it.Borders And BorderSide.Right) <> 0 Then gfx.DrawLine(pen, r.Right, r.Top, r.Right, r.Bottom)
                    If (it.Borders And BorderSide.Bottom) <> 0 Then gfx.DrawLine(pen, r.Left, r.Bottom, r.Right, r.Bottom)
                End If
            Next
        End Sub

        Private Sub UseMachineFonts()
            If s_FontsSet Then Exit Sub
            s_FontsSet = True
            If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New MachineFontResolver()
        End Sub

        ''' <summary>
        ''' Finds font files on the machine: the family asked for when a file of that name is there,
        ''' else a serif or sans face (Liberation, DejaVu or the Windows faces) of the same style.
        ''' </summary>
        Private Class MachineFontResolver
            Implements IFontResolver

            Private ReadOnly m_Files As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

            Public Sub New()
                Dim dirs As New List(Of String) From {"/usr/share/fonts", "/usr/local/share/fonts", System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), ".fonts")}
                Dim win As String = Environment.GetFolderPath(Environment.SpecialFolder.Fonts)
                If Not String.IsNullOrEmpty(win) Then dirs.Add(win)
                For Each d As String In dirs
                    If Not Directory.Exists(d) Then Continue For
                    For Each f As String In Directory.GetFiles(d, "*.ttf", SearchOption.AllDirectories)
                        Dim key As String = System.IO.Path.GetFileNameWithoutExtension(f)
                        If Not m_Files.ContainsKey(key) Then m_Files(key) = f
                    Next
                Next
            End Sub

            Public Function ResolveTypeface(ByVal familyName As String, ByVal isBold As Boolean, ByVal isItalic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
                Dim serif As Boolean = familyName.IndexOf("Sans", StringComparison.OrdinalIgnoreCase) < 0 AndAlso
                    (familyName.IndexOf("Times", StringComparison.OrdinalIgnoreCase) >= 0 OrElse familyName.IndexOf("Roman", StringComparison.OrdinalIgnoreCase) >= 0 OrElse familyName.IndexOf("Serif", StringComparison.OrdinalIgnoreCase) >= 0)
                Dim candidates As New List(Of String)
                Dim plain As String = familyName.Replace(" ", "")
                If isBold AndAlso isItalic Then
                    candidates.AddRange({plain & "-BoldItalic", plain & "bi"})
                ElseIf isBold Then
                    candidates.AddRange({plain & "-Bold", plain & "bd"})
                ElseIf isItalic Then
                    candidates.AddRange({plain & "-Italic", plain & "i"})
                End If
                candidates.Add(plain)
                candidates.Add(plain & "-Regular")
                Dim suffix As String = If(isBold AndAlso isItalic, "-BoldItalic", If(isBold, "-Bold", If(isItalic, "-Italic", "-Regular")))
                Dim dejavuSuffix As String = If(isBold AndAlso isItalic, "-BoldOblique", If(isBold, "-Bold", If(isItalic, "-Oblique", "")))
                If serif Then
                    candidates.AddRange({"LiberationSerif" & suffix, "DejaVuSerif" & dejavuSuffix.Replace("Oblique", "Italic"), "times", "LiberationSerif-Regular", "DejaVuSerif"})
                End If
                candidates.AddRange({"LiberationSans" & suffix, "DejaVuSans" & dejavuSuffix, "arial", "LiberationSans-Regular", "DejaVuSans"})
                For Each c As String In candidates
                    If m_Files.ContainsKey(c) Then Return New FontResolverInfo(c)
                Next
                If m_Files.Count > 0 Then Return New FontResolverInfo(m_Files.Keys.First())
                Return Nothing
            End Function

            Public Function GetFont(ByVal faceName As String) As Byte() Implements IFontResolver.GetFont
                Dim f As String = Nothing
                If m_Files.TryGetValue(faceName, f) Then Return File.ReadAllBytes(f)
                Return Nothing
            End Function
        End Class
    End Module
End Namespace
