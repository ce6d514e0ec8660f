' Stand-in for the report library's preview window: the laid-out pages drawn with System.Drawing onto page pictures, one under the other, with Print, PDF export and page buttons.

Namespace DevExpress.XtraReports.UI

    ''' <summary>
    ''' Shows a report's pages. Each page is a picture whose accessible name is "Page n" and whose
    ''' accessible description is the page's text, line by line, for screen readers.
    ''' </summary>
    Friend Class ReportPreviewForm
        Inherits Form

        Private ReadOnly m_Report As XtraReport
        Private ReadOnly m_Pages As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .AutoScroll = True, .FlowDirection = FlowDirection.TopDown, .WrapContents = False, .BackColor = SystemColors.AppWorkspace}
        Private ReadOnly m_Status As New ToolStripLabel

        Public Sub New(ByVal report As XtraReport, ByVal pages As List(Of ReportPage))
            m_Report = report
            Text = "Preview"
            Width = 960
            Height = 760
            StartPosition = FormStartPosition.CenterScreen
            Dim bar As New ToolStrip
            Dim print As New ToolStripButton("Print...")
            AddHandler print.Click, Sub() m_Report.PrintDialog()
            bar.Items.Add(print)
            Dim pdf As New ToolStripButton("PDF...")
            AddHandler pdf.Click, Sub()
                                      Using dlg As New SaveFileDialog With {.Filter = "PDF Files (*.pdf)|*.pdf", .FileName = m_Report.GetType().Name & ".pdf"}
                                          If dlg.ShowDialog(Me) = DialogResult.OK Then m_Report.ExportToPdf(dlg.FileName)
                                      End Using
                                  End Sub
            bar.Items.Add(pdf)
            bar.Items.Add(New ToolStripSeparator)
            bar.Items.Add(m_Status)
            Controls.Add(m_Pages)
            Controls.Add(bar)
            m_Status.Text = pages.Count & If(pages.Count = 1, " page", " pages")
            For n As Integer = 0 To pages.Count - 1
                Dim pic As New PictureBox With {.SizeMode = PictureBoxSizeMode.AutoSize, .Margin = New Padding(12), .BorderStyle = BorderStyle.FixedSingle}
                pic.Image = RenderPage(pages(n), n + 1, pages.Count)
                pic.AccessibleName = "Page " & (n + 1)
                pic.AccessibleDescription = String.Join(vbCrLf, pages(n).GetText(n + 1, pages.Count))
                m_Pages.Controls.Add(pic)
            Next
        End Sub

        ''' <summary>A page as a picture at 100 dots per inch, one dot per report unit.</summary>
        Private Function RenderPage(ByVal page As ReportPage, ByVal pageNumber As Integer, ByVal pageCount As Integer) As Bitmap
            Dim bmp As New Bitmap(Math.Max(1, m_Report.PageWidth), Math.Max(1, m_Report.PageHeight))
            bmp.SetResolution(100, 100)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                g.PageUnit = GraphicsUnit.Pixel
                g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
                ReportPrintDocument.Draw(g, page, pageNumber, pageCount)
            End Using
            Return bmp
        End Function

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                For Each pic As PictureBox In m_Pages.Controls.OfType(Of PictureBox)().ToList()
                    If pic.Image IsNot Nothing Then pic.Image.Dispose()
                Next
            End If
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Namespace
