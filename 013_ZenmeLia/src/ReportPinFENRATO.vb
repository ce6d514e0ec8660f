Imports DevExpress.XtraReports.UI


''' <summary>
''' Prints one detail row per pin from the Pins table, with name, number, channel, a Yes/No scan
''' flag and pulse, and nests a ReportRangeFENRATO sub-report under each row. The constructor loads an
''' empty-filtered Pins table and binds the cells to it. GetDataSet must then be called to reload
''' that same table, either for one pin or for all pins of a component. While printing, each row
''' passes the stored sequence id, the component id and its own PinId to the sub-report.
''' </summary>
Public Class ReportPinFENRATO
  Inherits XtraReport

#Region " Class Data "

  'SQL statement
  Private Const sql As String = _
          "SELECT PinId, PinNumber, Name, iif(ScanPin, 'Yes', 'No') as [Scan_Pin],  Pulse, Channel " & _
          "FROM Pins"
  ''' <summary>
  ''' Name of the DataTable that InitPinReport, GetDataSet and the bindings all share.
  ''' </summary>
  Private Const PinTable As String = "Pins"

  'top level report
  Private m_TopLevel As Boolean
  Private m_RptName As String
  Private m_DataSet As DataSet

  ''' <summary>
  ''' Set by GetDataSet and read for every row by the sub-report's BeforePrint, so GetDataSet must
  ''' run before printing.
  ''' </summary>
  Private m_SeqId As String
  Private m_CompId As String

#End Region

  Friend WithEvents TopMarginBand1 As DevExpress.XtraReports.UI.TopMarginBand
  Friend WithEvents BottomMarginBand1 As DevExpress.XtraReports.UI.BottomMarginBand
  Friend WithEvents clPinNumber As DevExpress.XtraReports.UI.XRTableCell
  Friend WithEvents XrTableCell5 As DevExpress.XtraReports.UI.XRTableCell
  Friend WithEvents clChannel As DevExpress.XtraReports.UI.XRTableCell
  Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
  Friend WithEvents clScanPin As DevExpress.XtraReports.UI.XRTableCell
  Friend WithEvents XrTableCell10 As DevExpress.XtraReports.UI.XRTableCell
  Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
  Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
  Friend WithEvents clPinName As DevExpress.XtraReports.UI.XRTableCell
  Friend WithEvents tblPin As DevExpress.XtraReports.UI.XRTable
  Friend WithEvents Subreport1 As DevExpress.XtraReports.UI.XRSubreport
  Friend WithEvents rowName As DevExpress.XtraReports.UI.XRTableRow
  Friend WithEvents clPulse As DevExpress.XtraReports.UI.XRTableCell
  Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell

  'Required by the Component Designer
  Private components As System.ComponentModel.IContainer

#Region " Construction "

  Public Sub New(ByVal Container As System.ComponentModel.IContainer)
    MyClass.New()
    Container.Add(Me)
  End Sub

  ''' <summary>
  ''' With no arguments the report is nested: GetDataSet then filters by component rather than by a
  ''' single pin.
  ''' </summary>
  Public Sub New(Optional ByVal TopLevel As Boolean = False, Optional ByVal RptName As String = Nothing)
    InitializeComponent()

    Me.InitPinReport(TopLevel, RptName)
  End Sub

  Protected Overrides Sub Dispose(ByVal disposing As Boolean)

    If disposing Then
      ' Each table is cleared and disposed before the DataSet, so the pin rows are released along
      ' with the report.
      If components IsNot Nothing Then components.Dispose()
      If m_DataSet IsNot Nothing Then
        If m_DataSet.Tables IsNot Nothing Then
          For Each dt As DataTable In m_DataSet.Tables
            If dt IsNot Nothing Then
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

