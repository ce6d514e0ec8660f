Partial Class ReportTSheetRange
    Inherits DevExpress.XtraReports.UI.XtraReport

    'NOTE: The following procedure is required by the DevExpress Report Designer
    'It can be modified using the DevExpress Report Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.tblSignature = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow13 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.clCapacitanceLbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clCapacitance = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clRefCapacitanceLbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clRefCapacitance = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow5 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.clSAResistanceLbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clSigResistance = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clSARefResistanceLbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clRefResistance = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow14 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.clPowerLbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clPower = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clRefPowerLbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clRefPower = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow6 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.clFBLbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clFwdBrkDwn = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clRFBLbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clRefFwdBrkDwn = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow15 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.clRBLbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clRevBrkDwn = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clRRBLbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clRefRevBrkDwn = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow20 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.clReadingLbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clReading = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clRefReadingLbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clRefReading = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow7 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.clAreaLbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clArea = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clDeviationLbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clDeviation = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow16 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clStimulus = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clRefSerNumLbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clRefSerialNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow8 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell5 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clStatus = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clRefSDTLbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clRefScanDatetime = New DevExpress.XtraReports.UI.XRTableCell()
        Me.xrPicture = New DevExpress.XtraReports.UI.XRPictureBox()
        Me.tblRange = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow3 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell6 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clRangeNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell13 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clRangeId = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.clVoltageLbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clVoltage = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clResistanceLbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clResistance = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clFrequencyLbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clFrequency = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clToleranceLbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clTolerance = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow4 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.clComPin1Lbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clComPin1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clComPin2Lbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clComPin2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clProbCom1Lbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clProbComPin1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clProbCom2Lbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clProbComPin2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow19 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.clTesterLbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clTester = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clDelayLbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clDelay = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clPosTolLbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clPosTol = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clNegTolLbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clNegTol = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow9 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.clText0Lbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clText0 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clSetting0Lbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clSetting0 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clBoolean0Lbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clBoolean0 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow10 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.clText1Lbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clText1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clSetting1Lbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clSetting1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clBoolean1Lbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clBoolean1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow12 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.clText2Lbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clText2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clSetting2Lbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clSetting2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clBoolean2Lbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clBoolean2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow11 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.clText3Lbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clText3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clSetting3Lbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clSetting3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clBoolean3Lbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clBoolean3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow17 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.clText4Lbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clText4 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clSetting4Lbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clSetting4 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clBoolean4Lbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clBoolean4 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow18 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.clSetting5Lbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clSetting5 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clText5Lbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clText5 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clBoolean5Lbl = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clBoolean5 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.TopMarginBand1 = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMarginBand1 = New DevExpress.XtraReports.UI.BottomMarginBand()
        CType(Me.tblSignature, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tblRange, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.tblSignature, Me.xrPicture, Me.tblRange})
        Me.Detail.HeightF = 341.3333!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'tblSignature
        '
        Me.tblSignature.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.tblSignature.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.tblSignature.Font = New System.Drawing.Font("Times New Roman", 9.75!)
        Me.tblSignature.KeepTogether = True
        Me.tblSignature.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 187.0!)
        Me.tblSignature.Name = "tblSignature"
        Me.tblSignature.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.tblSignature.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow13, Me.XrTableRow5, Me.XrTableRow14, Me.XrTableRow6, Me.XrTableRow15, Me.XrTableRow20, Me.XrTableRow7, Me.XrTableRow16, Me.XrTableRow8})
        Me.tblSignature.SizeF = New System.Drawing.SizeF(424.9999!, 153.0!)
        Me.tblSignature.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrTableRow13
        '
        Me.XrTableRow13.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.clCapacitanceLbl, Me.clCapacitance, Me.clRefCapacitanceLbl, Me.clRefCapacitance})
        Me.XrTableRow13.Name = "XrTableRow13"
        Me.XrTableRow13.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow13.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow13.Weight = 0.1111111111111111R
        '
        'clCapacitanceLbl
        '
        Me.clCapacitanceLbl.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.clCapacitanceLbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.clCapacitanceLbl.Name = "clCapacitanceLbl"
        Me.clCapacitanceLbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clCapacitanceLbl.Text = "Capacitance:"
        Me.clCapacitanceLbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clCapacitanceLbl.Weight = 0.1895734597156398R
        '
        'clCapacitance
        '
        Me.clCapacitance.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom) _
            Or DevExpress.XtraPrinting.BorderSide.None), DevExpress.XtraPrinting.BorderSide)
        Me.clCapacitance.Font = New System.Drawing.Font("Times New Roman", 9.0!)
        Me.clCapacitance.Name = "clCapacitance"
        Me.clCapacitance.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clCapacitance.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clCapacitance.Weight = 0.2772511848341232R
        '
        'clRefCapacitanceLbl
        '
        Me.clRefCapacitanceLbl.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom) _
            Or DevExpress.XtraPrinting.BorderSide.None), DevExpress.XtraPrinting.BorderSide)
        Me.clRefCapacitanceLbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.clRefCapacitanceLbl.Name = "clRefCapacitanceLbl"
        Me.clRefCapacitanceLbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clRefCapacitanceLbl.Text = "Ref. Capacitance:"
        Me.clRefCapacitanceLbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clRefCapacitanceLbl.Weight = 0.2559241706161137R
        '
        'clRefCapacitance
        '
        Me.clRefCapacitance.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom) _
            Or DevExpress.XtraPrinting.BorderSide.None), DevExpress.XtraPrinting.BorderSide)
        Me.clRefCapacitance.Name = "clRefCapacitance"
        Me.clRefCapacitance.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clRefCapacitance.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clRefCapacitance.Weight = 0.2772511848341232R
        '
        'XrTableRow5
        '
        Me.XrTableRow5.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.clSAResistanceLbl, Me.clSigResistance, Me.clSARefResistanceLbl, Me.clRefResistance})
        Me.XrTableRow5.Name = "XrTableRow5"
        Me.XrTableRow5.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow5.Weight = 0.1111111111111111R
        '
        'clSAResistanceLbl
        '
        Me.clSAResistanceLbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.clSAResistanceLbl.Name = "clSAResistanceLbl"
        Me.clSAResistanceLbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clSAResistanceLbl.Text = "Resistance:"
        Me.clSAResistanceLbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clSAResistanceLbl.Weight = 0.17061611374407584R
        '
        'clSigResistance
        '
        Me.clSigResistance.Name = "clSigResistance"
        Me.clSigResistance.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clSigResistance.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clSigResistance.Weight = 0.2962085308056872R
        '
        'clSARefResistanceLbl
        '
        Me.clSARefResistanceLbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.clSARefResistanceLbl.Name = "clSARefResistanceLbl"
        Me.clSARefResistanceLbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clSARefResistanceLbl.Text = "Ref. Resistance:"
        Me.clSARefResistanceLbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clSARefResistanceLbl.Weight = 0.23696682464454977R
        '
        'clRefResistance
        '
        Me.clRefResistance.Name = "clRefResistance"
        Me.clRefResistance.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clRefResistance.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clRefResistance.Weight = 0.2962085308056872R
        '
        'XrTableRow14
        '
        Me.XrTableRow14.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.clPowerLbl, Me.clPower, Me.clRefPowerLbl, Me.clRefPower})
        Me.XrTableRow14.Name = "XrTableRow14"
        Me.XrTableRow14.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow14.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow14.Weight = 0.1111111111111111R
        '
        'clPowerLbl
        '
        Me.clPowerLbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.clPowerLbl.Name = "clPowerLbl"
        Me.clPowerLbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clPowerLbl.Text = "Power:"
        Me.clPowerLbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clPowerLbl.Weight = 0.11374407582938388R
        '
        'clPower
        '
        Me.clPower.Name = "clPower"
        Me.clPower.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clPower.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clPower.Weight = 0.3578199052132701R
        '
        'clRefPowerLbl
        '
        Me.clRefPowerLbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.clRefPowerLbl.Name = "clRefPowerLbl"
        Me.clRefPowerLbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clRefPowerLbl.Text = "Ref. Power:"
        Me.clRefPowerLbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clRefPowerLbl.Weight = 0.17061611374407584R
        '
        'clRefPower
        '
        Me.clRefPower.Name = "clRefPower"
        Me.clRefPower.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clRefPower.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clRefPower.Weight = 0.3578199052132701R
        '
        'XrTableRow6
        '
        Me.XrTableRow6.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.clFBLbl, Me.clFwdBrkDwn, Me.clRFBLbl, Me.clRefFwdBrkDwn})
        Me.XrTableRow6.Name = "XrTableRow6"
        Me.XrTableRow6.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow6.Weight = 0.1111111111111111R
        '
        'clFBLbl
        '
        Me.clFBLbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.clFBLbl.Name = "clFBLbl"
        Me.clFBLbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clFBLbl.Text = "Fwd. Brkdwn.:"
        Me.clFBLbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clFBLbl.Weight = 0.21800947867298578R
        '
        'clFwdBrkDwn
        '
        Me.clFwdBrkDwn.Name = "clFwdBrkDwn"
        Me.clFwdBrkDwn.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clFwdBrkDwn.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clFwdBrkDwn.Weight = 0.25118483412322273R
        '
        'clRFBLbl
        '
        Me.clRFBLbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.clRFBLbl.Name = "clRFBLbl"
        Me.clRFBLbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clRFBLbl.Text = "Ref. Fwd. Brkdwn.:"
        Me.clRFBLbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clRFBLbl.Weight = 0.2796208530805687R
        '
        'clRefFwdBrkDwn
        '
        Me.clRefFwdBrkDwn.Name = "clRefFwdBrkDwn"
        Me.clRefFwdBrkDwn.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clRefFwdBrkDwn.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clRefFwdBrkDwn.Weight = 0.25118483412322273R
        '
        'XrTableRow15
        '
        Me.XrTableRow15.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.clRBLbl, Me.clRevBrkDwn, Me.clRRBLbl, Me.clRefRevBrkDwn})
        Me.XrTableRow15.Name = "XrTableRow15"
        Me.XrTableRow15.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow15.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow15.Weight = 0.1111111111111111R
        '
        'clRBLbl
        '
        Me.clRBLbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.clRBLbl.Name = "clRBLbl"
        Me.clRBLbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clRBLbl.Text = "Rev. Brkdwn.:"
        Me.clRBLbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clRBLbl.Weight = 0.21800947867298578R
        '
        'clRevBrkDwn
        '
        Me.clRevBrkDwn.Name = "clRevBrkDwn"
        Me.clRevBrkDwn.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clRevBrkDwn.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clRevBrkDwn.Weight = 0.25118483412322273R
        '
        'clRRBLbl
        '
        Me.clRRBLbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.clRRBLbl.Name = "clRRBLbl"
        Me.clRRBLbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clRRBLbl.Text = "Ref. Rev. Brkdwn.:"
        Me.clRRBLbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clRRBLbl.Weight = 0.2796208530805687R
        '
        'clRefRevBrkDwn
        '
        Me.clRefRevBrkDwn.Name = "clRefRevBrkDwn"
        Me.clRefRevBrkDwn.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clRefRevBrkDwn.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clRefRevBrkDwn.Weight = 0.25118483412322273R
        '
        'XrTableRow20
        '
        Me.XrTableRow20.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.clReadingLbl, Me.clReading, Me.clRefReadingLbl, Me.clRefReading})
        Me.XrTableRow20.Name = "XrTableRow20"
        Me.XrTableRow20.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow20.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow20.Weight = 0.1111111111111111R
        '
        'clReadingLbl
        '
        Me.clReadingLbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.clReadingLbl.Name = "clReadingLbl"
        Me.clReadingLbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clReadingLbl.Text = "Reading:"
        Me.clReadingLbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clReadingLbl.Weight = 0.21800947867298578R
        '
        'clReading
        '
        Me.clReading.Name = "clReading"
        Me.clReading.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clReading.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clReading.Weight = 0.25118483412322273R
        '
        'clRefReadingLbl
        '
        Me.clRefReadingLbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.clRefReadingLbl.Name = "clRefReadingLbl"
        Me.clRefReadingLbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clRefReadingLbl.Text = "Ref. Reading"
        Me.clRefReadingLbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clRefReadingLbl.Weight = 0.2796208530805687R
        '
        'clRefReading
        '
        Me.clRefReading.Name = "clRefReading"
        Me.clRefReading.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clRefReading.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clRefReading.Weight = 0.25118483412322273R
        '
        'XrTableRow7
        '
        Me.XrTableRow7.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.clAreaLbl, Me.clArea, Me.clDeviationLbl, Me.clDeviation})
        Me.XrTableRow7.Name = "XrTableRow7"
        Me.XrTableRow7.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow7.Weight = 0.1111111111111111R
        '
        'clAreaLbl
        '
        Me.clAreaLbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.clAreaLbl.Name = "clAreaLbl"
        Me.clAreaLbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clAreaLbl.Text = "Area:"
        Me.clAreaLbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clAreaLbl.Weight = 0.09004739336492891R
        '
        'clArea
        '
        Me.clArea.Name = "clArea"
        Me.clArea.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clArea.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clArea.Weight = 0.3767772511848341R
        '
        'clDeviationLbl
        '
        Me.clDeviationLbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.clDeviationLbl.Name = "clDeviationLbl"
        Me.clDeviationLbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clDeviationLbl.Text = "Deviation:"
        Me.clDeviationLbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clDeviationLbl.Weight = 0.15639810426540285R
        '
        'clDeviation
        '
        Me.clDeviation.Name = "clDeviation"
        Me.clDeviation.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clDeviation.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clDeviation.Weight = 0.3767772511848341R
        '
        'XrTableRow16
        '
        Me.XrTableRow16.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell3, Me.clStimulus, Me.clRefSerNumLbl, Me.clRefSerialNumber})
        Me.XrTableRow16.Name = "XrTableRow16"
        Me.XrTableRow16.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow16.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow16.Weight = 0.1111111111111111R
        '
        'XrTableCell3
        '
        Me.XrTableCell3.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold)
        Me.XrTableCell3.Name = "XrTableCell3"
        Me.XrTableCell3.StylePriority.UseFont = False
        Me.XrTableCell3.Text = "Stimulus"
        Me.XrTableCell3.Weight = 0.21800949675211972R
        '
        'clStimulus
        '
        Me.clStimulus.Name = "clStimulus"
        Me.clStimulus.Text = "clStimulus"
        Me.clStimulus.Weight = 0.24881514779764327R
        '
        'clRefSerNumLbl
        '
        Me.clRefSerNumLbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.clRefSerNumLbl.Name = "clRefSerNumLbl"
        Me.clRefSerNumLbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clRefSerNumLbl.Text = "Ref. Serial Number:"
        Me.clRefSerNumLbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clRefSerNumLbl.Weight = 0.30706953437407436R
        '
        'clRefSerialNumber
        '
        Me.clRefSerialNumber.Multiline = True
        Me.clRefSerialNumber.Name = "clRefSerialNumber"
        Me.clRefSerialNumber.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clRefSerialNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clRefSerialNumber.Weight = 0.22610582107616256R
        '
        'XrTableRow8
        '
        Me.XrTableRow8.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell5, Me.clStatus, Me.clRefSDTLbl, Me.clRefScanDatetime})
        Me.XrTableRow8.Name = "XrTableRow8"
        Me.XrTableRow8.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow8.Weight = 0.1111111111111111R
        '
        'XrTableCell5
        '
        Me.XrTableCell5.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold)
        Me.XrTableCell5.Name = "XrTableCell5"
        Me.XrTableCell5.StylePriority.UseFont = False
        Me.XrTableCell5.Text = "Status:"
        Me.XrTableCell5.Weight = 0.21800949675211975R
        '
        'clStatus
        '
        Me.clStatus.Name = "clStatus"
        Me.clStatus.Text = "clStatus"
        Me.clStatus.Weight = 0.24881514779764327R
        '
        'clRefSDTLbl
        '
        Me.clRefSDTLbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.clRefSDTLbl.Name = "clRefSDTLbl"
        Me.clRefSDTLbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clRefSDTLbl.Text = "Ref. Scan Date/Time:"
        Me.clRefSDTLbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clRefSDTLbl.Weight = 0.30706953437407436R
        '
        'clRefScanDatetime
        '
        Me.clRefScanDatetime.Name = "clRefScanDatetime"
        Me.clRefScanDatetime.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clRefScanDatetime.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clRefScanDatetime.Weight = 0.22610582107616262R
        '
        'xrPicture
        '
        Me.xrPicture.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.xrPicture.LocationFloat = New DevExpress.Utils.PointFloat(424.9999!, 187.0!)
        Me.xrPicture.Name = "xrPicture"
        Me.xrPicture.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.xrPicture.SizeF = New System.Drawing.SizeF(225.0!, 130.0!)
        '
        'tblRange
        '
        Me.tblRange.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.tblRange.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.tblRange.KeepTogether = True
        Me.tblRange.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.tblRange.Name = "tblRange"
        Me.tblRange.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.tblRange.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow3, Me.XrTableRow1, Me.XrTableRow2, Me.XrTableRow4, Me.XrTableRow19, Me.XrTableRow9, Me.XrTableRow10, Me.XrTableRow12, Me.XrTableRow11, Me.XrTableRow17, Me.XrTableRow18})
        Me.tblRange.SizeF = New System.Drawing.SizeF(650.0!, 187.0!)
        Me.tblRange.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrTableRow3
        '
        Me.XrTableRow3.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell1})
        Me.XrTableRow3.Name = "XrTableRow3"
        Me.XrTableRow3.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow3.Weight = 0.09090909090909091R
        '
        'XrTableCell1
        '
        Me.XrTableCell1.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell1.Name = "XrTableCell1"
        Me.XrTableCell1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell1.Text = "Range Information"
        Me.XrTableCell1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrTableCell1.Weight = 1.0R
        '
        'XrTableRow1
        '
        Me.XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell6, Me.clRangeNumber, Me.XrTableCell13, Me.clRangeId})
        Me.XrTableRow1.Name = "XrTableRow1"
        Me.XrTableRow1.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow1.Weight = 0.09090909090909091R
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
        Me.clRangeNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clRangeNumber.Weight = 0.18461538461538463R
        '
        'XrTableCell13
        '
        Me.XrTableCell13.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell13.Name = "XrTableCell13"
        Me.XrTableCell13.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell13.Text = "ID:"
        Me.XrTableCell13.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell13.Weight = 0.04R
        '
        'clRangeId
        '
        Me.clRangeId.Name = "clRangeId"
        Me.clRangeId.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clRangeId.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clRangeId.Weight = 0.6215384615384615R
        '
        'XrTableRow2
        '
        Me.XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.clVoltageLbl, Me.clVoltage, Me.clResistanceLbl, Me.clResistance, Me.clFrequencyLbl, Me.clFrequency, Me.clToleranceLbl, Me.clTolerance})
        Me.XrTableRow2.Name = "XrTableRow2"
        Me.XrTableRow2.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow2.Weight = 0.09090909090909091R
        '
        'clVoltageLbl
        '
        Me.clVoltageLbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.clVoltageLbl.Name = "clVoltageLbl"
        Me.clVoltageLbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clVoltageLbl.Text = "Voltage:"
        Me.clVoltageLbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clVoltageLbl.Weight = 0.08923076923076922R
        '
        'clVoltage
        '
        Me.clVoltage.Name = "clVoltage"
        Me.clVoltage.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clVoltage.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clVoltage.Weight = 0.1123076923076923R
        '
        'clResistanceLbl
        '
        Me.clResistanceLbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.clResistanceLbl.Name = "clResistanceLbl"
        Me.clResistanceLbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clResistanceLbl.Text = "Resistance:"
        Me.clResistanceLbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clResistanceLbl.Weight = 0.11538461538461539R
        '
        'clResistance
        '
        Me.clResistance.Multiline = True
        Me.clResistance.Name = "clResistance"
        Me.clResistance.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clResistance.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clResistance.Weight = 0.11384615384615385R
        '
        'clFrequencyLbl
        '
        Me.clFrequencyLbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.clFrequencyLbl.Name = "clFrequencyLbl"
        Me.clFrequencyLbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clFrequencyLbl.Text = "Frequency:"
        Me.clFrequencyLbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clFrequencyLbl.Weight = 0.12R
        '
        'clFrequency
        '
        Me.clFrequency.Name = "clFrequency"
        Me.clFrequency.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clFrequency.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clFrequency.Weight = 0.1123076923076923R
        '
        'clToleranceLbl
        '
        Me.clToleranceLbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.clToleranceLbl.Name = "clToleranceLbl"
        Me.clToleranceLbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clToleranceLbl.Text = "Tolerance:"
        Me.clToleranceLbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clToleranceLbl.Weight = 0.1676923076923077R
        '
        'clTolerance
        '
        Me.clTolerance.Name = "clTolerance"
        Me.clTolerance.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clTolerance.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clTolerance.Weight = 0.16923076923076924R
        '
        'XrTableRow4
        '
        Me.XrTableRow4.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.clComPin1Lbl, Me.clComPin1, Me.clComPin2Lbl, Me.clComPin2, Me.clProbCom1Lbl, Me.clProbComPin1, Me.clProbCom2Lbl, Me.clProbComPin2})
        Me.XrTableRow4.Name = "XrTableRow4"
        Me.XrTableRow4.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow4.Weight = 0.09090909090909091R
        '
        'clComPin1Lbl
        '
        Me.clComPin1Lbl.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.clComPin1Lbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.clComPin1Lbl.Name = "clComPin1Lbl"
        Me.clComPin1Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clComPin1Lbl.Text = "Com. Pin 1:"
        Me.clComPin1Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clComPin1Lbl.Weight = 0.11538461538461539R
        '
        'clComPin1
        '
        Me.clComPin1.Name = "clComPin1"
        Me.clComPin1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clComPin1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clComPin1.Weight = 0.12615384615384614R
        '
        'clComPin2Lbl
        '
        Me.clComPin2Lbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.clComPin2Lbl.Name = "clComPin2Lbl"
        Me.clComPin2Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clComPin2Lbl.Text = "Com. Pin 2:"
        Me.clComPin2Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clComPin2Lbl.Weight = 0.1123076923076923R
        '
        'clComPin2
        '
        Me.clComPin2.Name = "clComPin2"
        Me.clComPin2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clComPin2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clComPin2.Weight = 0.12615384615384614R
        '
        'clProbCom1Lbl
        '
        Me.clProbCom1Lbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.clProbCom1Lbl.Name = "clProbCom1Lbl"
        Me.clProbCom1Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clProbCom1Lbl.Text = "Prob. Com. 1:"
        Me.clProbCom1Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clProbCom1Lbl.Weight = 0.13230769230769232R
        '
        'clProbComPin1
        '
        Me.clProbComPin1.Name = "clProbComPin1"
        Me.clProbComPin1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clProbComPin1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clProbComPin1.Weight = 0.12615384615384614R
        '
        'clProbCom2Lbl
        '
        Me.clProbCom2Lbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.clProbCom2Lbl.Name = "clProbCom2Lbl"
        Me.clProbCom2Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clProbCom2Lbl.Text = "Prob. Com. 2:"
        Me.clProbCom2Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clProbCom2Lbl.Weight = 0.13076923076923078R
        '
        'clProbComPin2
        '
        Me.clProbComPin2.Name = "clProbComPin2"
        Me.clProbComPin2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clProbComPin2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clProbComPin2.Weight = 0.13076923076923078R
        '
        'XrTableRow19
        '
        Me.XrTableRow19.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.clTesterLbl, Me.clTester, Me.clDelayLbl, Me.clDelay, Me.clPosTolLbl, Me.clPosTol, Me.clNegTolLbl, Me.clNegTol})
        Me.XrTableRow19.Name = "XrTableRow19"
        Me.XrTableRow19.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow19.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow19.Weight = 0.09090909090909091R
        '
        'clTesterLbl
        '
        Me.clTesterLbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.clTesterLbl.Name = "clTesterLbl"
        Me.clTesterLbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clTesterLbl.Text = "Tester:"
        Me.clTesterLbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clTesterLbl.Weight = 0.11538461538461539R
        '
        'clTester
        '
        Me.clTester.Name = "clTester"
        Me.clTester.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clTester.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clTester.Weight = 0.12615384615384614R
        '
        'clDelayLbl
        '
        Me.clDelayLbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.clDelayLbl.Name = "clDelayLbl"
        Me.clDelayLbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clDelayLbl.Text = "Delay:"
        Me.clDelayLbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clDelayLbl.Weight = 0.1123076923076923R
        '
        'clDelay
        '
        Me.clDelay.Name = "clDelay"
        Me.clDelay.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clDelay.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clDelay.Weight = 0.12615384615384614R
        '
        'clPosTolLbl
        '
        Me.clPosTolLbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.clPosTolLbl.Name = "clPosTolLbl"
        Me.clPosTolLbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clPosTolLbl.Text = "+Tol."
        Me.clPosTolLbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clPosTolLbl.Weight = 0.13230769230769232R
        '
        'clPosTol
        '
        Me.clPosTol.Name = "clPosTol"
        Me.clPosTol.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clPosTol.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clPosTol.Weight = 0.12615384615384614R
        '
        'clNegTolLbl
        '
        Me.clNegTolLbl.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.clNegTolLbl.Name = "clNegTolLbl"
        Me.clNegTolLbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clNegTolLbl.Text = "-Tol."
        Me.clNegTolLbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clNegTolLbl.Weight = 0.13076923076923078R
        '
        'clNegTol
        '
        Me.clNegTol.Name = "clNegTol"
        Me.clNegTol.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clNegTol.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clNegTol.Weight = 0.13076923076923078R
        '
        'XrTableRow9
        '
        Me.XrTableRow9.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.clText0Lbl, Me.clText0, Me.clSetting0Lbl, Me.clSetting0, Me.clBoolean0Lbl, Me.clBoolean0})
        Me.XrTableRow9.Name = "XrTableRow9"
        Me.XrTableRow9.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow9.Weight = 0.09090909090909091R
        '
        'clText0Lbl
        '
        Me.clText0Lbl.Name = "clText0Lbl"
        Me.clText0Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clText0Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clText0Lbl.Weight = 0.20461538461538462R
        '
        'clText0
        '
        Me.clText0.Name = "clText0"
        Me.clText0.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clText0.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clText0.Weight = 0.20287625826322117R
        '
        'clSetting0Lbl
        '
        Me.clSetting0Lbl.Name = "clSetting0Lbl"
        Me.clSetting0Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clSetting0Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clSetting0Lbl.Weight = 0.15558532714843748R
        '
        'clSetting0
        '
        Me.clSetting0.Name = "clSetting0"
        Me.clSetting0.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clSetting0.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clSetting0.Weight = 0.1753846153846154R
        '
        'clBoolean0Lbl
        '
        Me.clBoolean0Lbl.Name = "clBoolean0Lbl"
        Me.clBoolean0Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clBoolean0Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clBoolean0Lbl.Weight = 0.17064100999098555R
        '
        'clBoolean0
        '
        Me.clBoolean0.Name = "clBoolean0"
        Me.clBoolean0.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clBoolean0.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clBoolean0.Weight = 0.09089740459735576R
        '
        'XrTableRow10
        '
        Me.XrTableRow10.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.clText1Lbl, Me.clText1, Me.clSetting1Lbl, Me.clSetting1, Me.clBoolean1Lbl, Me.clBoolean1})
        Me.XrTableRow10.Name = "XrTableRow10"
        Me.XrTableRow10.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow10.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow10.Weight = 0.09090909090909091R
        '
        'clText1Lbl
        '
        Me.clText1Lbl.Name = "clText1Lbl"
        Me.clText1Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clText1Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clText1Lbl.Weight = 0.20461538461538462R
        '
        'clText1
        '
        Me.clText1.Name = "clText1"
        Me.clText1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clText1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clText1.Weight = 0.20287621131310096R
        '
        'clSetting1Lbl
        '
        Me.clSetting1Lbl.Name = "clSetting1Lbl"
        Me.clSetting1Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clSetting1Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clSetting1Lbl.Weight = 0.1555854210486779R
        '
        'clSetting1
        '
        Me.clSetting1.Name = "clSetting1"
        Me.clSetting1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clSetting1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clSetting1.Weight = 0.17538456843449518R
        '
        'clBoolean1Lbl
        '
        Me.clBoolean1Lbl.Name = "clBoolean1Lbl"
        Me.clBoolean1Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clBoolean1Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clBoolean1Lbl.Weight = 0.17064100999098555R
        '
        'clBoolean1
        '
        Me.clBoolean1.Name = "clBoolean1"
        Me.clBoolean1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clBoolean1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clBoolean1.Weight = 0.09089740459735576R
        '
        'XrTableRow12
        '
        Me.XrTableRow12.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.clText2Lbl, Me.clText2, Me.clSetting2Lbl, Me.clSetting2, Me.clBoolean2Lbl, Me.clBoolean2})
        Me.XrTableRow12.Name = "XrTableRow12"
        Me.XrTableRow12.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow12.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow12.Weight = 0.09090909090909091R
        '
        'clText2Lbl
        '
        Me.clText2Lbl.Name = "clText2Lbl"
        Me.clText2Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clText2Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clText2Lbl.Weight = 0.20461538461538462R
        '
        'clText2
        '
        Me.clText2.Name = "clText2"
        Me.clText2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clText2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clText2.Weight = 0.20287625826322117R
        '
        'clSetting2Lbl
        '
        Me.clSetting2Lbl.Name = "clSetting2Lbl"
        Me.clSetting2Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clSetting2Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clSetting2Lbl.Weight = 0.1555853740985577R
        '
        'clSetting2
        '
        Me.clSetting2.Name = "clSetting2"
        Me.clSetting2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clSetting2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clSetting2.Weight = 0.17538452148437497R
        '
        'clBoolean2Lbl
        '
        Me.clBoolean2Lbl.Name = "clBoolean2Lbl"
        Me.clBoolean2Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clBoolean2Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clBoolean2Lbl.Weight = 0.17064105694110576R
        '
        'clBoolean2
        '
        Me.clBoolean2.Name = "clBoolean2"
        Me.clBoolean2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clBoolean2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clBoolean2.Weight = 0.09089740459735576R
        '
        'XrTableRow11
        '
        Me.XrTableRow11.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.clText3Lbl, Me.clText3, Me.clSetting3Lbl, Me.clSetting3, Me.clBoolean3Lbl, Me.clBoolean3})
        Me.XrTableRow11.Name = "XrTableRow11"
        Me.XrTableRow11.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow11.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow11.Weight = 0.09090909090909091R
        '
        'clText3Lbl
        '
        Me.clText3Lbl.Name = "clText3Lbl"
        Me.clText3Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clText3Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clText3Lbl.Weight = 0.20461538461538462R
        '
        'clText3
        '
        Me.clText3.Name = "clText3"
        Me.clText3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clText3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clText3.Weight = 0.20287616436298078R
        '
        'clSetting3Lbl
        '
        Me.clSetting3Lbl.Name = "clSetting3Lbl"
        Me.clSetting3Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clSetting3Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clSetting3Lbl.Weight = 0.15558546799879808R
        '
        'clSetting3
        '
        Me.clSetting3.Name = "clSetting3"
        Me.clSetting3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clSetting3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clSetting3.Weight = 0.17538456843449518R
        '
        'clBoolean3Lbl
        '
        Me.clBoolean3Lbl.Name = "clBoolean3Lbl"
        Me.clBoolean3Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clBoolean3Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clBoolean3Lbl.Weight = 0.17064100999098555R
        '
        'clBoolean3
        '
        Me.clBoolean3.Name = "clBoolean3"
        Me.clBoolean3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clBoolean3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clBoolean3.Weight = 0.09089740459735576R
        '
        'XrTableRow17
        '
        Me.XrTableRow17.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.clText4Lbl, Me.clText4, Me.clSetting4Lbl, Me.clSetting4, Me.clBoolean4Lbl, Me.clBoolean4})
        Me.XrTableRow17.Name = "XrTableRow17"
        Me.XrTableRow17.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow17.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow17.Weight = 0.09090909090909091R
        '
        'clText4Lbl
        '
        Me.clText4Lbl.Name = "clText4Lbl"
        Me.clText4Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clText4Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clText4Lbl.Weight = 0.20461538461538462R
        '
        'clText4
        '
        Me.clText4.Name = "clText4"
        Me.clText4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clText4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clText4.Weight = 0.20287621131310096R
        '
        'clSetting4Lbl
        '
        Me.clSetting4Lbl.Name = "clSetting4Lbl"
        Me.clSetting4Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clSetting4Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clSetting4Lbl.Weight = 0.1555854210486779R
        '
        'clSetting4
        '
        Me.clSetting4.Name = "clSetting4"
        Me.clSetting4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clSetting4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clSetting4.Weight = 0.17538461538461536R
        '
        'clBoolean4Lbl
        '
        Me.clBoolean4Lbl.Name = "clBoolean4Lbl"
        Me.clBoolean4Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clBoolean4Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clBoolean4Lbl.Weight = 0.17064096304086537R
        '
        'clBoolean4
        '
        Me.clBoolean4.Name = "clBoolean4"
        Me.clBoolean4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clBoolean4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clBoolean4.Weight = 0.09089740459735576R
        '
        'XrTableRow18
        '
        Me.XrTableRow18.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.clSetting5Lbl, Me.clSetting5, Me.clText5Lbl, Me.clText5, Me.clBoolean5Lbl, Me.clBoolean5})
        Me.XrTableRow18.Name = "XrTableRow18"
        Me.XrTableRow18.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.XrTableRow18.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableRow18.Weight = 0.09090909090909091R
        '
        'clSetting5Lbl
        '
        Me.clSetting5Lbl.Name = "clSetting5Lbl"
        Me.clSetting5Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clSetting5Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clSetting5Lbl.Weight = 0.20461538461538462R
        '
        'clSetting5
        '
        Me.clSetting5.Name = "clSetting5"
        Me.clSetting5.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clSetting5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clSetting5.Weight = 0.20287616436298078R
        '
        'clText5Lbl
        '
        Me.clText5Lbl.Name = "clText5Lbl"
        Me.clText5Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clText5Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clText5Lbl.Weight = 0.15558551494891826R
        '
        'clText5
        '
        Me.clText5.Name = "clText5"
        Me.clText5.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clText5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clText5.Weight = 0.1753844745342548R
        '
        'clBoolean5Lbl
        '
        Me.clBoolean5Lbl.Name = "clBoolean5Lbl"
        Me.clBoolean5Lbl.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clBoolean5Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clBoolean5Lbl.Weight = 0.17064105694110576R
        '
        'clBoolean5
        '
        Me.clBoolean5.Name = "clBoolean5"
        Me.clBoolean5.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clBoolean5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clBoolean5.Weight = 0.09089740459735576R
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
        'ReportTSheetRange
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.PageFooter, Me.TopMarginBand1, Me.BottomMarginBand1})
        Me.Version = "15.2"
        CType(Me.tblSignature, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tblRange, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
End Class
