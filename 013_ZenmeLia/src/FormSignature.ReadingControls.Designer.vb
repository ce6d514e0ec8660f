Partial Class FormSignature
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code"


    Friend WithEvents btnExternal4HoldImage As System.Windows.Forms.Button
    Friend WithEvents btnExternal4HoldWave As System.Windows.Forms.Button
    Friend WithEvents btnExternal4HoldReading As System.Windows.Forms.Button
    Friend WithEvents chkExternal4ImageRT As System.Windows.Forms.CheckBox
    Friend WithEvents chkExternal4WaveRT As System.Windows.Forms.CheckBox
    Friend WithEvents chkExternal4ReadingRT As System.Windows.Forms.CheckBox
    Friend WithEvents btnExternal4GetImage As System.Windows.Forms.Button
    Friend WithEvents btnExternal4GetWave As System.Windows.Forms.Button
    Friend WithEvents btnExternal4GetReading As System.Windows.Forms.Button
    Friend WithEvents TimerExternalReadingRT As System.Windows.Forms.Timer
    Friend WithEvents TimerExternalWaveformRT As System.Windows.Forms.Timer
    Friend WithEvents TimerExternalImageRT As System.Windows.Forms.Timer
    Friend WithEvents txtExternal1Hold As System.Windows.Forms.TextBox
    Friend WithEvents txtExternal2Hold As System.Windows.Forms.TextBox
    Friend WithEvents txtExternal3Hold As System.Windows.Forms.TextBox
    Friend WithEvents txtExternal4Hold As System.Windows.Forms.TextBox
    Friend WithEvents lblExternal1HoldReading As System.Windows.Forms.Label
    Friend WithEvents lblExternal1Reading As System.Windows.Forms.Label
    Friend WithEvents lblExternal2HoldReading As System.Windows.Forms.Label
    Friend WithEvents lblExternal2Reading As System.Windows.Forms.Label
    Friend WithEvents lblExternal3HoldReading As System.Windows.Forms.Label
    Friend WithEvents lblExternal3Reading As System.Windows.Forms.Label
    Friend WithEvents lblExternal4HoldReading As System.Windows.Forms.Label
    Friend WithEvents lblExternal4Reading As System.Windows.Forms.Label
    Friend WithEvents btnFromComponent As System.Windows.Forms.Button
    Friend WithEvents lblScanResults As System.Windows.Forms.Label
    Friend WithEvents timerExternalSignatureRealtime As System.Windows.Forms.Timer
    Friend WithEvents chkScannerSOD As System.Windows.Forms.CheckBox
    Friend WithEvents btnExternal1SetRange As System.Windows.Forms.Button
    Friend WithEvents btnExternal1FromRange As System.Windows.Forms.Button
    Friend WithEvents btnExternal2SetRange As System.Windows.Forms.Button
    Friend WithEvents btnExternal2FromRange As System.Windows.Forms.Button
    Friend WithEvents btnExternal3SetRange As System.Windows.Forms.Button
    Friend WithEvents btnExternal3FromRange As System.Windows.Forms.Button
    Friend WithEvents btnExternal4SetRange As System.Windows.Forms.Button
    Friend WithEvents btnExternal4FromRange As System.Windows.Forms.Button
    Friend WithEvents btnSignatureTroublesheet As System.Windows.Forms.Button
    Friend WithEvents tcTroublesheet As System.Windows.Forms.TabControl
    Friend WithEvents tabFailed As System.Windows.Forms.TabPage
    Friend WithEvents lstFailedItems As System.Windows.Forms.ListBox
    Friend WithEvents tabRemoved As System.Windows.Forms.TabPage
    Friend WithEvents lstRemovedItems As System.Windows.Forms.ListBox
    Friend WithEvents tabPassed As System.Windows.Forms.TabPage
    Friend WithEvents lstPassedItems As System.Windows.Forms.ListBox
    Friend WithEvents btnTSScanList As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnClearTracker As System.Windows.Forms.Button
    Friend WithEvents btnSetRange As System.Windows.Forms.Button
    Friend WithEvents btnFromRange As System.Windows.Forms.Button
    Friend WithEvents chkTrackerAlt As System.Windows.Forms.CheckBox
    Friend WithEvents btnStoreTracker As System.Windows.Forms.Button
    Friend WithEvents lblTolernace As System.Windows.Forms.Label
    Friend WithEvents cboTolerance As System.Windows.Forms.ComboBox
    Friend WithEvents lblChannel As System.Windows.Forms.Label
    Friend WithEvents cboChannel As System.Windows.Forms.ComboBox
    Friend WithEvents chkRealtime As System.Windows.Forms.CheckBox
    Friend WithEvents chkFilter As System.Windows.Forms.CheckBox
    Friend WithEvents cboSwitchTracker As System.Windows.Forms.ComboBox
#End Region


End Class
