Partial Class FormComponent
    Inherits System.Windows.Forms.Form

    Friend WithEvents cboOpenRecheckDepth As System.Windows.Forms.ComboBox
    Friend WithEvents txtCompNetId As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtPinSpacing As System.Windows.Forms.TextBox
    Friend WithEvents cboShortCheckType As System.Windows.Forms.ComboBox
    Friend WithEvents cboCorrectionSteps As System.Windows.Forms.ComboBox
    Friend WithEvents btnDelSig As System.Windows.Forms.Button
    Friend WithEvents btnToLibrary As System.Windows.Forms.Button
    Friend WithEvents btnFromLibrary As System.Windows.Forms.Button

End Class
