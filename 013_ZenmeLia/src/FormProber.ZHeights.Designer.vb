Partial Class FormProber
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnForwardRightCamera As System.Windows.Forms.Button
    Friend WithEvents btnRightCamera As System.Windows.Forms.Button
    Friend WithEvents btnBackRightCamera As System.Windows.Forms.Button
    Friend WithEvents btnRealignSave As System.Windows.Forms.Button
    Friend WithEvents btnAlignStoredImg As System.Windows.Forms.Button
    Friend WithEvents btnRealignStoredImg As System.Windows.Forms.Button
    Friend WithEvents txtZPosProber As System.Windows.Forms.TextBox
    Friend WithEvents btnSetCurrentOrigin As System.Windows.Forms.Button
    Friend WithEvents btnSetAddOrigin As System.Windows.Forms.Button
    Friend WithEvents txtCurrentOriginX As System.Windows.Forms.TextBox
    Friend WithEvents txtCurrentOriginY As System.Windows.Forms.TextBox
    Friend WithEvents txtAddOriginX As System.Windows.Forms.TextBox
    Friend WithEvents txtAddOriginY As System.Windows.Forms.TextBox
    Friend WithEvents btnSaveCompZUp As System.Windows.Forms.Button
    Friend WithEvents btnSaveSeqZUp As System.Windows.Forms.Button
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox27 As System.Windows.Forms.GroupBox
    Friend WithEvents txtStoredPinZDown As System.Windows.Forms.TextBox
    Friend WithEvents btnSavePinZDown As System.Windows.Forms.Button
    Friend WithEvents gbComponent As System.Windows.Forms.GroupBox
    Friend WithEvents txtStoredSeqZUp As System.Windows.Forms.TextBox
    Friend WithEvents txtStoredCompZUp As System.Windows.Forms.TextBox
    Friend WithEvents btnSaveAllPinZDown As System.Windows.Forms.Button
    Friend WithEvents chkZMotor As System.Windows.Forms.CheckBox
    Friend WithEvents chkZLimit As System.Windows.Forms.CheckBox
    Friend WithEvents cboMode As System.Windows.Forms.ComboBox
    Friend WithEvents txtXPosProbe As System.Windows.Forms.TextBox
    Friend WithEvents txtYPosProbe As System.Windows.Forms.TextBox
    Friend WithEvents btnMoveCompNetUp As System.Windows.Forms.Button
    Friend WithEvents txtTravelPanel As System.Windows.Forms.TextBox
    Friend WithEvents txtYPosPanel As System.Windows.Forms.TextBox
    Friend WithEvents txtXPosPanel As System.Windows.Forms.TextBox
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents chkLiveCamera As System.Windows.Forms.CheckBox
    Friend WithEvents TimerLiveCamera As System.Windows.Forms.Timer
    Friend WithEvents LblStored As System.Windows.Forms.Label
    Friend WithEvents lblRealignStored As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtCameraStatus As System.Windows.Forms.TextBox
    Friend WithEvents cboZTravelOffset As System.Windows.Forms.ComboBox
    Friend WithEvents cboZTravelTeachHeight As System.Windows.Forms.ComboBox
    Friend WithEvents cboZTravelProber As System.Windows.Forms.ComboBox
    Friend WithEvents btnMovePinDown As System.Windows.Forms.Button
    Friend WithEvents btnMoveSequenceUp As System.Windows.Forms.Button

End Class