#End Region

  'NOTE: The following procedure is required by the DevExpress Component Designer
  'It can be modified using the DevExpress Component Designer.
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
    Me.Subreport1 = New DevExpress.XtraReports.UI.XRSubreport()
    Me.tblPin = New DevExpress.XtraReports.UI.XRTable()
    Me.rowName = New DevExpress.XtraReports.UI.XRTableRow()
    Me.XrTableCell6 = New DevExpress.XtraReports.UI.XRTableCell()
    Me.clPinName = New DevExpress.XtraReports.UI.XRTableCell()
    Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
    Me.clPinNumber = New DevExpress.XtraReports.UI.XRTableCell()
    Me.XrTableCell5 = New DevExpress.XtraReports.UI.XRTableCell()
    Me.clChannel = New DevExpress.XtraReports.UI.XRTableCell()
    Me.XrTableCell8 = New DevExpress.XtraReports.UI.XRTableCell()
    Me.clScanPin = New DevExpress.XtraReports.UI.XRTableCell()
    Me.XrTableCell10 = New DevExpress.XtraReports.UI.XRTableCell()
    Me.clPulse = New DevExpress.XtraReports.UI.XRTableCell()
    Me.TopMarginBand1 = New DevExpress.XtraReports.UI.TopMarginBand()
    Me.BottomMarginBand1 = New DevExpress.XtraReports.UI.BottomMarginBand()
    CType(Me.tblPin, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
    '
    'Detail
    '
    Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.Subreport1, Me.tblPin})
    Me.Detail.HeightF = 41.80972!
    Me.Detail.Name = "Detail"
    Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
    Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
    '
    'Subreport1
    '
    Me.Subreport1.CanShrink = True
    Me.Subreport1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 17.00001!)
    Me.Subreport1.Name = "Subreport1"
    Me.Subreport1.SizeF = New System.Drawing.SizeF(100.0!, 23.0!)
    '
    'tblPin
    '
    Me.tblPin.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(250, Byte), Integer))
    Me.tblPin.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or (DevExpress.XtraPrinting.BorderSide.Top Or (DevExpress.XtraPrinting.BorderSide.Right Or DevExpress.XtraPrinting.BorderSide.Bottom))), DevExpress.XtraPrinting.BorderSide)
    Me.tblPin.KeepTogether = True
    Me.tblPin.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
    Me.tblPin.Name = "tblPin"
    Me.tblPin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
    Me.tblPin.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.rowName})
    Me.tblPin.SizeF = New System.Drawing.SizeF(900.0!, 17.0!)
    Me.tblPin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
    '
    'rowName
    '
    Me.rowName.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell6, Me.clPinName, Me.XrTableCell3, Me.clPinNumber, Me.XrTableCell5, Me.clChannel, Me.XrTableCell8, Me.clScanPin, Me.XrTableCell10, Me.clPulse})
    Me.rowName.Name = "rowName"
    Me.rowName.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
    Me.rowName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
    Me.rowName.Weight = 0.16666666666666666R
    '
    'XrTableCell6
    '
    Me.XrTableCell6.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
    Me.XrTableCell6.Name = "XrTableCell6"
    Me.XrTableCell6.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
    Me.XrTableCell6.Text = "Pin Name:"
    Me.XrTableCell6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
    Me.XrTableCell6.Weight = 0.086470832498664521R
    '
    'clPinName
    '
    Me.clPinName.Name = "clPinName"
    Me.clPinName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
    Me.clPinName.Text = "clPinName"
    Me.clPinName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
    Me.clPinName.Weight = 0.19129988450270433R
    '
    'XrTableCell3
    '
    Me.XrTableCell3.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
    Me.XrTableCell3.Name = "XrTableCell3"
    Me.XrTableCell3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
    Me.XrTableCell3.Text = "Pin Number:"
    Me.XrTableCell3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
    Me.XrTableCell3.Weight = 0.10695152217506337R
    '
    'clPinNumber
    '
    Me.clPinNumber.Name = "clPinNumber"
    Me.clPinNumber.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
    Me.clPinNumber.StylePriority.UsePadding = False
    Me.clPinNumber.StylePriority.UseTextAlignment = False
    Me.clPinNumber.Text = "clPinNumber"
    Me.clPinNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
    Me.clPinNumber.Weight = 0.0912036810980903R
    '
    'XrTableCell5
    '
    Me.XrTableCell5.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.XrTableCell5.Name = "XrTableCell5"
    Me.XrTableCell5.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
    Me.XrTableCell5.StylePriority.UseFont = False
    Me.XrTableCell5.StylePriority.UsePadding = False
    Me.XrTableCell5.StylePriority.UseTextAlignment = False
    Me.XrTableCell5.Text = "Channel:"
    Me.XrTableCell5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
    Me.XrTableCell5.Weight = 0.072446560329861049R
    '
    'clChannel
    '
    Me.clChannel.Name = "clChannel"
    Me.clChannel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
    Me.clChannel.StylePriority.UsePadding = False
    Me.clChannel.StylePriority.UseTextAlignment = False
    Me.clChannel.Text = "clChannel"
    Me.clChannel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
    Me.clChannel.Weight = 0.042361212836371648R
    '
    'XrTableCell8
    '
    Me.XrTableCell8.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.XrTableCell8.Name = "XrTableCell8"
    Me.XrTableCell8.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
    Me.XrTableCell8.StylePriority.UseFont = False
    Me.XrTableCell8.StylePriority.UsePadding = False
    Me.XrTableCell8.StylePriority.UseTextAlignment = False
    Me.XrTableCell8.Text = "Scan Pin:"
    Me.XrTableCell8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
    Me.XrTableCell8.Weight = 0.094480455186631895R
    '
    'clScanPin
    '
    Me.clScanPin.Name = "clScanPin"
    Me.clScanPin.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
    Me.clScanPin.StylePriority.UsePadding = False
    Me.clScanPin.StylePriority.UseTextAlignment = False
    Me.clScanPin.Text = "clScanPin"
    Me.clScanPin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
    Me.clScanPin.Weight = 0.057855968475341797R
    '
    'XrTableCell10
    '
    Me.XrTableCell10.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.XrTableCell10.Name = "XrTableCell10"
    Me.XrTableCell10.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
    Me.XrTableCell10.StylePriority.UseFont = False
    Me.XrTableCell10.StylePriority.UsePadding = False
    Me.XrTableCell10.StylePriority.UseTextAlignment = False
    Me.XrTableCell10.Text = "Pulse:"
    Me.XrTableCell10.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
    Me.XrTableCell10.Weight = 0.070355831782023129R
    '
    'clPulse
    '
    Me.clPulse.Name = "clPulse"
    Me.clPulse.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
    Me.clPulse.Text = "clPulse"
    Me.clPulse.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
    Me.clPulse.Weight = 0.1865740511152479R
    '
    'TopMarginBand1
    '
    Me.TopMarginBand1.HeightF = 12.5!
    Me.TopMarginBand1.Name = "TopMarginBand1"
    '
    'BottomMarginBand1
    '
    Me.BottomMarginBand1.HeightF = 0.1430511!
    Me.BottomMarginBand1.Name = "BottomMarginBand1"
    '
    'ReportPinFENRATO
    '
    Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMarginBand1, Me.BottomMarginBand1})
    Me.Landscape = True
    Me.Margins = New System.Drawing.Printing.Margins(100, 100, 12, 0)
    Me.PageHeight = 850
    Me.PageWidth = 1100
    Me.Version = "15.2"
    CType(Me.tblPin, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

  End Sub

#Region " Initializtion "

  Private Sub InitPinReport(ByVal TopLevel As Boolean, ByVal Rptname As String)
    Try
      Me.m_DataSet = New DataSet
      Me.m_DataSet.Tables.Add(PinTable)
      ' The PinId = 0 filter loads the Pins table with its columns before BindData binds to them.
      ' The printed rows come later from GetDataSet.
      g_Pin.GetDataSet(PinTable, sql & " WHERE PinId = 0 ORDER BY PinNumber", Me.m_DataSet)

      Me.DataSource = Me.m_DataSet
      Me.DataMember = PinTable

      Me.m_TopLevel = TopLevel
      Me.m_RptName = Rptname

      ' Must follow the DataSource assignment, because BindData builds its bindings from
      ' Me.DataSource.
      BindData()

    Catch ex As Exception
      DisplayException(ex)
    End Try
  End Sub

#End Region

#Region " Public "

  Public Function GetDataSet(ByVal SeqId As String, ByVal CompNetId As Integer) As Boolean
    Dim sqlSplit As String

    Try
      Me.m_SeqId = SeqId
      Me.m_CompId = CompNetId.ToString

      'remove the old data
      Me.m_DataSet.Tables(PinTable).Rows.Clear()

      ' A top-level report shows the single pin given by g_Pin.GetId. A nested one shows every pin
      ' whose CompNetId matches, ordered by PinNumber.
      If Me.m_TopLevel Then
        sqlSplit = sql & " WHERE PinId = " & g_Pin.GetId & " ORDER BY PinNumber"
      Else
        sqlSplit = sql & " WHERE CompNetId = " & ConvertToString(CompNetId) & " ORDER BY PinNumber"

      End If

      'remove the old data
      Me.m_DataSet.Tables(PinTable).Rows.Clear()
      g_Pin.GetDataSet(PinTable, sqlSplit, Me.m_DataSet)

      ' An empty result returns False and leaves the DataSource unchanged. An exception also ends
      ' with False, because the function then returns Boolean's default.
      If Me.m_DataSet.Tables(PinTable).Rows.Count <= 0 Then Return False

      Me.DataSource = Me.m_DataSet
      Me.DataMember = PinTable

      Return True

    Catch ex As Exception
      DisplayException(ex)
    End Try

  End Function

#End Region

#Region " Events "

  Private Sub Subreport1_BeforePrint1(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles Subreport1.BeforePrint
    Try
      'bind the next report 
      Dim Pin As ReportRangeFENRATO = CType(Subreport1.ReportSource, ReportRangeFENRATO)

      If Pin IsNot Nothing Then
        ' The sub-report is hidden for this row when its own GetDataSet finds nothing. If
        ' ReportSource is Nothing the sub-report keeps its current visibility. If ReportSource
        ' holds another report type, the cast throws and the exception is shown.
        Subreport1.Visible = Pin.GetDataSet(Me.m_SeqId, Me.m_CompId, ConvertToString(Me.GetCurrentColumnValue("PinId")))
      End If

    Catch ex As Exception
      DisplayException(ex)
    End Try

  End Sub

  ''' <summary>
  ''' The locals share the cell names, so Me. selects the table cells. Bindings are added on each
  ''' call, and only the constructor calls this.
  ''' </summary>
  Private Sub BindData()
    Try
      'get the band height for adjusting the detail band
      Dim DetailHeight As Integer = Me.Detail.Height

      'bind the report elements
      Dim clPinName As XRBinding = New XRBinding("Text", Me.DataSource, _
                                                    PinTable & ".Name")
      Dim clChannel As XRBinding = New XRBinding("Text", Me.DataSource, _
                                                    PinTable & ".Channel")
      ' Scan_Pin holds the text from the query's iif, so a true ScanPin prints as "Yes".
      Dim clScanPin As XRBinding = New XRBinding("Text", Me.DataSource, _
                                                    PinTable & ".Scan_Pin")
      Dim clPulse As XRBinding = New XRBinding("Text", Me.DataSource, _
                                                    PinTable & ".Pulse")
      Dim clPinNumber As XRBinding = New XRBinding("Text", Me.DataSource, _
                                                    PinTable & ".PinNumber")


      Me.clPinName.DataBindings.Add(clPinName)
      Me.clChannel.DataBindings.Add(clChannel)
      Me.clScanPin.DataBindings.Add(clScanPin)
      Me.clPulse.DataBindings.Add(clPulse)
      Me.clPinNumber.DataBindings.Add(clPinNumber)

    Catch ex As Exception
      DisplayException(ex)
    End Try

  End Sub

#End Region

End Class
