Partial Class frmDorrovel
    Inherits System.Windows.Forms.Form

    Friend WithEvents pSButton As System.Windows.Forms.PictureBox
    Friend WithEvents pCButton As System.Windows.Forms.PictureBox
    Friend WithEvents pNButton As System.Windows.Forms.PictureBox
    Friend WithEvents mnuSequenceButtons As System.Windows.Forms.MenuItem
    Friend WithEvents mnuComponentNetButtons As System.Windows.Forms.MenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents mnuHWHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTutorials As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSupport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProgramUpdate As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHWWebSite As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReportTree As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReportNetList As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReportTroublesheet As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReportStatistics As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReportScan As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReportBOM As System.Windows.Forms.MenuItem
    Friend WithEvents mnuToolsMaintenanceProTrack As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditBoard As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTesterPane As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewToolbarsFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewToolbarsEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReportsSiganture As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewToolbarsBoardButton As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewToolbarsAction As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewToolbarsNextPrevious As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewToolbarsSequenceButton As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewToolbarsComponentNetButton As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewToolbars As System.Windows.Forms.MenuItem
    Friend WithEvents mnuToolsSoftwareActivation As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuView As System.Windows.Forms.MenuItem
    Friend WithEvents mnuActions As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTools As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWindow As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpTutorialsCADImport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpTutorialsWorkstation As System.Windows.Forms.MenuItem
    Friend WithEvents mnuManual As System.Windows.Forms.MenuItem
    Friend WithEvents mnuToolsMaintenanceSensoray2250 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSelectAll As System.Windows.Forms.MenuItem
    Friend WithEvents mnuToolsMaintenanceTrackerModel30Diagnostics As System.Windows.Forms.MenuItem
    Friend WithEvents mnuResetPanes As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileSaveCopy As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpMaintenance As System.Windows.Forms.MenuItem

End Class
