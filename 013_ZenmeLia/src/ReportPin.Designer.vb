Partial Class ReportPin
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If

            ' Clean up the DataSet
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
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Designer
    'It can be modified using the Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.Subreport1 = New DevExpress.XtraReports.UI.XRSubreport()
        Me.tblFull = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow6 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell10 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clCompNetId = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell12 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clShorts = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell13 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clRelayNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow8 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell16 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clTestProbeX = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell18 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clTestProbeY = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell30 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clTestProbeZ = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow9 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell26 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clCommonProbeX = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell34 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clCommonProbeY = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell36 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clCommonProbeZ = New DevExpress.XtraReports.UI.XRTableCell()
        Me.tblPin = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow3 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.rowName = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell6 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clPinName = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell5 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clPinId = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clPinNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell4 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clOrderNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.rowAutoRange = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell7 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clAutoRange = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell9 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clChannel = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell11 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clCorrectionSteps = New DevExpress.XtraReports.UI.XRTableCell()
        Me.rowScanPin = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell25 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clScanPin = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell27 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clUniquePin = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell29 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clPulse = New DevExpress.XtraReports.UI.XRTableCell()
        Me.rowPulseType = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell19 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clPulseType = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell21 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clDutyCycle = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell23 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clPulseLevel = New DevExpress.XtraReports.UI.XRTableCell()
        Me.rowNetName = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell37 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clNetName = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell8 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clZ1Signal = New DevExpress.XtraReports.UI.XRTableCell()
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.TopMarginBand1 = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMarginBand1 = New DevExpress.XtraReports.UI.BottomMarginBand()
        CType(Me.tblFull, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tblPin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.Subreport1, Me.tblFull, Me.tblPin})
        Me.Detail.HeightF = 166.482!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'Subreport1
        '
        Me.Subreport1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 143.482!)
        Me.Subreport1.Name = "Subreport1"
        Me.Subreport1.SizeF = New System.Drawing.SizeF(100.0!, 23.0!)
        '
        'tblFull
        '
        Me.tblFull.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.tblFull.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.tblFull.KeepTogether = True
        Me.tblFull.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 102.0!)
        Me.tblFull.Name = "tblFull"
        Me.tblFull.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.tblFull.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow6, Me.XrTableRow8, Me.XrTableRow9})
        Me.tblFull.SizeF = New System.Drawing.SizeF(650.0!, 41.48201!)
        Me.tblFull.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrTableRow6
        '
        Me.XrTableRow6.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell10, Me.clCompNetId, Me.XrTableCell12, Me.clShorts, Me.XrTableCell13, Me.clRelayNumber})
        Me.XrTableRow6.Name = "XrTableRow6"
        Me.XrTableRow6.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.XrTableRow6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow6.Weight = 0.2
        '
        'XrTableCell10
        '
        Me.XrTableCell10.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell10.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell10.Name = "XrTableCell10"
        Me.XrTableCell10.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell10.Text = "Component/Net ID:"
        Me.XrTableCell10.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell10.Weight = 0.18461538461538463R
        '
        'clCompNetId
        '
        Me.clCompNetId.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.clCompNetId.Name = "clCompNetId"
        Me.clCompNetId.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clCompNetId.Text = "clCompNetId"
        Me.clCompNetId.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clCompNetId.Weight = 0.18769230769230769R
        '
        'XrTableCell12
        '
        Me.XrTableCell12.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell12.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell12.Name = "XrTableCell12"
        Me.XrTableCell12.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell12.Text = "Shorts:"
        Me.XrTableCell12.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell12.Weight = 0.07692307692307693R
        '
        'clShorts
        '
        Me.clShorts.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.clShorts.Name = "clShorts"
        Me.clShorts.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clShorts.Text = "clShorts"
        Me.clShorts.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clShorts.Weight = 0.21384615384615385R
        '
        'XrTableCell13
        '
        Me.XrTableCell13.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell13.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell13.Name = "XrTableCell13"
        Me.XrTableCell13.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell13.Text = "Relay Number:"
        Me.XrTableCell13.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell13.Weight = 0.14461538461538462R
        '
        'clRelayNumber
        '
        Me.clRelayNumber.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right) Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.clRelayNumber.Name = "clRelayNumber"
        Me.clRelayNumber.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clRelayNumber.Text = "clRelayNumber"
        Me.clRelayNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clRelayNumber.Weight = 0.19230773925781247R
        '
        'XrTableRow8
        '
        Me.XrTableRow8.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell16, Me.clTestProbeX, Me.XrTableCell18, Me.clTestProbeY, Me.XrTableCell30, Me.clTestProbeZ})
        Me.XrTableRow8.Name = "XrTableRow8"
        Me.XrTableRow8.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.XrTableRow8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow8.Weight = 0.2
        '
        'XrTableCell16
        '
        Me.XrTableCell16.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell16.Name = "XrTableCell16"
        Me.XrTableCell16.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell16.Text = "Z1 X:"
        Me.XrTableCell16.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell16.Weight = 0.14769231115939582R
        '
        'clTestProbeX
        '
        Me.clTestProbeX.Name = "clTestProbeX"
        Me.clTestProbeX.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clTestProbeX.Text = "clTestProbeX"
        Me.clTestProbeX.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clTestProbeX.Weight = 0.3907692525829767R
        '
        'XrTableCell18
        '
        Me.XrTableCell18.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell18.Name = "XrTableCell18"
        Me.XrTableCell18.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell18.Text = "Z1 Y:"
        Me.XrTableCell18.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell18.Weight = 0.13538461552907732R
        '
        'clTestProbeY
        '
        Me.clTestProbeY.Name = "clTestProbeY"
        Me.clTestProbeY.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clTestProbeY.Text = "clTestProbeY"
        Me.clTestProbeY.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clTestProbeY.Weight = 0.5938463053144714R
        '
        'XrTableCell30
        '
        Me.XrTableCell30.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell30.Name = "XrTableCell30"
        Me.XrTableCell30.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell30.Text = "Z1 Z:"
        Me.XrTableCell30.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell30.Weight = 0.15307673625155138R
        '
        'clTestProbeZ
        '
        Me.clTestProbeZ.Name = "clTestProbeZ"
        Me.clTestProbeZ.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clTestProbeZ.Text = "clTestProbeZ"
        Me.clTestProbeZ.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clTestProbeZ.Weight = 0.579230873062768R
        '
        'XrTableRow9
        '
        Me.XrTableRow9.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell26, Me.clCommonProbeX, Me.XrTableCell34, Me.clCommonProbeY, Me.XrTableCell36, Me.clCommonProbeZ})
        Me.XrTableRow9.Name = "XrTableRow9"
        Me.XrTableRow9.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.XrTableRow9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow9.Weight = 0.2
        '
        'XrTableCell26
        '
        Me.XrTableCell26.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell26.Name = "XrTableCell26"
        Me.XrTableCell26.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell26.Text = "Z2 X:"
        Me.XrTableCell26.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell26.Weight = 0.14769231690175594R
        '
        'clCommonProbeX
        '
        Me.clCommonProbeX.Name = "clCommonProbeX"
        Me.clCommonProbeX.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clCommonProbeX.Text = "clCommonProbeX"
        Me.clCommonProbeX.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clCommonProbeX.Weight = 0.3907692468406164R
        '
        'XrTableCell34
        '
        Me.XrTableCell34.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell34.Name = "XrTableCell34"
        Me.XrTableCell34.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell34.Text = "Z2 Y:"
        Me.XrTableCell34.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell34.Weight = 0.13538466045673297R
        '
        'clCommonProbeY
        '
        Me.clCommonProbeY.Name = "clCommonProbeY"
        Me.clCommonProbeY.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clCommonProbeY.Text = "clCommonProbeY"
        Me.clCommonProbeY.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clCommonProbeY.Weight = 0.593846307336938R
        '
        'XrTableCell36
        '
        Me.XrTableCell36.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell36.Name = "XrTableCell36"
        Me.XrTableCell36.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell36.Text = "Z2 Z:"
        Me.XrTableCell36.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell36.Weight = 0.15307664032883989R
        '
        'clCommonProbeZ
        '
        Me.clCommonProbeZ.Name = "clCommonProbeZ"
        Me.clCommonProbeZ.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clCommonProbeZ.Text = "clCommonProbeZ"
        Me.clCommonProbeZ.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clCommonProbeZ.Weight = 0.5792309220353571R
        '
        'tblPin
        '
        Me.tblPin.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.tblPin.Borders = DevExpress.XtraPrinting.BorderSide.All
        Me.tblPin.KeepTogether = True
        Me.tblPin.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.tblPin.Name = "tblPin"
        Me.tblPin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.tblPin.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow3, Me.rowName, Me.rowAutoRange, Me.rowScanPin, Me.rowPulseType, Me.rowNetName})
        Me.tblPin.SizeF = New System.Drawing.SizeF(650.0!, 102.0!)
        Me.tblPin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrTableRow3
        '
        Me.XrTableRow3.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell1})
        Me.XrTableRow3.Name = "XrTableRow3"
        Me.XrTableRow3.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow3.Weight = 0.16666666666666666R
        '
        'XrTableCell1
        '
        Me.XrTableCell1.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell1.Name = "XrTableCell1"
        Me.XrTableCell1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell1.Text = "Pin Information"
        Me.XrTableCell1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrTableCell1.Weight = 1.0R
        '
        'rowName
        '
        Me.rowName.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell6, Me.clPinName, Me.XrTableCell5, Me.clPinId, Me.XrTableCell3, Me.clPinNumber, Me.XrTableCell4, Me.clOrderNumber})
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
        Me.XrTableCell6.Text = "Name:"
        Me.XrTableCell6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell6.Weight = 0.07384615384615385R
        '
        'clPinName
        '
        Me.clPinName.Name = "clPinName"
        Me.clPinName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clPinName.Text = "clPinName"
        Me.clPinName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clPinName.Weight = 0.23076923076923078R
        '
        'XrTableCell5
        '
        Me.XrTableCell5.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell5.Name = "XrTableCell5"
        Me.XrTableCell5.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell5.Text = "ID:"
        Me.XrTableCell5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell5.Weight = 0.046153846153846156R
        '
        'clPinId
        '
        Me.clPinId.Name = "clPinId"
        Me.clPinId.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clPinId.Text = "clPinId"
        Me.clPinId.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clPinId.Weight = 0.12615384615384614R
        '
        'XrTableCell3
        '
        Me.XrTableCell3.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell3.Name = "XrTableCell3"
        Me.XrTableCell3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell3.Text = "Pin Number:"
        Me.XrTableCell3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell3.Weight = 0.12307692307692308R
        '
        'clPinNumber
        '
        Me.clPinNumber.Name = "clPinNumber"
        Me.clPinNumber.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clPinNumber.Text = "clPinNumber"
        Me.clPinNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clPinNumber.Weight = 0.12615384615384614R
        '
        'XrTableCell4
        '
        Me.XrTableCell4.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell4.Name = "XrTableCell4"
        Me.XrTableCell4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell4.Text = "Order Number:"
        Me.XrTableCell4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell4.Weight = 0.14461538461538462R
        '
        'clOrderNumber
        '
        Me.clOrderNumber.Name = "clOrderNumber"
        Me.clOrderNumber.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clOrderNumber.Text = "clOrderNumber"
        Me.clOrderNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clOrderNumber.Weight = 0.12923076923076923R
        '
        'rowAutoRange
        '
        Me.rowAutoRange.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell7, Me.clAutoRange, Me.XrTableCell9, Me.clChannel, Me.XrTableCell11, Me.clCorrectionSteps})
        Me.rowAutoRange.Name = "rowAutoRange"
        Me.rowAutoRange.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.rowAutoRange.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.rowAutoRange.Weight = 0.16666666666666666R
        '
        'XrTableCell7
        '
        Me.XrTableCell7.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell7.Name = "XrTableCell7"
        Me.XrTableCell7.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell7.Text = "Auto Range:"
        Me.XrTableCell7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell7.Weight = 0.12615384615384614R
        '
        'clAutoRange
        '
        Me.clAutoRange.Multiline = True
        Me.clAutoRange.Name = "clAutoRange"
        Me.clAutoRange.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clAutoRange.Text = "clAutoRange"
        Me.clAutoRange.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clAutoRange.Weight = 0.20615384615384616R
        '
        'XrTableCell9
        '
        Me.XrTableCell9.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell9.Name = "XrTableCell9"
        Me.XrTableCell9.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell9.Text = "Channel:"
        Me.XrTableCell9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell9.Weight = 0.09538461538461539R
        '
        'clChannel
        '
        Me.clChannel.Name = "clChannel"
        Me.clChannel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clChannel.Text = "clChannel"
        Me.clChannel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clChannel.Weight = 0.20615384615384616R
        '
        'XrTableCell11
        '
        Me.XrTableCell11.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell11.Name = "XrTableCell11"
        Me.XrTableCell11.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell11.Text = "CorrectionSteps:"
        Me.XrTableCell11.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell11.Weight = 0.15692307692307692R
        '
        'clCorrectionSteps
        '
        Me.clCorrectionSteps.Name = "clCorrectionSteps"
        Me.clCorrectionSteps.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clCorrectionSteps.Text = "clCorrectionSteps"
        Me.clCorrectionSteps.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clCorrectionSteps.Weight = 0.20923076923076922R
        '
        'rowScanPin
        '
        Me.rowScanPin.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell25, Me.clScanPin, Me.XrTableCell27, Me.clUniquePin, Me.XrTableCell29, Me.clPulse})
        Me.rowScanPin.Name = "rowScanPin"
        Me.rowScanPin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.rowScanPin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.rowScanPin.Weight = 0.16666666666666666R
        '
        'XrTableCell25
        '
        Me.XrTableCell25.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell25.Multiline = True
        Me.XrTableCell25.Name = "XrTableCell25"
        Me.XrTableCell25.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell25.Text = "Scan Pin:"
        Me.XrTableCell25.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell25.Weight = 0.09846153846153846R
        '
        'clScanPin
        '
        Me.clScanPin.Name = "clScanPin"
        Me.clScanPin.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clScanPin.Text = "clScanPin"
        Me.clScanPin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clScanPin.Weight = 0.23846153846153847R
        '
        'XrTableCell27
        '
        Me.XrTableCell27.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell27.Name = "XrTableCell27"
        Me.XrTableCell27.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell27.Text = "Unique Pin:"
        Me.XrTableCell27.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell27.Weight = 0.11692307692307692R
        '
        'clUniquePin
        '
        Me.clUniquePin.Name = "clUniquePin"
        Me.clUniquePin.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clUniquePin.Text = "clUniquePin"
        Me.clUniquePin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clUniquePin.Weight = 0.23846153846153847R
        '
        'XrTableCell29
        '
        Me.XrTableCell29.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell29.Name = "XrTableCell29"
        Me.XrTableCell29.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell29.Text = "Pulse:"
        Me.XrTableCell29.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell29.Weight = 0.06769230769230769R
        '
        'clPulse
        '
        Me.clPulse.Name = "clPulse"
        Me.clPulse.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clPulse.Text = "clPulse"
        Me.clPulse.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clPulse.Weight = 0.24R
        '
        'rowPulseType
        '
        Me.rowPulseType.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell19, Me.clPulseType, Me.XrTableCell21, Me.clDutyCycle, Me.XrTableCell23, Me.clPulseLevel})
        Me.rowPulseType.Name = "rowPulseType"
        Me.rowPulseType.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.rowPulseType.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.rowPulseType.Weight = 0.16666666666666666R
        '
        'XrTableCell19
        '
        Me.XrTableCell19.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell19.Name = "XrTableCell19"
        Me.XrTableCell19.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell19.Text = "Pulse Type:"
        Me.XrTableCell19.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell19.Weight = 0.12R
        '
        'clPulseType
        '
        Me.clPulseType.Name = "clPulseType"
        Me.clPulseType.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clPulseType.Text = "clPulseType"
        Me.clPulseType.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clPulseType.Weight = 0.21384615384615385R
        '
        'XrTableCell21
        '
        Me.XrTableCell21.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell21.Name = "XrTableCell21"
        Me.XrTableCell21.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell21.Text = "Duty Cycle:"
        Me.XrTableCell21.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell21.Weight = 0.11692307692307692R
        '
        'clDutyCycle
        '
        Me.clDutyCycle.Name = "clDutyCycle"
        Me.clDutyCycle.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clDutyCycle.Text = "clDutyCycle"
        Me.clDutyCycle.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clDutyCycle.Weight = 0.21384615384615385R
        '
        'XrTableCell23
        '
        Me.XrTableCell23.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell23.Name = "XrTableCell23"
        Me.XrTableCell23.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell23.Text = "Pulse Level:"
        Me.XrTableCell23.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell23.Weight = 0.12R
        '
        'clPulseLevel
        '
        Me.clPulseLevel.Name = "clPulseLevel"
        Me.clPulseLevel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clPulseLevel.Text = "clPulseLevel"
        Me.clPulseLevel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clPulseLevel.Weight = 0.2153846153846154R
        '
        'rowNetName
        '
        Me.rowNetName.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell37, Me.clNetName, Me.XrTableCell8, Me.clZ1Signal})
        Me.rowNetName.Name = "rowNetName"
        Me.rowNetName.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.rowNetName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.rowNetName.Weight = 0.16666666666666666R
        '
        'XrTableCell37
        '
        Me.XrTableCell37.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell37.Multiline = True
        Me.XrTableCell37.Name = "XrTableCell37"
        Me.XrTableCell37.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell37.Text = "Net Name:"
        Me.XrTableCell37.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell37.Weight = 0.1076923076923077R
        '
        'clNetName
        '
        Me.clNetName.Name = "clNetName"
        Me.clNetName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clNetName.Text = "clNetName"
        Me.clNetName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clNetName.Weight = 0.6615384615384615R
        '
        'XrTableCell8
        '
        Me.XrTableCell8.Name = "XrTableCell8"
        Me.XrTableCell8.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell8.Text = "Z1 Signal:"
        Me.XrTableCell8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell8.Weight = 0.1276923076923077R
        '
        'clZ1Signal
        '
        Me.clZ1Signal.Name = "clZ1Signal"
        Me.clZ1Signal.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clZ1Signal.Text = "clZ1Signal"
        Me.clZ1Signal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clZ1Signal.Weight = 0.10307692307692308R
        '
        'PageFooter
        '
        Me.PageFooter.HeightF = 0.0!
        Me.PageFooter.Name = "PageFooter"
        Me.PageFooter.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.PageFooter.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'TopMarginBand1
        '
        Me.TopMarginBand1.Name = "TopMarginBand1"
        '
        'BottomMarginBand1
        '
        Me.BottomMarginBand1.HeightF = 0.0!
        Me.BottomMarginBand1.Name = "BottomMarginBand1"
        '
        'ReportPin
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.PageFooter, Me.TopMarginBand1, Me.BottomMarginBand1})
        Me.Margins = New System.Drawing.Printing.Margins(100, 100, 100, 0)
        Me.Version = "12.1"
        CType(Me.tblFull, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tblPin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Private WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell5 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clOrderNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell7 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell9 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell11 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell25 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell27 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell29 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell19 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell21 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell23 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell37 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clPinName As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clAutoRange As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clChannel As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clCorrectionSteps As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clScanPin As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clUniquePin As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clPulse As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clPulseType As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clDutyCycle As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clPulseLevel As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clZ1Signal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clPinId As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow3 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents tblPin As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents tblFull As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow6 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell10 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell12 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell13 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow9 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell26 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell34 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell36 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell18 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell30 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clCompNetId As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clShorts As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clRelayNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clTestProbeY As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clTestProbeZ As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clCommonProbeX As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clCommonProbeY As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clCommonProbeZ As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Subreport1 As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents rowName As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents rowAutoRange As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents rowScanPin As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents rowPulseType As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents rowNetName As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents clPinNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
End Class
