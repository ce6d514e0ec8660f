Imports DevExpress.XtraReports.UI
Imports System.Drawing.Printing
Imports System.Data
Imports System.Drawing

''' <summary>
''' Report section bound to the "Ranges" table of a private DataSet. Each detail pass prints one
''' range row, and DataSourceRowChanged shows or hides the six setting rows for that row's tester.
''' </summary>
Public Class ReportSigRange

    Private Const sql As String = "SELECT * FROM Ranges"

    ''' <summary>
    ''' Owned by this report. It is created in InitRangeReport, refilled by GetDataSet and disposed,
    ''' together with its tables, in Dispose.
    ''' </summary>
    Private m_DataSet As DataSet

    ''' <summary>
    ''' Chains to the parameterless constructor first, so the report is fully built and bound before
    ''' it is added to the container. Disposing the container then disposes this report.
    ''' </summary>
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        Me.New()
        '
        ' Required for Windows.Forms Class Composition Designer support
        '
        Container.Add(Me)
    End Sub


    ''' <summary>
    ''' InitializeComponent must run before InitRangeReport, because BindData adds bindings to cells
    ''' that InitializeComponent creates.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        InitRangeReport()
    End Sub

    ''' <summary>
    ''' Designer components are released first, then the data. MyBase.Dispose runs whether or not
    ''' disposing is True.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If

            ' Each table is cleared and disposed before the DataSet that holds it, so the rows
            ' loaded by GetDataSet are released with the report.
            If Not m_DataSet Is Nothing Then
                If Not m_DataSet.Tables Is Nothing Then
                    For Each DT As DataTable In m_DataSet.Tables
                        If Not DT Is Nothing Then
                            DT.Clear()
                            DT.Dispose()
                            DT = Nothing
                        End If
                    Next
                End If
                m_DataSet.Dispose()

            End If

        End If
        ' Always reached, so the base report releases its own resources even when m_DataSet was
        ' never created.
        MyBase.Dispose(disposing)
    End Sub


