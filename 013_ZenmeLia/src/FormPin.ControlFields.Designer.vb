Partial Class FormPin
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents grpCommon As System.Windows.Forms.GroupBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents txtCommonProbeX As System.Windows.Forms.TextBox
    Friend WithEvents txtCommonProbeY As System.Windows.Forms.TextBox
    Friend WithEvents txtCommonProbeZ As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtNetName As System.Windows.Forms.TextBox
End Class
