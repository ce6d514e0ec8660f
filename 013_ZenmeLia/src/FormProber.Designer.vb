Partial Class FormProber
    Inherits System.Windows.Forms.Form

    Friend WithEvents gbOffsetProbe As System.Windows.Forms.GroupBox
    Friend WithEvents rbOffsetProbeRight As System.Windows.Forms.RadioButton
    Friend WithEvents rbOffsetProbeLeft As System.Windows.Forms.RadioButton
    Friend WithEvents gbTeachHeightProbe As System.Windows.Forms.GroupBox
    Friend WithEvents rbTeachHeightRight As System.Windows.Forms.RadioButton
    Friend WithEvents rbTeachHeightLeft As System.Windows.Forms.RadioButton
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents gbHeadOffset As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtZHeadOffset As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtYHeadOffset As System.Windows.Forms.TextBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents txtXHeadOffset As System.Windows.Forms.TextBox
    Friend WithEvents grpProbeTHP As System.Windows.Forms.GroupBox
    Friend WithEvents chkProbe5VDrive4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkProbe5VDrive3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkProbe5VDrive2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkProbe5VDrive1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkProbe24VDrive3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkProbe24VDrive2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkProbe24VDrive1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkProbeAir As System.Windows.Forms.CheckBox
    Friend WithEvents btnTeachNextComponent As System.Windows.Forms.Button
    Friend WithEvents btnTeachSetNet As System.Windows.Forms.Button
    Friend WithEvents btnImageDisplay100 As System.Windows.Forms.Button
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents btnMoveSequenceDown As System.Windows.Forms.Button
    Friend WithEvents txtStoredSeqZDown As System.Windows.Forms.TextBox
    Friend WithEvents btnSaveSeqZDown As System.Windows.Forms.Button
    Friend WithEvents btnHeightReset As System.Windows.Forms.Button
    Friend WithEvents chkOffsetLiveCamera As System.Windows.Forms.CheckBox
    Friend WithEvents TimerOffsetLiveCamera As System.Windows.Forms.Timer
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents txtTravelTeach1 As System.Windows.Forms.TextBox
    Friend WithEvents rbTravelTeach2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbTravelTeach1 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents btnClearCompUp As System.Windows.Forms.Button
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents btnTeachImage100Percent As System.Windows.Forms.Button
    Friend WithEvents cboCommonPin2 As System.Windows.Forms.ComboBox
    Friend WithEvents cboCommonPin1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents gbTeachConnect As System.Windows.Forms.GroupBox
    Friend WithEvents rbTeachCommon As System.Windows.Forms.RadioButton
    Friend WithEvents rbTeachSignal As System.Windows.Forms.RadioButton

    Public Event CtrlKeyPressed As CtrlKeyPressedEventHandler
    Friend WithEvents chkZ1Signal As System.Windows.Forms.CheckBox
    Friend WithEvents chkChannelA As System.Windows.Forms.CheckBox
    Friend WithEvents chkInternalTracker As System.Windows.Forms.CheckBox
    Friend WithEvents picOffsetVerticalLine As System.Windows.Forms.PictureBox
    Friend WithEvents picOffsetHorizontalLine As System.Windows.Forms.PictureBox
    Friend WithEvents picAlignVerticalLine As System.Windows.Forms.PictureBox
    Friend WithEvents picTeachVerticalLine As System.Windows.Forms.PictureBox
    Friend WithEvents picRealignVerticalLine As System.Windows.Forms.PictureBox
    Friend WithEvents picPanelVerticalLine As System.Windows.Forms.PictureBox
    Friend WithEvents picCameraVerticalLine As System.Windows.Forms.PictureBox

End Class
