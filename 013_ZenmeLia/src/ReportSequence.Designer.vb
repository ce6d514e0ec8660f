Partial Class ReportSequence
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Dim aDataTable As DataTable
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
            If m_DataSet IsNot Nothing Then
                If m_DataSet.Tables IsNot Nothing Then
                    For Each aDataTable In m_DataSet.Tables
                        If aDataTable IsNot Nothing Then
                            aDataTable.Clear()
                            aDataTable.Dispose()
                            aDataTable = Nothing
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

    '''<summary>
    '''Required method for Designer support - do not modify
    '''the contents of this method with the code editor.
    '''</summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.tblTop = New DevExpress.XtraReports.UI.XRTable()
        Me.rowUpTopZ = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell22 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clUpTopZ = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clDownTopZ = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell16 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clUpBottomZ = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell24 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clDownBottomZ = New DevExpress.XtraReports.UI.XRTableCell()
        Me.rowExternal = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell25 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clExt1Enabled = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell28 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clExt2Eanbled = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell33 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clExt3Enabled = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell35 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clExt4Enabled = New DevExpress.XtraReports.UI.XRTableCell()
        Me.tblSequence = New DevExpress.XtraReports.UI.XRTable()
        Me.rowSequenceInfo = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.rowName = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell8 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clSequenceName = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell13 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clSequenceId = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell12 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clOrderNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.rowZHomeBetweenComponents = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell20 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clZHomeComp = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell23 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clStopOnFailedComp = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell7 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clTopSide = New DevExpress.XtraReports.UI.XRTableCell()
        Me.rowComponentSequence = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell21 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clComponentSequence = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell26 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clComparePriority = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell32 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clShowInstructions = New DevExpress.XtraReports.UI.XRTableCell()
        Me.rowAutoStoreASCII = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clAutoStoreASCII = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell14 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clSlot = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell10 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clAutoStorePassed = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell6 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clAutoStoreLevel = New DevExpress.XtraReports.UI.XRTableCell()
        Me.rowAutoStoreFile = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell9 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clAutoStoreFile = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell11 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clTrackerEnabled = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell15 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.clTHPEnabled = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Subreport1 = New DevExpress.XtraReports.UI.XRSubreport()
        Me.TopMarginBand1 = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMarginBand1 = New DevExpress.XtraReports.UI.BottomMarginBand()
        CType(Me.tblTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tblSequence, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.tblTop, Me.tblSequence, Me.Subreport1})
        Me.Detail.HeightF = 165.5834!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'tblTop
        '
        Me.tblTop.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.tblTop.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.tblTop.KeepTogether = True
        Me.tblTop.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 102.0!)
        Me.tblTop.Name = "tblTop"
        Me.tblTop.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.tblTop.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.rowUpTopZ, Me.rowExternal})
        Me.tblTop.SizeF = New System.Drawing.SizeF(650.0!, 34.0!)
        Me.tblTop.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'rowUpTopZ
        '
        Me.rowUpTopZ.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell22, Me.clUpTopZ, Me.XrTableCell2, Me.clDownTopZ, Me.XrTableCell16, Me.clUpBottomZ, Me.XrTableCell24, Me.clDownBottomZ})
        Me.rowUpTopZ.Name = "rowUpTopZ"
        Me.rowUpTopZ.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.rowUpTopZ.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.rowUpTopZ.Weight = 0.25
        '
        'XrTableCell22
        '
        Me.XrTableCell22.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell22.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell22.Name = "XrTableCell22"
        Me.XrTableCell22.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell22.Text = "Up Top Z:"
        Me.XrTableCell22.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell22.Weight = 0.13846153846153847
        '
        'clUpTopZ
        '
        Me.clUpTopZ.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.clUpTopZ.Name = "clUpTopZ"
        Me.clUpTopZ.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clUpTopZ.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clUpTopZ.Weight = 0.10307692307692308
        '
        'XrTableCell2
        '
        Me.XrTableCell2.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell2.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell2.Name = "XrTableCell2"
        Me.XrTableCell2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell2.Text = "Down Top Z:"
        Me.XrTableCell2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell2.Weight = 0.13846153846153847
        '
        'clDownTopZ
        '
        Me.clDownTopZ.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.clDownTopZ.Name = "clDownTopZ"
        Me.clDownTopZ.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clDownTopZ.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clDownTopZ.Weight = 0.10307692307692308
        '
        'XrTableCell16
        '
        Me.XrTableCell16.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell16.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell16.Name = "XrTableCell16"
        Me.XrTableCell16.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell16.Text = "Up Bottom Z:"
        Me.XrTableCell16.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell16.Weight = 0.15384615384615385
        '
        'clUpBottomZ
        '
        Me.clUpBottomZ.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.clUpBottomZ.Name = "clUpBottomZ"
        Me.clUpBottomZ.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clUpBottomZ.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clUpBottomZ.Weight = 0.10307692307692308
        '
        'XrTableCell24
        '
        Me.XrTableCell24.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell24.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell24.Name = "XrTableCell24"
        Me.XrTableCell24.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell24.Text = "Down Bottom Z:"
        Me.XrTableCell24.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell24.Weight = 0.15384615384615385
        '
        'clDownBottomZ
        '
        Me.clDownBottomZ.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.clDownBottomZ.Name = "clDownBottomZ"
        Me.clDownBottomZ.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clDownBottomZ.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clDownBottomZ.Weight = 0.10615384615384614
        '
        'rowExternal
        '
        Me.rowExternal.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell25, Me.clExt1Enabled, Me.XrTableCell28, Me.clExt2Eanbled, Me.XrTableCell33, Me.clExt3Enabled, Me.XrTableCell35, Me.clExt4Enabled})
        Me.rowExternal.Name = "rowExternal"
        Me.rowExternal.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.rowExternal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.rowExternal.Weight = 0.25
        '
        'XrTableCell25
        '
        Me.XrTableCell25.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell25.Name = "XrTableCell25"
        Me.XrTableCell25.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell25.Text = "Ext 1 Enabled:"
        Me.XrTableCell25.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell25.Weight = 0.14153846153846153
        '
        'clExt1Enabled
        '
        Me.clExt1Enabled.Name = "clExt1Enabled"
        Me.clExt1Enabled.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clExt1Enabled.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clExt1Enabled.Weight = 0.10153846153846154
        '
        'XrTableCell28
        '
        Me.XrTableCell28.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell28.Name = "XrTableCell28"
        Me.XrTableCell28.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell28.Text = "Ext 2 Enabled:"
        Me.XrTableCell28.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell28.Weight = 0.14153846153846153
        '
        'clExt2Eanbled
        '
        Me.clExt2Eanbled.Name = "clExt2Eanbled"
        Me.clExt2Eanbled.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clExt2Eanbled.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clExt2Eanbled.Weight = 0.10307692307692308
        '
        'XrTableCell33
        '
        Me.XrTableCell33.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell33.Name = "XrTableCell33"
        Me.XrTableCell33.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell33.Text = "Ext 3 Enabled:"
        Me.XrTableCell33.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell33.Weight = 0.15384615384615385
        '
        'clExt3Enabled
        '
        Me.clExt3Enabled.Name = "clExt3Enabled"
        Me.clExt3Enabled.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clExt3Enabled.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clExt3Enabled.Weight = 0.10153846153846154
        '
        'XrTableCell35
        '
        Me.XrTableCell35.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell35.Name = "XrTableCell35"
        Me.XrTableCell35.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell35.Text = "Ext 4 Enabled:"
        Me.XrTableCell35.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell35.Weight = 0.15384615384615385
        '
        'clExt4Enabled
        '
        Me.clExt4Enabled.Name = "clExt4Enabled"
        Me.clExt4Enabled.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clExt4Enabled.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clExt4Enabled.Weight = 0.10307692307692308
        '
        'tblSequence
        '
        Me.tblSequence.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.tblSequence.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.tblSequence.ForeColor = System.Drawing.Color.Black
        Me.tblSequence.KeepTogether = True
        Me.tblSequence.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.tblSequence.Name = "tblSequence"
        Me.tblSequence.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.tblSequence.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.rowSequenceInfo, Me.rowName, Me.rowZHomeBetweenComponents, Me.rowComponentSequence, Me.rowAutoStoreASCII, Me.rowAutoStoreFile})
        Me.tblSequence.SizeF = New System.Drawing.SizeF(650.0!, 102.0!)
        Me.tblSequence.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'rowSequenceInfo
        '
        Me.rowSequenceInfo.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell1})
        Me.rowSequenceInfo.Name = "rowSequenceInfo"
        Me.rowSequenceInfo.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.rowSequenceInfo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.rowSequenceInfo.Weight = 0.14285714285714285
        '
        'XrTableCell1
        '
        Me.XrTableCell1.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell1.Name = "XrTableCell1"
        Me.XrTableCell1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell1.Text = "Sequence Information"
        Me.XrTableCell1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrTableCell1.Weight = 1.0
        '
        'rowName
        '
        Me.rowName.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell8, Me.clSequenceName, Me.XrTableCell13, Me.clSequenceId, Me.XrTableCell12, Me.clOrderNumber})
        Me.rowName.Name = "rowName"
        Me.rowName.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.rowName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.rowName.Weight = 0.14285714285714285
        '
        'XrTableCell8
        '
        Me.XrTableCell8.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell8.Name = "XrTableCell8"
        Me.XrTableCell8.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell8.Text = "Name:"
        Me.XrTableCell8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell8.Weight = 0.07076923076923076
        '
        'clSequenceName
        '
        Me.clSequenceName.Name = "clSequenceName"
        Me.clSequenceName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clSequenceName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clSequenceName.Weight = 0.4492307692307692
        '
        'XrTableCell13
        '
        Me.XrTableCell13.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell13.Name = "XrTableCell13"
        Me.XrTableCell13.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell13.Text = "ID:"
        Me.XrTableCell13.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell13.Weight = 0.04
        '
        'clSequenceId
        '
        Me.clSequenceId.Name = "clSequenceId"
        Me.clSequenceId.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clSequenceId.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clSequenceId.Weight = 0.13230769230769232
        '
        'XrTableCell12
        '
        Me.XrTableCell12.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell12.Name = "XrTableCell12"
        Me.XrTableCell12.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell12.Text = "Order Number:"
        Me.XrTableCell12.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell12.Weight = 0.14461538461538462
        '
        'clOrderNumber
        '
        Me.clOrderNumber.Name = "clOrderNumber"
        Me.clOrderNumber.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clOrderNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clOrderNumber.Weight = 0.16307692307692306
        '
        'rowZHomeBetweenComponents
        '
        Me.rowZHomeBetweenComponents.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell20, Me.clZHomeComp, Me.XrTableCell23, Me.clStopOnFailedComp, Me.XrTableCell7, Me.clTopSide})
        Me.rowZHomeBetweenComponents.Name = "rowZHomeBetweenComponents"
        Me.rowZHomeBetweenComponents.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.rowZHomeBetweenComponents.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.rowZHomeBetweenComponents.Weight = 0.14285714285714285
        '
        'XrTableCell20
        '
        Me.XrTableCell20.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell20.Name = "XrTableCell20"
        Me.XrTableCell20.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell20.Text = "Z Home Between Components:"
        Me.XrTableCell20.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell20.Weight = 0.28307692307692306
        '
        'clZHomeComp
        '
        Me.clZHomeComp.Name = "clZHomeComp"
        Me.clZHomeComp.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clZHomeComp.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clZHomeComp.Weight = 0.12307692307692308
        '
        'XrTableCell23
        '
        Me.XrTableCell23.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell23.Name = "XrTableCell23"
        Me.XrTableCell23.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell23.Text = "Stop on Failed Component:"
        Me.XrTableCell23.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell23.Weight = 0.2523076923076923
        '
        'clStopOnFailedComp
        '
        Me.clStopOnFailedComp.Name = "clStopOnFailedComp"
        Me.clStopOnFailedComp.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clStopOnFailedComp.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clStopOnFailedComp.Weight = 0.12307692307692308
        '
        'XrTableCell7
        '
        Me.XrTableCell7.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell7.Name = "XrTableCell7"
        Me.XrTableCell7.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell7.Text = "Top Side:"
        Me.XrTableCell7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell7.Weight = 0.09538461538461539
        '
        'clTopSide
        '
        Me.clTopSide.Name = "clTopSide"
        Me.clTopSide.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clTopSide.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clTopSide.Weight = 0.12307692307692308
        '
        'rowComponentSequence
        '
        Me.rowComponentSequence.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell21, Me.clComponentSequence, Me.XrTableCell26, Me.clComparePriority, Me.XrTableCell32, Me.clShowInstructions})
        Me.rowComponentSequence.Name = "rowComponentSequence"
        Me.rowComponentSequence.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.rowComponentSequence.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.rowComponentSequence.Weight = 0.14285714285714285
        '
        'XrTableCell21
        '
        Me.XrTableCell21.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell21.Name = "XrTableCell21"
        Me.XrTableCell21.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell21.Text = "Component Sequence:"
        Me.XrTableCell21.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell21.Weight = 0.20923076923076922
        '
        'clComponentSequence
        '
        Me.clComponentSequence.Name = "clComponentSequence"
        Me.clComponentSequence.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clComponentSequence.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clComponentSequence.Weight = 0.1476923076923077
        '
        'XrTableCell26
        '
        Me.XrTableCell26.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell26.Name = "XrTableCell26"
        Me.XrTableCell26.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell26.Text = "Compare Priority:"
        Me.XrTableCell26.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell26.Weight = 0.1723076923076923
        '
        'clComparePriority
        '
        Me.clComparePriority.Name = "clComparePriority"
        Me.clComparePriority.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clComparePriority.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clComparePriority.Weight = 0.1476923076923077
        '
        'XrTableCell32
        '
        Me.XrTableCell32.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell32.Name = "XrTableCell32"
        Me.XrTableCell32.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell32.Text = "Show Instructions:"
        Me.XrTableCell32.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell32.Weight = 0.1753846153846154
        '
        'clShowInstructions
        '
        Me.clShowInstructions.Name = "clShowInstructions"
        Me.clShowInstructions.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clShowInstructions.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clShowInstructions.Weight = 0.1476923076923077
        '
        'rowAutoStoreASCII
        '
        Me.rowAutoStoreASCII.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell3, Me.clAutoStoreASCII, Me.XrTableCell14, Me.clSlot, Me.XrTableCell10, Me.clAutoStorePassed, Me.XrTableCell6, Me.clAutoStoreLevel})
        Me.rowAutoStoreASCII.Name = "rowAutoStoreASCII"
        Me.rowAutoStoreASCII.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.rowAutoStoreASCII.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.rowAutoStoreASCII.Weight = 0.14285714285714285
        '
        'XrTableCell3
        '
        Me.XrTableCell3.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell3.Name = "XrTableCell3"
        Me.XrTableCell3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell3.Text = "Auto Store ASCII:"
        Me.XrTableCell3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell3.Weight = 0.17384615384615384
        '
        'clAutoStoreASCII
        '
        Me.clAutoStoreASCII.Name = "clAutoStoreASCII"
        Me.clAutoStoreASCII.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clAutoStoreASCII.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clAutoStoreASCII.Weight = 0.05846153846153846
        '
        'XrTableCell14
        '
        Me.XrTableCell14.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell14.Name = "XrTableCell14"
        Me.XrTableCell14.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell14.Text = "Slot:"
        Me.XrTableCell14.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell14.Weight = 0.052307692307692305
        '
        'clSlot
        '
        Me.clSlot.Name = "clSlot"
        Me.clSlot.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clSlot.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clSlot.Weight = 0.09076923076923077
        '
        'XrTableCell10
        '
        Me.XrTableCell10.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell10.Name = "XrTableCell10"
        Me.XrTableCell10.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell10.Text = "Auto Store Passed:"
        Me.XrTableCell10.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell10.Weight = 0.17384615384615384
        '
        'clAutoStorePassed
        '
        Me.clAutoStorePassed.Name = "clAutoStorePassed"
        Me.clAutoStorePassed.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clAutoStorePassed.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clAutoStorePassed.Weight = 0.06153846153846154
        '
        'XrTableCell6
        '
        Me.XrTableCell6.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell6.Name = "XrTableCell6"
        Me.XrTableCell6.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell6.Text = "Auto Store Level:"
        Me.XrTableCell6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell6.Weight = 0.16307692307692306
        '
        'clAutoStoreLevel
        '
        Me.clAutoStoreLevel.Name = "clAutoStoreLevel"
        Me.clAutoStoreLevel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clAutoStoreLevel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clAutoStoreLevel.Weight = 0.22615384615384615
        '
        'rowAutoStoreFile
        '
        Me.rowAutoStoreFile.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell9, Me.clAutoStoreFile, Me.XrTableCell11, Me.clTrackerEnabled, Me.XrTableCell15, Me.clTHPEnabled})
        Me.rowAutoStoreFile.Name = "rowAutoStoreFile"
        Me.rowAutoStoreFile.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 96.0!)
        Me.rowAutoStoreFile.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.rowAutoStoreFile.Weight = 0.14285714285714285
        '
        'XrTableCell9
        '
        Me.XrTableCell9.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell9.Name = "XrTableCell9"
        Me.XrTableCell9.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell9.Text = "Auto Store File:"
        Me.XrTableCell9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell9.Weight = 0.15692307692307692
        '
        'clAutoStoreFile
        '
        Me.clAutoStoreFile.Name = "clAutoStoreFile"
        Me.clAutoStoreFile.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clAutoStoreFile.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clAutoStoreFile.Weight = 0.4076923076923077
        '
        'XrTableCell11
        '
        Me.XrTableCell11.Font = New System.Drawing.Font("Times New Roman", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.XrTableCell11.Name = "XrTableCell11"
        Me.XrTableCell11.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell11.Text = "Tracker Enabled:"
        Me.XrTableCell11.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell11.Weight = 0.16615384615384615
        '
        'clTrackerEnabled
        '
        Me.clTrackerEnabled.Name = "clTrackerEnabled"
        Me.clTrackerEnabled.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clTrackerEnabled.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clTrackerEnabled.Weight = 0.06461538461538462
        '
        'XrTableCell15
        '
        Me.XrTableCell15.Name = "XrTableCell15"
        Me.XrTableCell15.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrTableCell15.Text = "THP Enable:"
        Me.XrTableCell15.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell15.Weight = 0.1276923076923077
        '
        'clTHPEnabled
        '
        Me.clTHPEnabled.Name = "clTHPEnabled"
        Me.clTHPEnabled.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.clTHPEnabled.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.clTHPEnabled.Weight = 0.07692307692307693
        '
        'Subreport1
        '
        Me.Subreport1.LocationFloat = New DevExpress.Utils.PointFloat(2.000014!, 137.7918!)
        Me.Subreport1.Name = "Subreport1"
        Me.Subreport1.SizeF = New System.Drawing.SizeF(100.0!, 23.0!)
        '
        'TopMarginBand1
        '
        Me.TopMarginBand1.HeightF = 100.0!
        Me.TopMarginBand1.Name = "TopMarginBand1"
        '
        'BottomMarginBand1
        '
        Me.BottomMarginBand1.HeightF = 14.58333!
        Me.BottomMarginBand1.Name = "BottomMarginBand1"
        '
        'ReportSequence
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMarginBand1, Me.BottomMarginBand1})
        Me.Margins = New System.Drawing.Printing.Margins(100, 100, 100, 15)
        Me.Version = "15.2"
        CType(Me.tblTop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tblSequence, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clAutoStoreASCII As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clSequenceName As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell13 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell14 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Subreport1 As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents clOrderNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell12 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell9 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clTHPEnabled As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clSequenceId As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents tblSequence As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents tblTop As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell16 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell22 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell24 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clDownBottomZ As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clDownTopZ As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clUpTopZ As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clUpBottomZ As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell20 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clZHomeComp As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell23 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clTopSide As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell21 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clComponentSequence As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell26 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clComparePriority As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell32 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clShowInstructions As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clStopOnFailedComp As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell7 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clSlot As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell10 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clAutoStorePassed As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clAutoStoreLevel As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents rowUpTopZ As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents rowSequenceInfo As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents rowName As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents rowZHomeBetweenComponents As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents rowComponentSequence As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents rowAutoStoreASCII As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents rowAutoStoreFile As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents rowExternal As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell25 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clExt1Enabled As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell28 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clExt2Eanbled As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell33 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clExt3Enabled As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell35 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clExt4Enabled As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clAutoStoreFile As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell11 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clTrackerEnabled As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell15 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents TopMarginBand1 As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMarginBand1 As DevExpress.XtraReports.UI.BottomMarginBand
End Class
