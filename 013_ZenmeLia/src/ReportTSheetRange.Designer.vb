Partial Class ReportTSheetRange
    Inherits DevExpress.XtraReports.UI.XtraReport

    Friend WithEvents clRFBLbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clRefFwdBrkDwn As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow7 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents clAreaLbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clArea As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clDeviationLbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clDeviation As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow8 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents clRefSDTLbl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clRefScanDatetime As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents xrPicture As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents clSigResistance As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clRefResistance As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clRangeId As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents clRangeNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell13 As DevExpress.XtraReports.UI.XRTableCell
End Class
