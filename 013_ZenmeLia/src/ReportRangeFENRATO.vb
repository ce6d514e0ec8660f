Public Class ReportRangeFENRATO
    Inherits DevExpress.XtraReports.UI.XtraReport
    ''' <summary>
    ''' Shared SELECT whose callers append their own WHERE and ORDER BY. The iif turns the Enable
    ''' flag into the text Yes or No under the alias _Enabled, and BindData binds clEnabled to that
    ''' alias, so the two must stay in step.
    ''' </summary>
    Private Const sql As String = "SELECT RangeNumber, iif(Enable, 'Yes', 'No') as [_Enabled], Voltage, Resistance, Frequency, CommonPin1, CommonPin2, Tolerance, Delay FROM Ranges"
    Friend WithEvents TopMarginBand1 As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMarginBand1 As DevExpress.XtraReports.UI.BottomMarginBand
    Private m_RptName As String
    Friend WithEvents clEnabled As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell10 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clVoltage As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell12 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clResistance As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell14 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clFrequency As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell11 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clTolerance As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell15 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clDelay As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell7 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clCommonPin1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell9 As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' Owns the single Ranges table that every binding points at. GetDataSet refills this table in
    ''' place rather than replacing it, and Dispose clears and releases it.
    ''' </summary>
    Private m_DataSet As DataSet

    'Required by the XtraReport Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The Detail band holds tblRange, so the one-row table repeats once for each row of the bound
    ''' Ranges table.
    ''' </summary>
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell5 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clRangeNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clCommonPin2 As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' The table's 900 width fills the 1100-wide landscape page less its 100 left and 100 right
    ''' margins. Its row alternates a bold italic label cell with the value cell bound beside it.
    ''' </summary>
    Friend WithEvents tblRange As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents rowRangeNumber As DevExpress.XtraReports.UI.XRTableRow

    ''' <summary>
    ''' Used by the designer: chains to the other constructor with no report name, then adds the
    ''' report to the container so the container disposes it.
    ''' </summary>
    Public Sub New(Container As System.ComponentModel.IContainer)
        Me.New()
        Container.Add(Me)
    End Sub

    ''' <summary>
    ''' InitializeComponent must run first, because InitRangeReport binds the cells it creates.
    ''' </summary>
    Public Sub New(Optional RptName As String = Nothing)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
        InitRangeReport(RptName)
    End Sub

    'XtraReport overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
            ' Each table is cleared and disposed before the data set itself is disposed.
            If Not m_DataSet Is Nothing Then
                If Not m_DataSet.Tables Is Nothing Then
                    For Each datTable As DataTable In m_DataSet.Tables
                        If Not datTable Is Nothing Then
                            datTable.Clear()
                            datTable.Dispose()
                            datTable = Nothing
                        End If
                    Next
                End If
                m_DataSet.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the XtraReport Designer
    'It can be modified using the XtraReport Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand
        Me.tblRange = New DevExpress.XtraReports.UI.XRTable
        Me.rowRangeNumber = New DevExpress.XtraReports.UI.XRTableRow
        Me.XrTableCell6 = New DevExpress.XtraReports.UI.XRTableCell
        Me.clRangeNumber = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableCell5 = New DevExpress.XtraReports.UI.XRTableCell
        Me.clEnabled = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableCell10 = New DevExpress.XtraReports.UI.XRTableCell
        Me.clVoltage = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableCell12 = New DevExpress.XtraReports.UI.XRTableCell
        Me.clResistance = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableCell14 = New DevExpress.XtraReports.UI.XRTableCell
        Me.clFrequency = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableCell11 = New DevExpress.XtraReports.UI.XRTableCell
        Me.clTolerance = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableCell15 = New DevExpress.XtraReports.UI.XRTableCell
        Me.clDelay = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableCell7 = New DevExpress.XtraReports.UI.XRTableCell
        Me.clCommonPin1 = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableCell9 = New DevExpress.XtraReports.UI.XRTableCell
        Me.clCommonPin2 = New DevExpress.XtraReports.UI.XRTableCell
        Me.TopMarginBand1 = New DevExpress.XtraReports.UI.TopMarginBand
        Me.BottomMarginBand1 = New DevExpress.XtraReports.UI.BottomMarginBand
        CType(Me.tblRange, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.tblRange})
        Me.Detail.HeightF = 19.7917!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.SnapLinePadding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'tblRange
        '
        Me.tblRange.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.tblRange.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.tblRange.KeepTogether = True
        Me.tblRange.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.tblRange.Name = "tblRange"
        Me.tblRange.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.tblRange.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.rowRangeNumber})
        Me.tblRange.SizeF = New System.Drawing.SizeF(900.0!, 19.04761!)
        Me.tblRange.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'rowRangeNumber
        '
        Me.rowRangeNumber.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell6, Me.clRangeNumber, Me.XrTableCell5, Me.clEnabled, Me.XrTableCell10, Me.clVoltage, Me.XrTableCell12, Me.clResistance, Me.XrTableCell14, Me.clFrequency, Me.XrTableCell11, Me.clTolerance, Me.XrTableCell15, Me.clDelay, Me.XrTableCell7, Me.clCommonPin1, Me.XrTableCell9, Me.clCommonPin2})
        Me.rowRangeNumber.Name = "rowRangeNumber"
        Me.rowRangeNumber.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.rowRangeNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.rowRangeNumber.Weight = 0.16666666666666666
        '
        'XrTableCell6
        '
        Me.XrTableCell6.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell6.Name = "XrTableCell6"
        Me.XrTableCell6.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell6.Text = "Range Number:"
        Me.XrTableCell6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell6.Weight = 0.11525641479043951
        '
        'clRangeNumber
        '
        Me.clRangeNumber.Name = "clRangeNumber"
        Me.clRangeNumber.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clRangeNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clRangeNumber.Weight = 0.030676640206227793
        '
        'XrTableCell5
        '
        Me.XrTableCell5.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell5.Name = "XrTableCell5"
        Me.XrTableCell5.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell5.Text = "Enabled:"
        Me.XrTableCell5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell5.Weight = 0.07175928267218033
        '
        'clEnabled
        '
        Me.clEnabled.Name = "clEnabled"
        Me.clEnabled.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clEnabled.StylePriority.UsePadding = False
        Me.clEnabled.StylePriority.UseTextAlignment = False
        Me.clEnabled.Text = "clEnabled"
        Me.clEnabled.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clEnabled.Weight = 0.03761032611119837
        '
        'XrTableCell10
        '
        Me.XrTableCell10.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell10.Name = "XrTableCell10"
        Me.XrTableCell10.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell10.StylePriority.UseFont = False
        Me.XrTableCell10.StylePriority.UsePadding = False
        Me.XrTableCell10.StylePriority.UseTextAlignment = False
        Me.XrTableCell10.Text = "Volt:"
        Me.XrTableCell10.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell10.Weight = 0.0384367054237967
        '
        'clVoltage
        '
        Me.clVoltage.Name = "clVoltage"
        Me.clVoltage.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clVoltage.StylePriority.UsePadding = False
        Me.clVoltage.StylePriority.UseTextAlignment = False
        Me.clVoltage.Text = "clVoltage"
        Me.clVoltage.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clVoltage.Weight = 0.045259945549035396
        '
        'XrTableCell12
        '
        Me.XrTableCell12.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell12.Name = "XrTableCell12"
        Me.XrTableCell12.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell12.StylePriority.UseFont = False
        Me.XrTableCell12.StylePriority.UsePadding = False
        Me.XrTableCell12.StylePriority.UseTextAlignment = False
        Me.XrTableCell12.Text = "Res:"
        Me.XrTableCell12.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell12.Weight = 0.037507123976236276
        '
        'clResistance
        '
        Me.clResistance.Name = "clResistance"
        Me.clResistance.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clResistance.StylePriority.UsePadding = False
        Me.clResistance.StylePriority.UseTextAlignment = False
        Me.clResistance.Text = "clResistance"
        Me.clResistance.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clResistance.Weight = 0.05357900261763174
        '
        'XrTableCell14
        '
        Me.XrTableCell14.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell14.Name = "XrTableCell14"
        Me.XrTableCell14.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell14.StylePriority.UseFont = False
        Me.XrTableCell14.StylePriority.UsePadding = False
        Me.XrTableCell14.StylePriority.UseTextAlignment = False
        Me.XrTableCell14.Text = "Freq:"
        Me.XrTableCell14.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell14.Weight = 0.04575856845223859
        '
        'clFrequency
        '
        Me.clFrequency.Name = "clFrequency"
        Me.clFrequency.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clFrequency.StylePriority.UsePadding = False
        Me.clFrequency.StylePriority.UseTextAlignment = False
        Me.clFrequency.Text = "cl"
        Me.clFrequency.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clFrequency.Weight = 0.048536317395516275
        '
        'XrTableCell11
        '
        Me.XrTableCell11.Name = "XrTableCell11"
        Me.XrTableCell11.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell11.StylePriority.UsePadding = False
        Me.XrTableCell11.StylePriority.UseTextAlignment = False
        Me.XrTableCell11.Text = "Tol:"
        Me.XrTableCell11.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell11.Weight = 0.04012102386479533
        '
        'clTolerance
        '
        Me.clTolerance.Name = "clTolerance"
        Me.clTolerance.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clTolerance.StylePriority.UsePadding = False
        Me.clTolerance.StylePriority.UseTextAlignment = False
        Me.clTolerance.Text = "clTolerance"
        Me.clTolerance.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clTolerance.Weight = 0.047760049711656385
        '
        'XrTableCell15
        '
        Me.XrTableCell15.Name = "XrTableCell15"
        Me.XrTableCell15.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell15.StylePriority.UsePadding = False
        Me.XrTableCell15.StylePriority.UseTextAlignment = False
        Me.XrTableCell15.Text = "Delay:"
        Me.XrTableCell15.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell15.Weight = 0.049094443957799085
        '
        'clDelay
        '
        Me.clDelay.Name = "clDelay"
        Me.clDelay.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clDelay.StylePriority.UsePadding = False
        Me.clDelay.StylePriority.UseTextAlignment = False
        Me.clDelay.Text = "clDelay"
        Me.clDelay.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clDelay.Weight = 0.048172274714986
        '
        'XrTableCell7
        '
        Me.XrTableCell7.Name = "XrTableCell7"
        Me.XrTableCell7.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell7.StylePriority.UsePadding = False
        Me.XrTableCell7.StylePriority.UseTextAlignment = False
        Me.XrTableCell7.Text = "Common Pin 1:"
        Me.XrTableCell7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell7.Weight = 0.10915426955037207
        '
        'clCommonPin1
        '
        Me.clCommonPin1.Name = "clCommonPin1"
        Me.clCommonPin1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clCommonPin1.StylePriority.UsePadding = False
        Me.clCommonPin1.StylePriority.UseTextAlignment = False
        Me.clCommonPin1.Text = "clCommonPin1"
        Me.clCommonPin1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clCommonPin1.Weight = 0.03983398754326137
        '
        'XrTableCell9
        '
        Me.XrTableCell9.Name = "XrTableCell9"
        Me.XrTableCell9.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell9.StylePriority.UsePadding = False
        Me.XrTableCell9.StylePriority.UseTextAlignment = False
        Me.XrTableCell9.Text = "Common Pin 2:"
        Me.XrTableCell9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell9.Weight = 0.11182977009189463
        '
        'clCommonPin2
        '
        Me.clCommonPin2.Name = "clCommonPin2"
        Me.clCommonPin2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clCommonPin2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clCommonPin2.Weight = 0.02965394800457227
        '
        'TopMarginBand1
        '
        Me.TopMarginBand1.HeightF = 11.45833!
        Me.TopMarginBand1.Name = "TopMarginBand1"
        '
        'BottomMarginBand1
        '
        Me.BottomMarginBand1.HeightF = 0.0!
        Me.BottomMarginBand1.Name = "BottomMarginBand1"
        '
        'ReportRangeFENRATO
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMarginBand1, Me.BottomMarginBand1})
        Me.Landscape = True
        Me.Margins = New System.Drawing.Printing.Margins(100, 100, 11, 0)
        Me.PageHeight = 850
        Me.PageWidth = 1100
        Me.Version = "15.2"
        CType(Me.tblRange, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    ''' <summary>
    ''' Creates the data set and its Ranges table and loads it through g_Range filtered on RangeId =
    ''' 0, then binds the cells. Any exception is shown through DisplayException and leaves the
    ''' report without bindings.
    ''' </summary>
    Private Sub InitRangeReport(RptName As String)
        Dim TableName As String = "Ranges"
        Try
            m_DataSet = New DataSet()
            m_DataSet.Tables.Add(TableName)

            g_Range.GetDataSet(TableName, sql & " WHERE RangeId = 0 ORDER BY RangeNumber", m_DataSet)
            ' DataSource must be set before BindData, since each binding takes Me.DataSource.
            Me.DataSource = m_DataSet
            Me.DataMember = TableName
            m_RptName = RptName
            BindData()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the ranges of one pin into the existing table. It returns True only when at least
    ''' one row came back. On an exception it shows the error and returns the default False.
    ''' </summary>
    Public Function GetDataSet(SeqId As String, CompId As String, PinId As String) As Boolean
        Dim TableName As String = "Ranges"
        Try
            ' The rows are cleared so the bound table is reused. If InitRangeReport failed,
            ' m_DataSet is Nothing and this line throws, which ends in False.
            m_DataSet.Tables(TableName).Rows.Clear()

            ' Long.Parse allows only an integer pin id: "42" gives "WHERE PinId = 42 ORDER BY
            ' RangeNumber", while "4a" throws a FormatException.
            g_Range.GetDataSet(TableName, sql & " WHERE PinId = " & Long.Parse(PinId).ToString() & " ORDER BY RangeNumber", m_DataSet)
            If m_DataSet.Tables("Ranges").Rows.Count <= 0 Then Return False
            Me.DataSource = m_DataSet
            Me.DataMember = TableName
            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Binds each value cell's Text to one column of the sql result. Renaming a column or alias in
    ''' sql without changing it here leaves that cell unbound.
    ''' </summary>
    Private Sub BindData()
        Try
            Dim xrBind As DevExpress.XtraReports.UI.XRBinding

            xrBind = New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "RangeNumber")
            Me.clRangeNumber.DataBindings.Add(xrBind)

            xrBind = New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "_Enabled")
            Me.clEnabled.DataBindings.Add(xrBind)

            xrBind = New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Voltage")
            Me.clVoltage.DataBindings.Add(xrBind)

            xrBind = New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Resistance")
            Me.clResistance.DataBindings.Add(xrBind)

            xrBind = New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Frequency")
            Me.clFrequency.DataBindings.Add(xrBind)

            xrBind = New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Tolerance")
            Me.clTolerance.DataBindings.Add(xrBind)

            xrBind = New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "Delay")
            Me.clDelay.DataBindings.Add(xrBind)

            xrBind = New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "CommonPin1")
            Me.clCommonPin1.DataBindings.Add(xrBind)

            xrBind = New DevExpress.XtraReports.UI.XRBinding("Text", Me.DataSource, "CommonPin2")
            Me.clCommonPin2.DataBindings.Add(xrBind)

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
End Class
