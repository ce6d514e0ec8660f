Public Class ReportScanFENRATO
    Inherits DevExpress.XtraReports.UI.XtraReport
    ''' <summary>
    ''' Holds the single ComponentScans table the report is bound to. InitScanReport creates it,
    ''' GetDataSet refills it for each component, and Dispose clears and disposes each table before
    ''' disposing the set.
    ''' </summary>
    Private m_DataSet As DataSet

#Region " Component Designer generated code "

    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        ' Chaining to the parameterless constructor means data loading and binding also happen
        ' when the report is created through a container.
        MyClass.New()
        'Required for Windows.Forms Class Composition Designer support
        Container.Add(Me)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        InitScanReport()

    End Sub

    'The report overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
            If Not (m_DataSet Is Nothing) Then
                If Not (m_DataSet.Tables Is Nothing) Then
                    For Each dt As DataTable In m_DataSet.Tables
                        If Not (dt Is Nothing) Then
                            dt.Clear()
                            dt.Dispose()
                            dt = Nothing
                        End If
                    Next
                End If
                m_DataSet.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The detail band repeats once per ComponentScans row, so each scan prints as one bordered
    ''' table line.
    ''' </summary>
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    ''' <summary>
    ''' The page is 1100 wide with margins of 100 on each side, which leaves 900 units, the table's
    ''' exact width. The cell weights add up to about 1, so each cell gets weight × 900; for
    ''' example, clSerialNumber gets 0.1897 × 900 ≈ 171 units.
    ''' </summary>
    Friend WithEvents tblScan As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    ''' <summary>
    ''' Label cells with fixed bold italic text alternate with the cl-prefixed value cells that
    ''' BindData binds.
    ''' </summary>
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clSerialNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell5 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clDateTime As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell9 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clPassed As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents TopMarginBand1 As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMarginBand1 As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents clCompare As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clMerged As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell11 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents PrintingSystem1 As DevExpress.XtraPrinting.PrintingSystemBase

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.tblScan = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clSerialNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell5 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clDateTime = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell9 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clCompare = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell8 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clMerged = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell11 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clPassed = New DevExpress.XtraReports.UI.XRTableCell()
        Me.TopMarginBand1 = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMarginBand1 = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.PrintingSystem1 = New DevExpress.XtraPrinting.PrintingSystemBase(Me.components)
        CType(Me.tblScan, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PrintingSystem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.tblScan})
        Me.Detail.HeightF = 18.66665!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'tblScan
        '
        Me.tblScan.BackColor = System.Drawing.Color.Transparent
        Me.tblScan.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.tblScan.ForeColor = System.Drawing.Color.Black
        Me.tblScan.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.tblScan.Name = "tblScan"
        Me.tblScan.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.tblScan.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow1})
        Me.tblScan.SizeF = New System.Drawing.SizeF(900.0!, 17.0!)
        Me.tblScan.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrTableRow1
        '
        Me.XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell2, Me.clSerialNumber, Me.XrTableCell5, Me.clDateTime, Me.XrTableCell9, Me.clCompare, Me.XrTableCell8, Me.clMerged, Me.XrTableCell11, Me.clPassed})
        Me.XrTableRow1.Name = "XrTableRow1"
        Me.XrTableRow1.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow1.Weight = 0.3333333333333333
        '
        'XrTableCell2
        '
        Me.XrTableCell2.Borders = CType((DevExpress.XtraPrinting.BorderSide.Bottom Or DevExpress.XtraPrinting.BorderSide.Left), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell2.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell2.Multiline = True
        Me.XrTableCell2.Name = "XrTableCell2"
        Me.XrTableCell2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell2.Text = "Serial Number:"
        Me.XrTableCell2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell2.Weight = 0.11695157825437366R
        '
        'clSerialNumber
        '
        Me.clSerialNumber.Borders = CType((DevExpress.XtraPrinting.BorderSide.Bottom Or DevExpress.XtraPrinting.BorderSide.Left), DevExpress.XtraPrinting.BorderSide)
        Me.clSerialNumber.Name = "clSerialNumber"
        Me.clSerialNumber.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clSerialNumber.Text = "clSerialNumber"
        Me.clSerialNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clSerialNumber.Weight = 0.18971156584910856R
        '
        'XrTableCell5
        '
        Me.XrTableCell5.Borders = CType((DevExpress.XtraPrinting.BorderSide.Bottom Or DevExpress.XtraPrinting.BorderSide.Left), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell5.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell5.Name = "XrTableCell5"
        Me.XrTableCell5.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell5.Text = "Date/Time:"
        Me.XrTableCell5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell5.Weight = 0.07991092518863513R
        '
        'clDateTime
        '
        Me.clDateTime.Borders = CType((DevExpress.XtraPrinting.BorderSide.Bottom Or DevExpress.XtraPrinting.BorderSide.Left), DevExpress.XtraPrinting.BorderSide)
        Me.clDateTime.Name = "clDateTime"
        Me.clDateTime.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clDateTime.Text = "clDateTime"
        Me.clDateTime.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clDateTime.Weight = 0.16823014935876568R
        '
        'XrTableCell9
        '
        Me.XrTableCell9.Borders = CType((DevExpress.XtraPrinting.BorderSide.Bottom Or DevExpress.XtraPrinting.BorderSide.Left), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell9.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell9.Name = "XrTableCell9"
        Me.XrTableCell9.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell9.Text = "Reference:"
        Me.XrTableCell9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell9.Weight = 0.07912373665051586R
        '
        'clCompare
        '
        Me.clCompare.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Bottom Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Left), DevExpress.XtraPrinting.BorderSide)
        Me.clCompare.Name = "clCompare"
        Me.clCompare.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clCompare.StylePriority.UseBorders = False
        Me.clCompare.StylePriority.UsePadding = False
        Me.clCompare.StylePriority.UseTextAlignment = False
        Me.clCompare.Text = "clCompare"
        Me.clCompare.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clCompare.Weight = 0.07192484342134914R
        '
        'XrTableCell8
        '
        Me.XrTableCell8.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Bottom Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Left), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell8.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell8.Name = "XrTableCell8"
        Me.XrTableCell8.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell8.StylePriority.UseBorders = False
        Me.XrTableCell8.StylePriority.UseFont = False
        Me.XrTableCell8.StylePriority.UsePadding = False
        Me.XrTableCell8.StylePriority.UseTextAlignment = False
        Me.XrTableCell8.Text = "Merged:"
        Me.XrTableCell8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell8.Weight = 0.07068474565815719R
        '
        'clMerged
        '
        Me.clMerged.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Bottom Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Left), DevExpress.XtraPrinting.BorderSide)
        Me.clMerged.Name = "clMerged"
        Me.clMerged.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clMerged.StylePriority.UseBorders = False
        Me.clMerged.StylePriority.UsePadding = False
        Me.clMerged.StylePriority.UseTextAlignment = False
        Me.clMerged.Text = "clMerged"
        Me.clMerged.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clMerged.Weight = 0.08048129986494014R
        '
        'XrTableCell11
        '
        Me.XrTableCell11.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Bottom Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Left), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell11.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell11.Name = "XrTableCell11"
        Me.XrTableCell11.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell11.StylePriority.UseBorders = False
        Me.XrTableCell11.StylePriority.UseFont = False
        Me.XrTableCell11.StylePriority.UsePadding = False
        Me.XrTableCell11.StylePriority.UseTextAlignment = False
        Me.XrTableCell11.Text = "Passed:"
        Me.XrTableCell11.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell11.Weight = 0.06801832174643488R
        '
        'clPassed
        '
        Me.clPassed.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Bottom Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Left), DevExpress.XtraPrinting.BorderSide)
        Me.clPassed.Name = "clPassed"
        Me.clPassed.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clPassed.Text = "clPassed"
        Me.clPassed.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clPassed.Weight = 0.07496283400771966R
        '
        'TopMarginBand1
        '
        Me.TopMarginBand1.HeightF = 16.66667!
        Me.TopMarginBand1.Name = "TopMarginBand1"
        '
        'BottomMarginBand1
        '
        Me.BottomMarginBand1.HeightF = 4.166667!
        Me.BottomMarginBand1.Name = "BottomMarginBand1"
        '
        'PrintingSystem1
        '
        '
        'ReportScanFENRATO
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMarginBand1, Me.BottomMarginBand1})
        Me.Landscape = True
        Me.Margins = New System.Drawing.Printing.Margins(100, 100, 17, 4)
        Me.PageHeight = 850
        Me.PageWidth = 1100
        Me.Version = "15.2"
        CType(Me.tblScan, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PrintingSystem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

#End Region

    Private m_ScanType As String
    Private Const sql As String = "SELECT SerialNumber, Operator, ScanDateTime, " & _
                                         "IIF(MinMax,'NA',IIF(Compare, 'Yes', 'No')) AS [_Compare], " & _
                                         "IIF(Passed, 'Yes', 'No') AS [_Passed], " & _
                                         "IIF(MinMax,'NA',IIF(Merged, 'Yes', 'No')) AS [_Merged] " & _
                                 "FROM ComponentScans"

    Private Sub InitScanReport()
        ' MinMax scans show NA for both Compare and Merged, other scans show Yes or No, and Passed
        ' is always Yes or No. Filtering on CompNetId 0 at construction builds the table's columns
        ' for binding before any component is chosen.
        Dim sql As String = "SELECT SerialNumber, Operator, ScanDateTime, " & _
                                   "IIF(MinMax,'NA',IIF(Compare, 'Yes', 'No')) AS [_Compare], " & _
                                   "IIF(Passed, 'Yes', 'No') AS [_Passed], " & _
                                   "IIF(MinMax,'NA',IIF(Merged, 'Yes', 'No')) AS [_Merged] " & _
                           "FROM ComponentScans " & _
                            "WHERE CompNetId = 0"
        Dim TableName As String = "ComponentScans"


        Try

            m_DataSet = New DataSet
            ' The empty table is added under this name first, so that later code can always reach
            ' Tables("ComponentScans").
            m_DataSet.Tables.Add(TableName)
            g_Scan.GetDataSet(TableName, sql, m_DataSet)

            ' DataSource must be set before BindData, because every binding is built from
            ' Me.DataSource.
            DataSource = m_DataSet
            DataMember = TableName

            BindData()

        Catch ex As Exception
            ' If any step fails, the error is shown and construction goes on; the report may then
            ' be left unbound or without its table.
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the report for one component; for example, CompNetId 42 ends the query with WHERE
    ''' CompNetId = 42. It returns True only when g_Scan exists and at least one row comes back. It
    ''' depends on the table that InitScanReport created.
    ''' </summary>
    Public Function GetDataSet(ByVal CompNetId As Integer) As Boolean
        Dim sqlx As String = "SELECT SerialNumber, Operator, ScanDateTime, " & _
                                    "IIF(MinMax,'NA',IIF(Compare, 'Yes', 'No')) AS [_Compare], " & _
                                    "IIF(Passed, 'Yes', 'No') AS [_Passed], " & _
                                    "IIF(MinMax,'NA',IIF(Merged, 'Yes', 'No')) AS [_Merged] " & _
                           "FROM ComponentScans " & _
                            "WHERE CompNetId = " & ConvertToString(CompNetId)
        Dim dr As DataRow = Nothing
        Dim TableName As String = "ComponentScans"

        If Not (g_Scan Is Nothing) Then ' Absolutely required
            ' Old rows are cleared first so that a refill replaces the previous component's scans
            ' instead of adding to them.
            m_DataSet.Tables(TableName).Rows.Clear()
            g_Scan.GetDataSet(TableName, sqlx, m_DataSet)
            If (m_DataSet Is Nothing) Then Return False
            ' On an empty result the table stays cleared, so a report printed after a False return
            ' has no rows.
            If m_DataSet.Tables(TableName).Rows.Count <= 0 Then Return False

            DataSource = m_DataSet
            DataMember = TableName

            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Ties each value cell's Text to a query column alias. It runs once, from the constructor, and
    ''' later reloads reuse these bindings.
    ''' </summary>
    Private Sub BindData()

        Try
            Dim XrBinding1 As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "SerialNumber")
            Dim XrBinding2 As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Operator")
            Dim XrBinding3 As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "ScanDateTime")
            Dim XrBinding4 As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "_Compare")
            Dim XrBinding5 As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "_Merged")
            Dim XrBinding6 As New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "_Passed")

            clSerialNumber.DataBindings.Add(XrBinding1)
            ' ScanDateTime is bound without a format string, so it prints in the default text form
            ' of the column value.
            clDateTime.DataBindings.Add(XrBinding3)
            clCompare.DataBindings.Add(XrBinding4)
            clMerged.DataBindings.Add(XrBinding5)
            clPassed.DataBindings.Add(XrBinding6)

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

End Class