#Region " Component Designer generated code "

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    'Do not modify it using the code editor.
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Private WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    ''' <summary>
    ''' The table's rows are laid out in this order: title, range number and ID,
    ''' voltage/resistance/frequency, and XrTableRow10 with tester and tolerances. After them come
    ''' XrTableRow4 to XrTableRow9, which hold setting index 0 to 5 in turn. Row names therefore do
    ''' not follow their printed position.
    ''' </summary>
    Friend WithEvents tblRange As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow3 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clRangeNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell5 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clVoltage As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell7 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clResistance As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell9 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clFrequency As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clRangeId As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow4 As DevExpress.XtraReports.UI.XRTableRow
    ''' <summary>
    ''' Each of the six setting rows pairs a label cell with a value cell for Text, Setting and
    ''' Boolean. Their column weights match the tester row, so the columns line up. For example,
    ''' 0.18 + 0.1369 + 0.2077 + 0.1323 + 0.1892 + 0.1538 sums to 1.0.
    ''' </summary>
    Friend WithEvents clText0Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clText0 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clSetting0Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clSetting0 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clBoolean0Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clBoolean0 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow5 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents clText1Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clText1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clSetting1Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clSetting1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clBoolean1Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clBoolean1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow6 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents clText2Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clText2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clSetting2Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clSetting2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clBoolean2Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clBoolean2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow7 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents clText3Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clText3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clSetting3Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clSetting3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clBoolean3Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clBoolean3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow8 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents clText4Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clText4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clSetting4Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clSetting4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clBoolean4Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clBoolean4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow9 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents clText5Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clText5 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clSetting5Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clSetting5 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clBoolean5Lbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clBoolean5 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents TopMarginBand1 As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMarginBand1 As DevExpress.XtraReports.UI.BottomMarginBand
    ''' <summary>
    ''' BeforePrint expects this control's ReportSource to be a ReportSignature. It sets Visible
    ''' from that subreport's data for the current range.
    ''' </summary>
    Friend WithEvents Subreport1 As DevExpress.XtraReports.UI.XRSubreport

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.Subreport1 = New DevExpress.XtraReports.UI.XRSubreport()
        Me.tblRange = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow3 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell6 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clRangeNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell4 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clRangeId = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell5 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clVoltage = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell7 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clResistance = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell9 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clFrequency = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow10 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clTester = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell8 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clTolerenacePos = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell11 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clToleranceNeg = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow4 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.clText0Lbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clText0 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clSetting0Lbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clSetting0 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clBoolean0Lbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clBoolean0 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow5 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.clText1Lbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clText1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clSetting1Lbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clSetting1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clBoolean1Lbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clBoolean1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow6 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.clText2Lbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clText2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clSetting2Lbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clSetting2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clBoolean2Lbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clBoolean2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow7 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.clText3Lbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clText3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clSetting3Lbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clSetting3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clBoolean3Lbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clBoolean3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow8 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.clText4Lbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clText4 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clSetting4Lbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clSetting4 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clBoolean4Lbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clBoolean4 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow9 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.clText5Lbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clText5 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clSetting5Lbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clSetting5 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clBoolean5Lbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clBoolean5 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.TopMarginBand1 = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMarginBand1 = New DevExpress.XtraReports.UI.BottomMarginBand()
        CType(Me.tblRange, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.Subreport1, Me.tblRange})
        Me.Detail.HeightF = 185.0!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'Subreport1
        '
        Me.Subreport1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 158.0!)
        Me.Subreport1.Name = "Subreport1"
        Me.Subreport1.SizeF = New System.Drawing.SizeF(100.0!, 23.0!)
        '
        'tblRange
        '
        Me.tblRange.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.tblRange.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Right Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.tblRange.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.tblRange.Name = "tblRange"
        Me.tblRange.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.tblRange.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow3, Me.XrTableRow1, Me.XrTableRow2, Me.XrTableRow10, Me.XrTableRow4, Me.XrTableRow5, Me.XrTableRow6, Me.XrTableRow7, Me.XrTableRow8, Me.XrTableRow9})
        Me.tblRange.SizeF = New System.Drawing.SizeF(650.0!, 170.0!)
        Me.tblRange.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrTableRow3
        '
        Me.XrTableRow3.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell1})
        Me.XrTableRow3.Name = "XrTableRow3"
        Me.XrTableRow3.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow3.Weight = 0.1111111111111111R
        '
        'XrTableCell1
        '
        Me.XrTableCell1.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell1.ForeColor = System.Drawing.Color.Green
        Me.XrTableCell1.Name = "XrTableCell1"
        Me.XrTableCell1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell1.Text = "Range Information"
        Me.XrTableCell1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrTableCell1.Weight = 1.0R
        '
        'XrTableRow1
        '
        Me.XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell6, Me.clRangeNumber, Me.XrTableCell4, Me.clRangeId})
        Me.XrTableRow1.Name = "XrTableRow1"
        Me.XrTableRow1.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow1.Weight = 0.1111111111111111R
        '
        'XrTableCell6
        '
        Me.XrTableCell6.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell6.Name = "XrTableCell6"
        Me.XrTableCell6.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell6.Text = "Range Number:"
        Me.XrTableCell6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell6.Weight = 0.15384615384615385R
        '
        'clRangeNumber
        '
        Me.clRangeNumber.Name = "clRangeNumber"
        Me.clRangeNumber.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clRangeNumber.Text = "clRangeNumber"
        Me.clRangeNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clRangeNumber.Weight = 0.36923076923076925R
        '
        'XrTableCell4
        '
        Me.XrTableCell4.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell4.Name = "XrTableCell4"
        Me.XrTableCell4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell4.Text = "Range ID:"
        Me.XrTableCell4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell4.Weight = 0.10461538461538461R
        '
        'clRangeId
        '
        Me.clRangeId.Name = "clRangeId"
        Me.clRangeId.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clRangeId.Text = "clRangeId"
        Me.clRangeId.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clRangeId.Weight = 0.3723076923076923R
        '
        'XrTableRow2
        '
        Me.XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell5, Me.clVoltage, Me.XrTableCell7, Me.clResistance, Me.XrTableCell9, Me.clFrequency})
        Me.XrTableRow2.Name = "XrTableRow2"
        Me.XrTableRow2.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow2.Weight = 0.1111111111111111R
        '
        'XrTableCell5
        '
        Me.XrTableCell5.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell5.Name = "XrTableCell5"
        Me.XrTableCell5.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell5.Text = "Voltage:"
        Me.XrTableCell5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell5.Weight = 0.08923076923076922R
        '
        'clVoltage
        '
        Me.clVoltage.Name = "clVoltage"
        Me.clVoltage.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clVoltage.Text = "clVoltage"
        Me.clVoltage.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clVoltage.Weight = 0.2276923076923077R
        '
        'XrTableCell7
        '
        Me.XrTableCell7.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell7.Name = "XrTableCell7"
        Me.XrTableCell7.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell7.Text = "Resistance:"
        Me.XrTableCell7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell7.Weight = 0.1123076923076923R
        '
        'clResistance
        '
        Me.clResistance.Multiline = True
        Me.clResistance.Name = "clResistance"
        Me.clResistance.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clResistance.Text = "clResistance"
        Me.clResistance.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clResistance.Weight = 0.2276923076923077R
        '
        'XrTableCell9
        '
        Me.XrTableCell9.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell9.Name = "XrTableCell9"
        Me.XrTableCell9.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell9.Text = "Frequency:"
        Me.XrTableCell9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell9.Weight = 0.11538461538461539R
        '
        'clFrequency
        '
        Me.clFrequency.Name = "clFrequency"
        Me.clFrequency.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clFrequency.Text = "clFrequency"
        Me.clFrequency.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clFrequency.Weight = 0.2276923076923077R
        '
        'XrTableRow10
        '
        Me.XrTableRow10.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell2, Me.clTester, Me.XrTableCell8, Me.clTolerenacePos, Me.XrTableCell11, Me.clToleranceNeg})
        Me.XrTableRow10.Name = "XrTableRow10"
        Me.XrTableRow10.Weight = 0.1111111111111111R
        '
        'XrTableCell2
        '
        Me.XrTableCell2.Name = "XrTableCell2"
        Me.XrTableCell2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell2.StylePriority.UsePadding = False
        Me.XrTableCell2.StylePriority.UseTextAlignment = False
        Me.XrTableCell2.Text = "Tester:"
        Me.XrTableCell2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell2.Weight = 0.18R
        '
        'clTester
        '
        Me.clTester.Name = "clTester"
        Me.clTester.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clTester.StylePriority.UsePadding = False
        Me.clTester.StylePriority.UseTextAlignment = False
        Me.clTester.Text = "clTester"
        Me.clTester.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clTester.Weight = 0.13692307692307693R
        '
        'XrTableCell8
        '
        Me.XrTableCell8.Name = "XrTableCell8"
        Me.XrTableCell8.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell8.StylePriority.UsePadding = False
        Me.XrTableCell8.StylePriority.UseTextAlignment = False
        Me.XrTableCell8.Text = "Tolerance +:"
        Me.XrTableCell8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell8.Weight = 0.2076923076923077R
        '
        'clTolerenacePos
        '
        Me.clTolerenacePos.Name = "clTolerenacePos"
        Me.clTolerenacePos.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clTolerenacePos.StylePriority.UsePadding = False
        Me.clTolerenacePos.StylePriority.UseTextAlignment = False
        Me.clTolerenacePos.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clTolerenacePos.Weight = 0.13230769230769232R
        '
        'XrTableCell11
        '
        Me.XrTableCell11.Name = "XrTableCell11"
        Me.XrTableCell11.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell11.StylePriority.UsePadding = False
        Me.XrTableCell11.StylePriority.UseTextAlignment = False
        Me.XrTableCell11.Text = "Tolerance -:"
        Me.XrTableCell11.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell11.Weight = 0.18923076923076923R
        '
        'clToleranceNeg
        '
        Me.clToleranceNeg.Name = "clToleranceNeg"
        Me.clToleranceNeg.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clToleranceNeg.StylePriority.UsePadding = False
        Me.clToleranceNeg.StylePriority.UseTextAlignment = False
        Me.clToleranceNeg.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clToleranceNeg.Weight = 0.15384615384615385R
        '
        'XrTableRow4
        '
        Me.XrTableRow4.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.clText0Lbl, Me.clText0, Me.clSetting0Lbl, Me.clSetting0, Me.clBoolean0Lbl, Me.clBoolean0})
        Me.XrTableRow4.Name = "XrTableRow4"
        Me.XrTableRow4.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow4.Weight = 0.1111111111111111R
        '
        'clText0Lbl
        '
        Me.clText0Lbl.Name = "clText0Lbl"
        Me.clText0Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clText0Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clText0Lbl.Weight = 0.18R
        '
        'clText0
        '
        Me.clText0.Name = "clText0"
        Me.clText0.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clText0.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clText0.Weight = 0.13692307692307693R
        '
        'clSetting0Lbl
        '
        Me.clSetting0Lbl.Name = "clSetting0Lbl"
        Me.clSetting0Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clSetting0Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clSetting0Lbl.Weight = 0.2076923076923077R
        '
        'clSetting0
        '
        Me.clSetting0.Name = "clSetting0"
        Me.clSetting0.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clSetting0.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clSetting0.Weight = 0.13230769230769232R
        '
        'clBoolean0Lbl
        '
        Me.clBoolean0Lbl.Name = "clBoolean0Lbl"
        Me.clBoolean0Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clBoolean0Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clBoolean0Lbl.Weight = 0.18923076923076923R
        '
        'clBoolean0
        '
        Me.clBoolean0.Name = "clBoolean0"
        Me.clBoolean0.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clBoolean0.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clBoolean0.Weight = 0.15384615384615385R
        '
        'XrTableRow5
        '
        Me.XrTableRow5.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.clText1Lbl, Me.clText1, Me.clSetting1Lbl, Me.clSetting1, Me.clBoolean1Lbl, Me.clBoolean1})
        Me.XrTableRow5.Name = "XrTableRow5"
        Me.XrTableRow5.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow5.Weight = 0.1111111111111111R
        '
        'clText1Lbl
        '
        Me.clText1Lbl.Name = "clText1Lbl"
        Me.clText1Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clText1Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clText1Lbl.Weight = 0.18R
        '
        'clText1
        '
        Me.clText1.Name = "clText1"
        Me.clText1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clText1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clText1.Weight = 0.13692307692307693R
        '
        'clSetting1Lbl
        '
        Me.clSetting1Lbl.Name = "clSetting1Lbl"
        Me.clSetting1Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clSetting1Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clSetting1Lbl.Weight = 0.2076923076923077R
        '
        'clSetting1
        '
        Me.clSetting1.Name = "clSetting1"
        Me.clSetting1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clSetting1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clSetting1.Weight = 0.13230769230769232R
        '
        'clBoolean1Lbl
        '
        Me.clBoolean1Lbl.Name = "clBoolean1Lbl"
        Me.clBoolean1Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clBoolean1Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clBoolean1Lbl.Weight = 0.18923076923076923R
        '
        'clBoolean1
        '
        Me.clBoolean1.Name = "clBoolean1"
        Me.clBoolean1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clBoolean1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clBoolean1.Weight = 0.15384615384615385R
        '
        'XrTableRow6
        '
        Me.XrTableRow6.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.clText2Lbl, Me.clText2, Me.clSetting2Lbl, Me.clSetting2, Me.clBoolean2Lbl, Me.clBoolean2})
        Me.XrTableRow6.Name = "XrTableRow6"
        Me.XrTableRow6.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow6.Weight = 0.1111111111111111R
        '
        'clText2Lbl
        '
        Me.clText2Lbl.Name = "clText2Lbl"
        Me.clText2Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clText2Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clText2Lbl.Weight = 0.18R
        '
        'clText2
        '
        Me.clText2.Name = "clText2"
        Me.clText2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clText2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clText2.Weight = 0.13692307692307693R
        '
        'clSetting2Lbl
        '
        Me.clSetting2Lbl.Name = "clSetting2Lbl"
        Me.clSetting2Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clSetting2Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clSetting2Lbl.Weight = 0.2076923076923077R
        '
        'clSetting2
        '
        Me.clSetting2.Name = "clSetting2"
        Me.clSetting2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clSetting2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clSetting2.Weight = 0.13230769230769232R
        '
        'clBoolean2Lbl
        '
        Me.clBoolean2Lbl.Name = "clBoolean2Lbl"
        Me.clBoolean2Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clBoolean2Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clBoolean2Lbl.Weight = 0.18923076923076923R
        '
        'clBoolean2
        '
        Me.clBoolean2.Name = "clBoolean2"
        Me.clBoolean2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clBoolean2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clBoolean2.Weight = 0.15384615384615385R
        '
        'XrTableRow7
        '
        Me.XrTableRow7.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.clText3Lbl, Me.clText3, Me.clSetting3Lbl, Me.clSetting3, Me.clBoolean3Lbl, Me.clBoolean3})
        Me.XrTableRow7.Name = "XrTableRow7"
        Me.XrTableRow7.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow7.Weight = 0.1111111111111111R
        '
        'clText3Lbl
        '
        Me.clText3Lbl.Name = "clText3Lbl"
        Me.clText3Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clText3Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clText3Lbl.Weight = 0.18R
        '
        'clText3
        '
        Me.clText3.Name = "clText3"
        Me.clText3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clText3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clText3.Weight = 0.13692307692307693R
        '
        'clSetting3Lbl
        '
        Me.clSetting3Lbl.Name = "clSetting3Lbl"
        Me.clSetting3Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clSetting3Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clSetting3Lbl.Weight = 0.2076923076923077R
        '
        'clSetting3
        '
        Me.clSetting3.Name = "clSetting3"
        Me.clSetting3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clSetting3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clSetting3.Weight = 0.13230769230769232R
        '
        'clBoolean3Lbl
        '
        Me.clBoolean3Lbl.Name = "clBoolean3Lbl"
        Me.clBoolean3Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clBoolean3Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clBoolean3Lbl.Weight = 0.18923076923076923R
        '
        'clBoolean3
        '
        Me.clBoolean3.Name = "clBoolean3"
        Me.clBoolean3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clBoolean3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clBoolean3.Weight = 0.15384615384615385R
        '
        'XrTableRow8
        '
        Me.XrTableRow8.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.clText4Lbl, Me.clText4, Me.clSetting4Lbl, Me.clSetting4, Me.clBoolean4Lbl, Me.clBoolean4})
        Me.XrTableRow8.Name = "XrTableRow8"
        Me.XrTableRow8.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow8.Weight = 0.1111111111111111R
        '
        'clText4Lbl
        '
        Me.clText4Lbl.Name = "clText4Lbl"
        Me.clText4Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clText4Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clText4Lbl.Weight = 0.18R
        '
        'clText4
        '
        Me.clText4.Name = "clText4"
        Me.clText4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clText4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clText4.Weight = 0.13692307692307693R
        '
        'clSetting4Lbl
        '
        Me.clSetting4Lbl.Name = "clSetting4Lbl"
        Me.clSetting4Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clSetting4Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clSetting4Lbl.Weight = 0.2076923076923077R
        '
        'clSetting4
        '
        Me.clSetting4.Name = "clSetting4"
        Me.clSetting4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clSetting4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clSetting4.Weight = 0.13230769230769232R
        '
        'clBoolean4Lbl
        '
        Me.clBoolean4Lbl.Name = "clBoolean4Lbl"
        Me.clBoolean4Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clBoolean4Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clBoolean4Lbl.Weight = 0.18923076923076923R
        '
        'clBoolean4
        '
        Me.clBoolean4.Name = "clBoolean4"
        Me.clBoolean4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clBoolean4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clBoolean4.Weight = 0.15384615384615385R
        '
        'XrTableRow9
        '
        Me.XrTableRow9.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.clText5Lbl, Me.clText5, Me.clSetting5Lbl, Me.clSetting5, Me.clBoolean5Lbl, Me.clBoolean5})
        Me.XrTableRow9.Name = "XrTableRow9"
        Me.XrTableRow9.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow9.Weight = 0.1111111111111111R
        '
        'clText5Lbl
        '
        Me.clText5Lbl.Name = "clText5Lbl"
        Me.clText5Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clText5Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clText5Lbl.Weight = 0.18R
        '
        'clText5
        '
        Me.clText5.Name = "clText5"
        Me.clText5.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clText5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clText5.Weight = 0.13692307692307693R
        '
        'clSetting5Lbl
        '
        Me.clSetting5Lbl.Name = "clSetting5Lbl"
        Me.clSetting5Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clSetting5Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clSetting5Lbl.Weight = 0.2076923076923077R
        '
        'clSetting5
        '
        Me.clSetting5.Name = "clSetting5"
        Me.clSetting5.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clSetting5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clSetting5.Weight = 0.13230769230769232R
        '
        'clBoolean5Lbl
        '
        Me.clBoolean5Lbl.Name = "clBoolean5Lbl"
        Me.clBoolean5Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clBoolean5Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clBoolean5Lbl.Weight = 0.18923076923076923R
        '
        'clBoolean5
        '
        Me.clBoolean5.Name = "clBoolean5"
        Me.clBoolean5.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clBoolean5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clBoolean5.Weight = 0.15384615384615385R
        '
        'PageFooter
        '
        Me.PageFooter.HeightF = 30.0!
        Me.PageFooter.Name = "PageFooter"
        Me.PageFooter.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.PageFooter.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'TopMarginBand1
        '
        Me.TopMarginBand1.HeightF = 100.0!
        Me.TopMarginBand1.Name = "TopMarginBand1"
        '
        'BottomMarginBand1
        '
        Me.BottomMarginBand1.HeightF = 100.0!
        Me.BottomMarginBand1.Name = "BottomMarginBand1"
        '
        'ReportSigRange
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.PageFooter, Me.TopMarginBand1, Me.BottomMarginBand1})
        Me.Version = "15.2"
        CType(Me.tblRange, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

#End Region

    ''' <summary>
    ''' Builds the DataSet with an empty "Ranges" table and fills it with the query restricted to
    ''' RangeId = 0. It makes that table the report's data member, then adds the cell bindings.
    ''' GetDataSet later refills this same table, so the bindings made here stay valid.
    ''' </summary>
    Private Sub InitRangeReport()
        Const Name As String = "Ranges"
        Try
            m_DataSet = New DataSet
            ' The table is added by name before the load, so g_Range.GetDataSet has a target named
            ' "Ranges". GetDataSet relies on this table existing.
            m_DataSet.Tables.Add(Name)
            g_Range.GetDataSet(Name, "SELECT * FROM Ranges WHERE RangeId = 0", m_DataSet)
            DataSource = m_DataSet
            DataMember = Name

            ' Must follow the DataSource assignment, because BindData builds its XRBinding objects
            ' from the current DataSource.
            BindData()

        Catch ex As Exception
            ' On failure m_DataSet may be left unset or without the "Ranges" table. Any later
            ' GetDataSet call then throws inside its own Try and returns False.
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Replaces the rows of the "Ranges" table with every range of the given pin, then rebinds. It
    ''' returns True only when at least one row was loaded. When no row is loaded, or an exception
    ''' is caught, it returns False, the Boolean default, after DisplayException.
    ''' </summary>
    Public Function GetDataSet(ByVal PinId As String) As Boolean
        Const Name As String = "Ranges"
        Try
            ' Rows are cleared first so that ranges of an earlier pin do not stay in the table
            ' alongside the new ones.
            m_DataSet.Tables(Name).Rows.Clear()

            ' PinId goes through IdLiteral, so only a parsed integer, or the word NULL, reaches
            ' the SQL text.
            g_Range.GetDataSet(Name, "SELECT * FROM Ranges WHERE PinId = " & IdLiteral(PinId), m_DataSet)

            If Not m_DataSet Is Nothing Then
                ' Zero rows means the pin has no ranges. The caller gets False and the old data
                ' source assignment is left as it was.
                If m_DataSet.Tables(Name).Rows.Count <= 0 Then
                    Return False
                End If
                DataSource = m_DataSet
                DataMember = Name

                Return True
            End If
            Return False

        Catch ex As Exception
            ' No Return follows, so the function ends with its default result of False.
            DisplayException(ex)
        End Try


    End Function

    ''' <summary>
    ''' Turns an ID string into SQL literal text. A value that parses as a Long, in invariant
    ''' culture with optional surrounding spaces and sign, is written back as plain digits. Anything
    ''' else, including an empty string or a number beyond the Long range, becomes NULL. For
    ''' example, " 42" gives "42" and "4x" gives "NULL". A comparison with NULL is never true in
    ''' SQL, so such a query returns no rows.
    ''' </summary>
    Private Shared Function IdLiteral(ByVal Value As String) As String
        Dim Id As Long
        ' Re-emitting the parsed number, rather than the input, drops whitespace and any leading
        ' plus sign. For example, "+7" gives "7".
        If Long.TryParse(Value, Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture, Id) Then
            Return Id.ToString(Globalization.CultureInfo.InvariantCulture)
        End If
        Return "NULL"
    End Function

    ''' <summary>
    ''' Binds the Text of the six fixed cells to columns of the current DataSource. The tolerance
    ''' cells and the setting rows are not bound here; DataSourceRowChanged fills them.
    ''' </summary>
    Private Sub BindData()
        Dim RangeNumber As New XRBinding("Text", DataSource, "RangeNumber")
        Dim RangeId As New XRBinding("Text", DataSource, "RangeId")
        Dim Voltage As New XRBinding("Text", DataSource, "Voltage")
        Dim Resistance As New XRBinding("Text", DataSource, "Resistance")
        Dim Frequency As New XRBinding("Text", DataSource, "Frequency")
        ' Column names must match the columns returned by the Ranges queries. A missing column
        ' only shows up when the report is printed.
        Dim Tester As New XRBinding("Text", DataSource, "Tester")

        clRangeNumber.DataBindings.Add(RangeNumber)
        clRangeId.DataBindings.Add(RangeId)
        clVoltage.DataBindings.Add(Voltage)
        clResistance.DataBindings.Add(Resistance)
        clFrequency.DataBindings.Add(Frequency)
        clTester.DataBindings.Add(Tester)


    End Sub

    ''' <summary>
    ''' Runs for each detail pass. It asks the signature subreport to load data for the current
    ''' range ID and trimmed tester name, and shows the subreport only when GetData returns True.
    ''' </summary>
    Private Sub Subreport1_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles Subreport1.BeforePrint
        Try
            ' CType throws if ReportSource holds some other report type. That exception is caught
            ' below. A ReportSource of Nothing passes the cast and leaves Visible as it was.
            Dim RPSubReport As ReportSignature = CType(Subreport1.ReportSource, ReportSignature)

            If Not RPSubReport Is Nothing Then
                ' The values are read from the row that DataSourceRowChanged has just handled, so
                ' the subreport always matches the range printed above it.
                Subreport1.Visible = RPSubReport.GetData(ConvertToString(GetCurrentColumnValue("RangeId")), _
                                                         ConvertToString(GetCurrentColumnValue("Tester")).Trim)
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the report moves to a new Ranges row. It decides whether the six setting rows
    ''' appear, and for a recognised external tester it loads configurations in this order: pin,
    ''' component, sequence, range. It then labels the rows with the names that g_External reports
    ''' for that system.
    ''' </summary>
    Private Sub ReportSigange_DataSourceRowChanged(ByVal sender As Object, ByVal e As DataSourceRowEventArgs) Handles MyBase.DataSourceRowChanged
        Const FALSE_VAL As Boolean = False
        Try

            Dim HideLine As Boolean = False

            ' Upper bound 5 gives six slots, indexes 0 to 5, one per setting row. The same three
            ' arrays are refilled by each configuration step, so the values printed later are
            ' those of the last step that found a row.
            Dim Selections(5) As String
            Dim Values(5) As String
            Dim Booleans(5) As Boolean

            ' One flag per setting row. A row becomes visible when any of its Setting, Text or
            ' Boolean names is non-empty.
            Dim bSetting0 As Boolean = FALSE_VAL
            Dim bSetting1 As Boolean = FALSE_VAL
            Dim bSetting2 As Boolean = FALSE_VAL
            Dim bSetting3 As Boolean = FALSE_VAL
            Dim bSetting4 As Boolean = FALSE_VAL
            Dim bSetting5 As Boolean = FALSE_VAL


            ' A missing Tester column value or a database null hides all six setting rows. The
            ' same happens for the tester "Tracker" after trimming, and for an empty, untrimmed
            ' tester string.
            If GetCurrentColumnValue("Tester") Is Nothing Then
                HideLine = True
            ElseIf GetCurrentColumnValue("Tester") Is DBNull.Value Then
                HideLine = True
            Else
                If ConvertToString(GetCurrentColumnValue("Tester")).Trim = "Tracker" Then
                    HideLine = True
                End If
                If ConvertToString(GetCurrentColumnValue("Tester")) = "" Then
                    HideLine = True
                End If
            End If


            ' Leaves early. XrTableRow2, the tolerance cells and the per-cell visibility are not
            ' touched for this row.
            If HideLine Then
                XrTableRow4.Visible = False
                XrTableRow5.Visible = False
                XrTableRow6.Visible = False
                XrTableRow7.Visible = False
                XrTableRow8.Visible = False
                XrTableRow9.Visible = False
                Exit Sub
            End If


            ' Without g_External no system can be resolved. The Else branch hides the six setting
            ' rows and XrTableRow2.
            If Not g_External Is Nothing Then


                Dim SystemId As Integer
                ' Maps the trimmed tester name to a 1-based system number from its position in
                ' g_ExternalSystemNames. The first matching Case wins. Example: with names "A",
                ' "B", "C", "D" and tester "C", SystemId is 3. A name slot holding an empty string
                ' gives 0, and 0 skips all loading below.
                Select Case ConvertToString(GetCurrentColumnValue("Tester")).Trim
                    Case g_ExternalSystemNames(0)
                        If g_ExternalSystemNames(0) <> "" Then
                            SystemId = 1
                        Else
                            SystemId = 0
                        End If
                    Case g_ExternalSystemNames(1)
                        If g_ExternalSystemNames(1) <> "" Then
                            SystemId = 2
                        Else
                            SystemId = 0
                        End If
                    Case g_ExternalSystemNames(2)
                        If g_ExternalSystemNames(2) <> "" Then
                            SystemId = 3
                        Else
                            SystemId = 0
                        End If
                    Case g_ExternalSystemNames(3)
                        If g_ExternalSystemNames(3) <> "" Then
                            SystemId = 4
                        Else
                            SystemId = 0
                        End If
                    Case Else
                        SystemId = 0
                End Select

                Dim Query As String

                ' With SystemId 0 no query runs and every bSetting flag stays False, so all six
                ' setting rows end up hidden.
                If SystemId > 0 Then
                    Dim dt As DataTable
                    ' Joins the pin's external row to Pins to get CompNetId, which keys the
                    ' component step. Each later step depends on the previous step finding a row.
                    Query = "SELECT PinExternals.*, Pins.CompNetId " & _
                            "FROM PinExternals, Pins WHERE PinExternals.PinId = " & IdLiteral(ConvertToString(GetCurrentColumnValue("PinId"))) & " AND " & _
                            "Pins.PinId = PinExternals.PinId"

                    dt = New DataTable
                    g_PinExternal.ExecuteQuery(Query, dt)
                    If Not dt Is Nothing Then
                        If dt.Rows.Count > 0 Then
                            ' Only the first matching row is used. It must have columns
                            ' Setting0–5, Text0–5 and Boolean0–5.
                            Dim dr As DataRow = dt.Rows(0)
                            Selections(0) = ConvertToString(dr("Setting0"))
                            Selections(1) = ConvertToString(dr("Setting1"))
                            Selections(2) = ConvertToString(dr("Setting2"))
                            Selections(3) = ConvertToString(dr("Setting3"))
                            Selections(4) = ConvertToString(dr("Setting4"))
                            Selections(5) = ConvertToString(dr("Setting5"))

                            Values(0) = ConvertToString(dr("Text0"))
                            Values(1) = ConvertToString(dr("Text1"))
                            Values(2) = ConvertToString(dr("Text2"))
                            Values(3) = ConvertToString(dr("Text3"))
                            Values(4) = ConvertToString(dr("Text4"))
                            Values(5) = ConvertToString(dr("Text5"))

                            Booleans(0) = ConvertToBoolean(dr("Boolean0"))
                            Booleans(1) = ConvertToBoolean(dr("Boolean1"))
                            Booleans(2) = ConvertToBoolean(dr("Boolean2"))
                            Booleans(3) = ConvertToBoolean(dr("Boolean3"))
                            Booleans(4) = ConvertToBoolean(dr("Boolean4"))
                            Booleans(5) = ConvertToBoolean(dr("Boolean5"))
                            ' Pin configuration is applied before the component, sequence and
                            ' range settings, which reuse the same arrays afterwards.
                            g_External.SetPinConfiguration(SystemId, Selections, Values, Booleans)

                            ' Read before dt is disposed, because the next query needs it.
                            Dim CompNetID As String = ConvertToString(dr("CompNetId"))

                            dt.Clear()
                            dt.Dispose()
                            dt = Nothing

                            ' Runs only when a pin row was found. Components supplies SeqId, which
                            ' keys the sequence step.
                            Query = "SELECT ComponentExternals.*, Components.SeqId " & _
                                                    "FROM ComponentExternals, Components WHERE ComponentExternals.CompNetId = " & IdLiteral(CompNetID) & " AND " & _
                                                    "Components.CompNetId = ComponentExternals.CompNetId"

                            dt = New DataTable
                            g_CompExternal.ExecuteQuery(Query, dt)
                            If Not dt Is Nothing Then
                                If dt.Rows.Count > 0 Then
                                    Dim dr2 As DataRow = dt.Rows(0)
                                    Selections(0) = ConvertToString(dr2("Setting0"))
                                    Selections(1) = ConvertToString(dr2("Setting1"))
                                    Selections(2) = ConvertToString(dr2("Setting2"))
                                    Selections(3) = ConvertToString(dr2("Setting3"))
                                    Selections(4) = ConvertToString(dr2("Setting4"))
                                    Selections(5) = ConvertToString(dr2("Setting5"))

                                    Values(0) = ConvertToString(dr2("Text0"))
                                    Values(1) = ConvertToString(dr2("Text1"))
                                    Values(2) = ConvertToString(dr2("Text2"))
                                    Values(3) = ConvertToString(dr2("Text3"))
                                    Values(4) = ConvertToString(dr2("Text4"))
                                    Values(5) = ConvertToString(dr2("Text5"))

                                    Booleans(0) = ConvertToBoolean(dr2("Boolean0"))
                                    Booleans(1) = ConvertToBoolean(dr2("Boolean1"))
                                    Booleans(2) = ConvertToBoolean(dr2("Boolean2"))
                                    Booleans(3) = ConvertToBoolean(dr2("Boolean3"))
                                    Booleans(4) = ConvertToBoolean(dr2("Boolean4"))
                                    Booleans(5) = ConvertToBoolean(dr2("Boolean5"))
                                    g_External.SetComponentConfiguration(SystemId, Selections, Values, Booleans)

                                    ' Captured before the table is cleared, because the sequence
                                    ' query below needs it.
                                    Dim SeqID As String = ConvertToString(dr2("SeqId"))

                                    ' Clear 
                                    dt.Clear()
                                    dt.Dispose()
                                    dt = Nothing

                                    ' Runs only when a component row was found. It loads the
                                    ' sequence settings keyed by the SeqId taken from that
                                    ' component row.
                                    Query = "SELECT * FROM SequenceExternals " & _
                                                                        "WHERE SequenceExternals.SeqId = " & IdLiteral(SeqID)
                                    dt = New DataTable
                                    g_SeqExternal.ExecuteQuery(Query, dt)
                                    If Not dt Is Nothing Then
                                        If dt.Rows.Count > 0 Then
                                            Dim dr3 As DataRow = dt.Rows(0)
                                            Selections(0) = ConvertToString(dr3("Setting0"))
                                            Selections(1) = ConvertToString(dr3("Setting1"))
                                            Selections(2) = ConvertToString(dr3("Setting2"))
                                            Selections(3) = ConvertToString(dr3("Setting3"))
                                            Selections(4) = ConvertToString(dr3("Setting4"))
                                            Selections(5) = ConvertToString(dr3("Setting5"))

                                            Values(0) = ConvertToString(dr3("Text0"))
                                            Values(1) = ConvertToString(dr3("Text1"))
                                            Values(2) = ConvertToString(dr3("Text2"))
                                            Values(3) = ConvertToString(dr3("Text3"))
                                            Values(4) = ConvertToString(dr3("Text4"))
                                            Values(5) = ConvertToString(dr3("Text5"))

                                            Booleans(0) = ConvertToBoolean(dr3("Boolean0"))
                                            Booleans(1) = ConvertToBoolean(dr3("Boolean1"))
                                            Booleans(2) = ConvertToBoolean(dr3("Boolean2"))
                                            Booleans(3) = ConvertToBoolean(dr3("Boolean3"))
                                            Booleans(4) = ConvertToBoolean(dr3("Boolean4"))
                                            Booleans(5) = ConvertToBoolean(dr3("Boolean5"))
                                            g_External.SetSequenceConfiguration(SystemId, Selections, Values, Booleans)

                                        End If
                                        dt.Clear()
                                        dt.Dispose()
                                        dt = Nothing
                                    End If

                                End If
                            End If
                        End If

                    End If

                    ' Runs for any SystemId above zero, even when the pin, component or sequence
                    ' steps found nothing. The join limits rows to RangeExternals entries of the
                    ' current range.
                    Query = "SELECT RangeExternals.* FROM RangeExternals, Ranges " & _
                                            "WHERE Ranges.RangeId = " & IdLiteral(ConvertToString(GetCurrentColumnValue("RangeId"))) & " AND " & _
                                            "Ranges.RangeId = RangeExternals.RangeId"
                    dt = New DataTable


                    g_PinExternal.ExecuteQuery(Query, dt)
                    If Not dt Is Nothing Then
                        If dt.Rows.Count > 0 Then
                            ' When no RangeExternals row exists, Selections, Values and Booleans
                            ' still hold the last values loaded by the earlier steps, or Nothing
                            ' and False if none were loaded. Those are the values shown below.
                            Dim dr As DataRow = dt.Rows(0)
                            Selections(0) = ConvertToString(dr("Setting0"))
                            Selections(1) = ConvertToString(dr("Setting1"))
                            Selections(2) = ConvertToString(dr("Setting2"))
                            Selections(3) = ConvertToString(dr("Setting3"))
                            Selections(4) = ConvertToString(dr("Setting4"))
                            Selections(5) = ConvertToString(dr("Setting5"))

                            Values(0) = ConvertToString(dr("Text0"))
                            Values(1) = ConvertToString(dr("Text1"))
                            Values(2) = ConvertToString(dr("Text2"))
                            Values(3) = ConvertToString(dr("Text3"))
                            Values(4) = ConvertToString(dr("Text4"))
                            Values(5) = ConvertToString(dr("Text5"))

                            Booleans(0) = ConvertToBoolean(dr("Boolean0"))
                            Booleans(1) = ConvertToBoolean(dr("Boolean1"))
                            Booleans(2) = ConvertToBoolean(dr("Boolean2"))
                            Booleans(3) = ConvertToBoolean(dr("Boolean3"))
                            Booleans(4) = ConvertToBoolean(dr("Boolean4"))
                            Booleans(5) = ConvertToBoolean(dr("Boolean5"))
                            ' A non-zero result from SetConfiguration is reported to the user. The
                            ' row's cells are still filled.
                            If g_External.SetConfiguration(SystemId, Selections, Values, Booleans) <> 0 Then
                                DisplayMessage("Unable to set Range parameters.", MsgBoxStyle.Critical, "Set Signature Settings", True)
                            End If
                            ' The tolerance cells are unbound and are written only here. When no
                            ' RangeExternals row exists, they keep the text from the previous
                            ' range row.
                            clTolerenacePos.Text = ConvertToString(dr("PositiveTolerance"))
                            clToleranceNeg.Text = ConvertToString(dr("NegativeTolerance"))
                        End If
                        ' Clear 
                        dt.Clear()
                        dt.Dispose()
                        dt = Nothing
                    End If


                    ' Each name array must have at least six entries, because indexes 0 to 5 are
                    ' read unconditionally. An empty name means that slot is unused, and its label
                    ' and value cells are hidden.
                    Dim SelectionNames() As String = g_External.GetSelectionNames(SystemId)
                    Dim TextNames() As String = g_External.GetTextNames(SystemId)
                    Dim BooleanNames() As String = g_External.GetBooleanNames(SystemId)

                    ' Cells hidden for an earlier range row are shown again before this row's
                    ' names decide which of them stay visible.
                    For Each SettingRow As XRTableRow In New XRTableRow() {XrTableRow4, XrTableRow5, XrTableRow6, XrTableRow7, XrTableRow8, XrTableRow9}
                        For Each SettingCell As XRTableCell In SettingRow.Cells
                            SettingCell.Visible = True
                        Next
                    Next

                    ' Setting name 0 goes to row 0. Example: if SelectionNames(2) is empty,
                    ' TextNames(2) is "Gain" and BooleanNames(2) is empty, row 2 is shown with
                    ' only its Text cells visible.
                    If SelectionNames(0) <> "" Then
                        bSetting0 = True
                        clSetting0Lbl.Text = SelectionNames(0)
                        clSetting0.Text = Selections(0)
                    Else
                        clSetting0Lbl.Visible = False
                        clSetting0.Visible = False
                    End If

                    If SelectionNames(1) <> "" Then
                        bSetting1 = True
                        clSetting1Lbl.Text = SelectionNames(1)
                        clSetting1.Text = Selections(1)
                    Else
                        clSetting1Lbl.Visible = False
                        clSetting1.Visible = False
                    End If
                    If SelectionNames(2) <> "" Then
                        bSetting2 = True
                        clSetting2Lbl.Text = SelectionNames(2)
                        clSetting2.Text = Selections(2)
                    Else
                        clSetting2Lbl.Visible = False
                        clSetting2.Visible = False
                    End If
                    If SelectionNames(3) <> "" Then
                        bSetting3 = True
                        clSetting3Lbl.Text = SelectionNames(3)
                        clSetting3.Text = Selections(3)
                    Else
                        clSetting3Lbl.Visible = False
                        clSetting3.Visible = False
                    End If
                    If SelectionNames(4) <> "" Then
                        bSetting4 = True
                        clSetting4Lbl.Text = SelectionNames(4)
                        clSetting4.Text = Selections(4)
                    Else
                        clSetting4Lbl.Visible = False
                        clSetting4.Visible = False
                    End If
                    If SelectionNames(5) <> "" Then
                        bSetting5 = True
                        clSetting5Lbl.Text = SelectionNames(5)
                        clSetting5.Text = Selections(5)
                    Else
                        clSetting5Lbl.Visible = False
                        clSetting5.Visible = False
                    End If

                    ' Text names set the same row flags as selection names, so a row appears when
                    ' either kind, or a Boolean name, is present.
                    If TextNames(0) <> "" Then
                        bSetting0 = True

                        clText0Lbl.Text = TextNames(0)
                        clText0.Text = Values(0)
                    Else
                        clText0Lbl.Visible = False
                        clText0.Visible = False
                    End If

                    If TextNames(1) <> "" Then
                        bSetting1 = True

                        clText1Lbl.Text = TextNames(1)
                        clText1.Text = Values(1)
                    Else
                        clText1Lbl.Visible = False
                        clText1.Visible = False
                    End If
                    If TextNames(2) <> "" Then
                        bSetting2 = True

                        clText2Lbl.Text = TextNames(2)
                        clText2.Text = Values(2)
                    Else
                        clText2Lbl.Visible = False
                        clText2.Visible = False
                    End If
                    If TextNames(3) <> "" Then
                        bSetting3 = True

                        clText3Lbl.Text = TextNames(3)
                        clText3.Text = Values(3)
                    Else
                        clText3Lbl.Visible = False
                        clText3.Visible = False
                    End If
                    If TextNames(4) <> "" Then
                        bSetting4 = True

                        clText4Lbl.Text = TextNames(4)
                        clText4.Text = Values(4)
                    Else
                        clText4Lbl.Visible = False
                        clText4.Visible = False
                    End If
                    If TextNames(5) <> "" Then
                        bSetting5 = True

                        clText5Lbl.Text = TextNames(5)
                        clText5.Text = Values(5)
                    Else
                        clText5Lbl.Visible = False
                        clText5.Visible = False
                    End If

                    ' Boolean values are printed through ToString, which gives "True" or "False".
                    If BooleanNames(0) <> "" Then
                        bSetting0 = True

                        clBoolean0Lbl.Text = BooleanNames(0)
                        clBoolean0.Text = Booleans(0).ToString
                    Else
                        clBoolean0Lbl.Visible = False
                        clBoolean0.Visible = False
                    End If

                    If BooleanNames(1) <> "" Then
                        bSetting1 = True

                        clBoolean1Lbl.Text = BooleanNames(1)
                        clBoolean1.Text = Booleans(1).ToString
                    Else
                        clBoolean1Lbl.Visible = False
                        clBoolean1.Visible = False
                    End If
                    If BooleanNames(2) <> "" Then
                        bSetting2 = True

                        clBoolean2Lbl.Text = BooleanNames(2)
                        clBoolean2.Text = Booleans(2).ToString
                    Else
                        clBoolean2Lbl.Visible = False
                        clBoolean2.Visible = False
                    End If
                    If BooleanNames(3) <> "" Then
                        bSetting3 = True

                        clBoolean3Lbl.Text = BooleanNames(3)
                        clBoolean3.Text = Booleans(3).ToString
                    Else
                        clBoolean3Lbl.Visible = False
                        clBoolean3.Visible = False
                    End If
                    If BooleanNames(4) <> "" Then
                        bSetting4 = True

                        clBoolean4Lbl.Text = BooleanNames(4)
                        clBoolean4.Text = Booleans(4).ToString
                    Else
                        clBoolean4Lbl.Visible = False
                        clBoolean4.Visible = False
                    End If
                    If BooleanNames(5) <> "" Then
                        bSetting5 = True

                        clBoolean5Lbl.Text = BooleanNames(5)
                        clBoolean5.Text = Booleans(5).ToString
                    Else
                        clBoolean5Lbl.Visible = False
                        clBoolean5.Visible = False
                    End If

                End If

                ' Row visibility is applied once, after all eighteen name checks, so a row hides
                ' only when all three of its names are empty.
                XrTableRow4.Visible = bSetting0
                XrTableRow5.Visible = bSetting1
                XrTableRow6.Visible = bSetting2
                XrTableRow7.Visible = bSetting3
                XrTableRow8.Visible = bSetting4
                XrTableRow9.Visible = bSetting5

                ' XrTableRow2 holds voltage, resistance and frequency. It is hidden for every row
                ' that reaches this point, whether or not a system matched.
                XrTableRow2.Visible = False
            Else
                ' Same hiding as when SystemId is 0, used when no g_External object exists.
                XrTableRow4.Visible = False
                XrTableRow5.Visible = False
                XrTableRow6.Visible = False
                XrTableRow7.Visible = False
                XrTableRow8.Visible = False
                XrTableRow9.Visible = False
                XrTableRow2.Visible = False
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
End Class
