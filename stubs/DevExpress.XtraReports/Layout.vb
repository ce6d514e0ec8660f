' Stand-in for the report library's printing engine: a plain walk of a report's bands and controls that puts each control's text where it stands, page by page; shared by the preview, the print dialog and the PDF export.

Namespace DevExpress.XtraReports.UI

    ''' <summary>One thing drawn on a page, in hundredths of an inch from the page's top left.</summary>
    Friend Class DrawItem
        Public Bounds As RectangleF
        Public Lines As New List(Of String)
        Public Font As Font
        Public ForeColor As Color
        Public BackColor As Color
        Public Borders As BorderSide
        Public Padding As RectangleF
        Public Alignment As TextAlignment
        Public Image As Image
        Public IsLine As Boolean
        Public PageInfoFormat As String

        Public Function MovedBy(ByVal dy As Single) As DrawItem
            Dim c As DrawItem = CType(MemberwiseClone(), DrawItem)
            c.Bounds.Offset(0, dy)
            Return c
        End Function
    End Class

    ''' <summary>Items that stay on one page together (a table row, a label), at a place in the report's flow.</summary>
    Friend Class FlowGroup
        Public Top As Single
        Public Bottom As Single
        Public PageBreak As Boolean
        Public Items As New List(Of DrawItem)
    End Class

    Friend Class ReportPage
        Public Items As New List(Of DrawItem)

        ''' <summary>The page's text, one line per text line drawn, top to bottom.</summary>
        Public Function GetText(ByVal pageNumber As Integer, ByVal pageCount As Integer) As List(Of String)
            Dim result As New List(Of String)
            For Each it As DrawItem In Items.OrderBy(Function(i) i.Bounds.Top).ThenBy(Function(i) i.Bounds.Left)
                result.AddRange(ReportLayout.TextOf(it, pageNumber, pageCount))
            Next
            Return result
        End Function
    End Class

    ''' <summary>Walks a report: bands over the data rows, controls with their bindings and BeforePrint, then pages.</summary>
    Friend Class ReportLayout
        Private ReadOnly m_Report As XtraReport
        Private ReadOnly m_Groups As New List(Of FlowGroup)
        Private Shared ReadOnly s_Measure As Graphics = CreateMeasureGraphics()
        Private Const PointsToUnits As Single = 100.0F / 72.0F

        Public Sub New(ByVal report As XtraReport)
            m_Report = report
        End Sub

        Private Shared Function CreateMeasureGraphics() As Graphics
            Dim g As Graphics = Graphics.FromImage(New Bitmap(1, 1))
            g.PageUnit = GraphicsUnit.Point
            Return g
        End Function

        Public Function Run() As List(Of ReportPage)
            Dim r As XtraReport = m_Report
            Dim y As Single = 0
            r.RenderContent(Me, r.Margins.Left, y)

            ' Page decorations: the page footer above the bottom margin, the margin bands in the margins.
            Dim footer As New List(Of DrawItem)
            Dim footerHeight As Single = 0
            For Each b As PageFooterBand In r.Bands.OfType(Of PageFooterBand)()
                Dim sub1 As New ReportLayout(r)
                Dim fy As Single = 0
                sub1.RenderBand(b, r.Margins.Left, fy)
                footerHeight += fy
                For Each g As FlowGroup In sub1.m_Groups
                    footer.AddRange(g.Items)
                Next
            Next
            Dim marginItems As New List(Of DrawItem)
            For Each b As TopMarginBand In r.Bands.OfType(Of TopMarginBand)()
                marginItems.AddRange(DecorationItems(b, 0))
            Next
            For Each b As BottomMarginBand In r.Bands.OfType(Of BottomMarginBand)()
                marginItems.AddRange(DecorationItems(b, r.PageHeight - r.Margins.Bottom))
            Next

            Dim contentTop As Single = r.Margins.Top
            Dim contentBottom As Single = r.PageHeight - r.Margins.Bottom - footerHeight
            Dim usable As Single = Math.Max(1.0F, contentBottom - contentTop)
            Dim pages As New List(Of ReportPage)
            Dim page As New ReportPage
            Dim pageStart As Single = 0
            For Each g As FlowGroup In m_Groups
                If g.PageBreak Then
                    If page.Items.Count > 0 Then
                        pages.Add(page)
                        page = New ReportPage
                    End If
                    pageStart = g.Top
                    Continue For
                End If
                If g.Bottom - pageStart > usable AndAlso page.Items.Count > 0 AndAlso g.Top > pageStart Then
                    pages.Add(page)
                    page = New ReportPage
                    pageStart = g.Top
                End If
                For Each it As DrawItem In g.Items
                    page.Items.Add(it.MovedBy(contentTop - pageStart))
                Next
            Next
            pages.Add(page)
            For Each p As ReportPage In pages
                For Each it As DrawItem In footer
                    p.Items.Add(it.MovedBy(contentBottom))
                Next
                For Each it As DrawItem In marginItems
                    p.Items.Add(it)
                Next
            Next
            Return pages
        End Function

        Private Function DecorationItems(ByVal b As Band, ByVal top As Single) As List(Of DrawItem)
            Dim items As New List(Of DrawItem)
            If b.Controls.Count = 0 Then Return items
            Dim sub1 As New ReportLayout(m_Report)
            Dim y As Single = 0
            sub1.RenderBand(b, m_Report.Margins.Left, y)
            For Each g As FlowGroup In sub1.m_Groups
                For Each it As DrawItem In g.Items
                    items.Add(it.MovedBy(top))
                Next
            Next
            Return items
        End Function

        ''' <summary>
        ''' Prints one band at flow position y and moves y below it. Controls print top to bottom;
        ''' one that grows (text that needs more lines, a subreport with rows) pushes down the
        ''' controls that stand below it.
        ''' </summary>
        Public Sub RenderBand(ByVal band As Band, ByVal x As Single, ByRef y As Single)
            If Not band.Visible Then Exit Sub
            Dim grown As New List(Of KeyValuePair(Of Single, Single))
            Dim bottom As Single = band.HeightF
            For Each c As XRControl In band.Controls.Cast(Of XRControl).OrderBy(Function(ctl) ctl.LocationFloat.Y).ToList()
                Dim shift As Single = grown.Where(Function(kv) kv.Key <= c.LocationFloat.Y + 0.5F).Sum(Function(kv) kv.Value)
                Dim top As Single = y + c.LocationFloat.Y + shift
                Dim height As Single = RenderControl(c, x + c.LocationFloat.X, top)
                If height < 0 Then Continue For
                Dim growth As Single = height - c.SizeF.Height
                If growth < 0 AndAlso Not (c.CanShrink OrElse TypeOf c Is XRSubreport) Then growth = 0
                If growth <> 0 Then grown.Add(New KeyValuePair(Of Single, Single)(c.LocationFloat.Y + c.SizeF.Height, growth))
                bottom = Math.Max(bottom, c.LocationFloat.Y + shift + c.SizeF.Height + growth)
            Next
            y += bottom
        End Sub

        ''' <summary>Applies the "Text" bindings from the current row of the control's report.</summary>
        Private Shared Sub ApplyBindings(ByVal c As XRControl)
            If c.DataBindings.Count = 0 Then Exit Sub
            Dim rpt As XtraReport = c.Report
            If rpt Is Nothing Then Exit Sub
            For Each b As XRBinding In c.DataBindings
                ' Only bindings to Text are applied here. The library's XRBinding also fills other
                ' bound properties, such as Tag or NavigateUrl, but this stub leaves those as they
                ' were set.
                If String.Equals(b.PropertyName, "Text", StringComparison.OrdinalIgnoreCase) Then
                    Dim v As Object = rpt.GetCurrentColumnValue(b.DataMember)
                    c.Text = If(v Is Nothing OrElse IsDBNull(v), "", Convert.ToString(v))
                End If
            Next
        End Sub

        Private Shared Function Prepare(ByVal c As XRControl) As Boolean
            ApplyBindings(c)
            c.OnBeforePrint(New PrintEventArgs())
            Return c.Visible
        End Function

        ''' <summary>Prints a control at (x, top); returns the height it takes, or -1 when it does not print.</summary>
        Private Function RenderControl(ByVal c As XRControl, ByVal x As Single, ByVal top As Single) As Single
            If TypeOf c Is XRPageBreak Then
                If Not c.Visible Then Return -1
                m_Groups.Add(New FlowGroup With {.Top = top, .Bottom = top, .PageBreak = True})
                Return 0
            End If
            If Not Prepare(c) Then Return -1
            Dim rect As New RectangleF(x, top, c.SizeF.Width, c.SizeF.Height)

            If TypeOf c Is XRSubreport Then
                Dim src As XtraReport = CType(c, XRSubreport).ReportSource
                If src Is Nothing Then Return 0
                Dim y As Single = top
                src.RenderContent(Me, x, y)
                Return y - top
            End If

            If TypeOf c Is XRTable Then Return RenderTable(CType(c, XRTable), rect)

            Dim item As DrawItem = NewItem(c, rect)
            If TypeOf c Is XRLine Then
                item.IsLine = True
            ElseIf TypeOf c Is XRPictureBox Then
                item.Image = CType(c, XRPictureBox).Image
            ElseIf TypeOf c Is XRPageInfo Then
                ' Every page-info control is filled by String.Format, with the page number as {0}
                ' and the page count as {1}. The library's XRPageInfo instead chooses what to show
                ' from its PageInfo kind, such as the current date.
                item.PageInfoFormat = CType(c, XRPageInfo).Format
                item.Lines.Add(CType(c, XRPageInfo).Format)
            ElseIf TypeOf c Is XRRichText Then
                ' Rich text is reduced to plain text through a RichTextBox, and the raw RTF is
                ' shown if that fails. Fonts, colours and other formatting inside the RTF are lost
                ' here, whereas the library draws the formatted content.
                item.Lines = WrapText(RtfToText(CType(c, XRRichText).Rtf), item)
            Else
                item.Lines = WrapText(c.Text, item)
            End If
            Dim needed As Single = If(item.Lines.Count = 0, 0, item.Lines.Count * LineHeight(item.Font) + item.Padding.Top + item.Padding.Bottom)
            If c.CanGrow AndAlso needed > rect.Height Then item.Bounds.Height = needed
            m_Groups.Add(New FlowGroup With {.Top = top, .Bottom = top + item.Bounds.Height, .Items = New List(Of DrawItem) From {item}})
            Return item.Bounds.Height
        End Function

        ''' <summary>Prints a table row by row; each row is as high as its weight gives or as its text needs.</summary>
        Private Function RenderTable(ByVal t As XRTable, ByVal rect As RectangleF) As Single
            Dim weightSum As Double = t.DesignWeightSum
            If weightSum <= 0 Then weightSum = t.Rows.Cast(Of XRTableRow).Sum(Function(r) r.Weight)
            If weightSum <= 0 Then weightSum = 1
            Dim y As Single = rect.Top
            For Each row As XRTableRow In t.Rows.Cast(Of XRTableRow).ToList()
                If Not Prepare(row) Then Continue For
                Dim rowHeight As Single = CSng(rect.Height * row.Weight / weightSum)
                Dim cellWeights As Double = row.Cells.Cast(Of XRTableCell).Sum(Function(c) c.Weight)
                If cellWeights <= 0 Then cellWeights = 1
                Dim items As New List(Of DrawItem)
                Dim x As Single = rect.Left
                For Each cell As XRTableCell In row.Cells.Cast(Of XRTableCell).ToList()
                    Dim w As Single = CSng(rect.Width * cell.Weight / cellWeights)
                    Dim shown As Boolean = Prepare(cell)
                    If shown Then
                        Dim item As DrawItem = NewItem(cell, New RectangleF(x, y, w, rowHeight))
                        item.Lines = WrapText(cell.Text, item)
                        Dim needed As Single = item.Lines.Count * LineHeight(item.Font) + item.Padding.Top + item.Padding.Bottom
                        If cell.CanGrow AndAlso needed > rowHeight Then rowHeight = needed
                        items.Add(item)
                    End If
                    x += w
                Next
                For Each it As DrawItem In items
                    it.Bounds.Height = rowHeight
                Next
                m_Groups.Add(New FlowGroup With {.Top = y, .Bottom = y + rowHeight, .Items = items})
                y += rowHeight
            Next
            Return y - rect.Top
        End Function

        Private Shared Function NewItem(ByVal c As XRControl, ByVal rect As RectangleF) As DrawItem
            Return New DrawItem With {.Bounds = rect, .Font = c.Font, .ForeColor = c.ForeColor, .BackColor = c.BackColor,
                .Borders = c.Borders, .Padding = c.Padding.ToReportUnits(), .Alignment = c.TextAlignment}
        End Function

        Friend Shared Function LineHeight(ByVal f As Font) As Single
            SyncLock s_Measure
                Return f.GetHeight(s_Measure) * PointsToUnits
            End SyncLock
        End Function

        Friend Shared Function TextWidth(ByVal s As String, ByVal f As Font) As Single
            SyncLock s_Measure
                Return s_Measure.MeasureString(s, f, PointF.Empty, StringFormat.GenericTypographic).Width * PointsToUnits
            End SyncLock
        End Function

        ''' <summary>Breaks text into the lines that fit the item's width, at spaces where it can.</summary>
        Private Shared Function WrapText(ByVal text As String, ByVal item As DrawItem) As List(Of String)
            Dim lines As New List(Of String)
            If String.IsNullOrEmpty(text) Then Return lines
            Dim width As Single = item.Bounds.Width - item.Padding.Left - item.Padding.Right
            For Each para As String In text.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(ChrW(10))
                Dim line As String = ""
                For Each word As String In para.Split(" "c)
                    Dim candidate As String = If(line = "", word, line & " " & word)
                    If line <> "" AndAlso TextWidth(candidate, item.Font) > width Then
                        lines.Add(line)
                        line = word
                    Else
                        line = candidate
                    End If
                Next
                lines.Add(line)
            Next
            Return lines
        End Function

        Private Shared Function RtfToText(ByVal rtf As String) As String
            If String.IsNullOrEmpty(rtf) Then Return ""
            Try
                Using box As New System.Windows.Forms.RichTextBox
                    box.Rtf = rtf
                    Return box.Text
                End Using
            Catch ex As Exception
                Return rtf
            End Try
        End Function

        ''' <summary>The lines an item shows on a page, page numbers filled in.</summary>
        Friend Shared Function TextOf(ByVal it As DrawItem, ByVal pageNumber As Integer, ByVal pageCount As Integer) As List(Of String)
            If it.PageInfoFormat IsNot Nothing Then
                Dim s As String
                Try
                    s = String.Format(it.PageInfoFormat, pageNumber, pageCount)
                Catch ex As FormatException
                    s = it.PageInfoFormat
                End Try
                Return New List(Of String) From {s}
            End If
            Return it.Lines
        End Function

        ''' <summary>Where each line of an item starts, in the order of its lines.</summary>
        Friend Shared Function LinePositions(ByVal it As DrawItem, ByVal lines As List(Of String)) As List(Of PointF)
            Dim result As New List(Of PointF)
            Dim lh As Single = LineHeight(it.Font)
            Dim inner As RectangleF = RectangleF.FromLTRB(it.Bounds.Left + it.Padding.Left, it.Bounds.Top + it.Padding.Top, it.Bounds.Right - it.Padding.Right, it.Bounds.Bottom - it.Padding.Bottom)
            Dim y As Single = inner.Top
            ' Only MiddleCenter and TopCenter move the text here. Every other alignment, the right
            ' and bottom ones included, starts each line at the inner top left, while the library
            ' honours all nine TextAlignment values.
            If it.Alignment = TextAlignment.MiddleCenter Then y = inner.Top + Math.Max(0, (inner.Height - lh * lines.Count) / 2)
            For Each line As String In lines
                Dim x As Single = inner.Left
                If it.Alignment = TextAlignment.MiddleCenter OrElse it.Alignment = TextAlignment.TopCenter Then
                    x = inner.Left + Math.Max(0, (inner.Width - TextWidth(line, it.Font)) / 2)
                End If
                result.Add(New PointF(x, y))
                y += lh
            Next
            Return result
        End Function
    End Class

    ''' <summary>Prints laid-out report pages through System.Drawing printing (preview and printer alike).</summary>
    Friend Class ReportPrintDocument
        Inherits PrintDocument

        Private ReadOnly m_Pages As List(Of ReportPage)
        Private m_Next As Integer

        Public Sub New(ByVal report As XtraReport, ByVal pages As List(Of ReportPage))
            m_Pages = pages
            DocumentName = If(report.Name <> "", report.Name, report.GetType().Name)
            Dim w As Integer = report.PageWidth
            Dim h As Integer = report.PageHeight
            DefaultPageSettings.Landscape = w > h
            DefaultPageSettings.PaperSize = New PaperSize("Report", Math.Min(w, h), Math.Max(w, h))
            DefaultPageSettings.Margins = New Margins(0, 0, 0, 0)
        End Sub

        Protected Overrides Sub OnBeginPrint(ByVal e As PrintEventArgs)
            m_Next = 0
            MyBase.OnBeginPrint(e)
        End Sub

        Protected Overrides Sub OnPrintPage(ByVal e As PrintPageEventArgs)
            MyBase.OnPrintPage(e)
            Dim g As Graphics = e.Graphics
            g.PageUnit = GraphicsUnit.Display
            Draw(g, m_Pages(m_Next), m_Next + 1, m_Pages.Count)
            m_Next += 1
            e.HasMorePages = m_Next < m_Pages.Count
        End Sub

        Friend Shared Sub Draw(ByVal g As Graphics, ByVal page As ReportPage, ByVal pageNumber As Integer, ByVal pageCount As Integer)
            For Each it As DrawItem In page.Items
                If it.BackColor.A > 0 Then
                    Using b As New SolidBrush(it.BackColor)
                        g.FillRectangle(b, it.Bounds)
                    End Using
                End If
                ' Pictures are always scaled to fit and centred here, whereas the library's
                ' XRPictureBox places them according to its Sizing setting.
                If it.Image IsNot Nothing Then g.DrawImage(it.Image, FitImage(it.Image, it.Bounds))
                ' Every line is drawn horizontally across the middle of its bounds with a
                ' default-width pen in the fore colour. The library's XRLine can also be vertical
                ' or slanted and uses its LineWidth.
                If it.IsLine Then
                    Using p As New Pen(it.ForeColor)
                        g.DrawLine(p, it.Bounds.Left, it.Bounds.Top + it.Bounds.Height / 2, it.Bounds.Right, it.Bounds.Top + it.Bounds.Height / 2)
                    End Using
                End If
                Dim lines As List(Of String) = ReportLayout.TextOf(it, pageNumber, pageCount)
                If lines.Count > 0 Then
                    Dim pos As List(Of PointF) = ReportLayout.LinePositions(it, lines)
                    Using b As New SolidBrush(it.ForeColor)
                        For i As Integer = 0 To lines.Count - 1
                            g.DrawString(lines(i), it.Font, b, pos(i), StringFormat.GenericTypographic)
                        Next
                    End Using
                End If
                ' Borders here are always thin black lines, whereas the library draws them in the
                ' control's BorderColor and BorderWidth.
                If it.Borders <> BorderSide.None Then
                    Dim r As RectangleF = it.Bounds
                    If (it.Borders And BorderSide.Left) <> 0 Then g.DrawLine(Pens.Black, r.Left, r.Top, r.Left, r.Bottom)
                    If (it.Borders And BorderSide.Top) <> 0 Then g.DrawLine(Pens.Black, r.Left, r.Top, r.Right, r.Top)
                    If (it.Borders And BorderSide.Right) <> 0 Then g.DrawLine(Pens.Black, r.Right, r.Top, r.Right, r.Bottom)
                    If (it.Borders And BorderSide.Bottom) <> 0 Then g.DrawLine(Pens.Black, r.Left, r.Bottom, r.Right, r.Bottom)
                End If
            Next
        End Sub

        ''' <summary>The largest rectangle of the image's shape that fits, centred.</summary>
        Friend Shared Function FitImage(ByVal img As Image, ByVal r As RectangleF) As RectangleF
            If img.Width <= 0 OrElse img.Height <= 0 Then Return r
            Dim s As Single = Math.Min(r.Width / img.Width, r.Height / img.Height)
            Dim w As Single = img.Width * s
            Dim h As Single = img.Height * s
            Return New RectangleF(r.Left + (r.Width - w) / 2, r.Top + (r.Height - h) / 2, w, h)
        End Function
    End Class
End Namespace
