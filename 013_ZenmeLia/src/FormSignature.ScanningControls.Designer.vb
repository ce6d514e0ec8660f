Partial Class FormSignature
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtElapsedSCAN As System.Windows.Forms.TextBox
    Friend WithEvents txtEstimatedSCAN As System.Windows.Forms.TextBox
    Friend WithEvents txtRemainingSCAN As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents chkStopOnFailureSCAN As System.Windows.Forms.CheckBox
    Friend WithEvents picTrackerSignature As System.Windows.Forms.PictureBox
    Friend WithEvents picScannerSignature As System.Windows.Forms.PictureBox
    Friend WithEvents PanelSigScanner As System.Windows.Forms.Panel
    Friend WithEvents cboTestRelay As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents btnScan As System.Windows.Forms.Button
    Friend WithEvents timerRealTime As System.Windows.Forms.Timer
    Friend WithEvents timerScan As System.Windows.Forms.Timer
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents btnStore As System.Windows.Forms.Button
    Friend WithEvents picScanningSignature As System.Windows.Forms.PictureBox
    Friend WithEvents txtOperator As System.Windows.Forms.TextBox
    Friend WithEvents txtSerialNumber As System.Windows.Forms.TextBox
    Friend WithEvents timerSignatureRealtime As System.Windows.Forms.Timer
    Friend WithEvents timerScanning As System.Windows.Forms.Timer
    Friend WithEvents timerFootSwitch As System.Windows.Forms.Timer
    Friend WithEvents gbSigScale As System.Windows.Forms.GroupBox
    Friend WithEvents PanelTS As System.Windows.Forms.Panel
    Friend WithEvents gbTSScale As System.Windows.Forms.GroupBox
    Friend WithEvents rtbCopyTemp As System.Windows.Forms.RichTextBox
    Friend WithEvents btnCopyTS As System.Windows.Forms.Button
    Friend WithEvents lblResults As System.Windows.Forms.Label
    Friend WithEvents tabPreview As System.Windows.Forms.TabPage
    Friend WithEvents panelSigPreview As System.Windows.Forms.Panel
    Friend WithEvents timerPreview As System.Windows.Forms.Timer
    Friend WithEvents picPreviewSignature As System.Windows.Forms.PictureBox
    Friend WithEvents chkPreviewRealtime As System.Windows.Forms.CheckBox
    Friend WithEvents btnPreviewGetSignature As System.Windows.Forms.Button
    Friend WithEvents panelPreviewControls As System.Windows.Forms.Panel
    Friend WithEvents timerScanningElapsed As System.Timers.Timer
    Friend WithEvents lblPulseWidth As System.Windows.Forms.Label
    Friend WithEvents lblPulseLEvel As System.Windows.Forms.Label
    Friend WithEvents lblPulseDC As System.Windows.Forms.Label
    Friend WithEvents chkScanContinuous As System.Windows.Forms.CheckBox
    Friend WithEvents lblPass As System.Windows.Forms.Label
    Friend WithEvents txtScanPasses As System.Windows.Forms.TextBox
    Friend WithEvents chkScanList As System.Windows.Forms.CheckBox

End Class
