Partial Class ReportComponent
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If (components IsNot Nothing) Then
                components.Dispose()
            End If
            If (m_DataSet IsNot Nothing) Then
                If (m_DataSet.Tables IsNot Nothing) Then
                    For Each dt As System.Data.DataTable In m_DataSet.Tables
                        If (dt IsNot Nothing) Then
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

    'Required by the Report Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Private WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell5 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell7 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell11 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell19 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell25 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell29 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell31 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clOrderNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clConnectionType As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clOpenCheckType As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clNumberOfMerges As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clCompName As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clCompId As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents tblComponent As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents tblFull As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow10 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clTopPinId As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clBottomPinId As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell10 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clPause As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell14 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow12 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell28 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clTopX As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell32 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clTopY As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell36 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clUpTopZ As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell40 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clSeqId As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Subreport1 As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clType As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell12 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clReplacement As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell22 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clSupplier As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell30 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clPartNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell38 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clPartValue As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell44 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clPartPosTolerance As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell48 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clRangesThenPin As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clPackage As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clShortCheck As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clNumberOfLearns As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clNumberOfPins As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell9 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clCorrectionSteps As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clOpenRecheckDepth As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clPinSpacing As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell15 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell17 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell13 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents rowComponentInfo As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents rowName As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents rowType As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents rowPartNumber As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents rowPartTolerance As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents rowConnectionType As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents rowOpenCheckType As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents rowOpenRecheckDepth As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents rowNumberOfMerges As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents rowNumberOfScans As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell18 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clNumberOfScans As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clPartPackage As DevExpress.XtraReports.UI.XRTableCell

End Class
