Partial Class FormSequence
    Inherits System.Windows.Forms.Form

    Friend WithEvents recInstructions As DevExpress.XtraRichEdit.RichEditControl
    Friend WithEvents recStimulusInstructions2 As DevExpress.XtraRichEdit.RichEditControl
    Friend WithEvents recStimulusInstructions3 As DevExpress.XtraRichEdit.RichEditControl
    Friend WithEvents recStimulusInstructions4 As DevExpress.XtraRichEdit.RichEditControl
    Friend WithEvents recStimulusInstructions5 As DevExpress.XtraRichEdit.RichEditControl
    Friend WithEvents recStimulusInstructions6 As DevExpress.XtraRichEdit.RichEditControl
    Friend WithEvents recStimulusInstructions7 As DevExpress.XtraRichEdit.RichEditControl
    Friend WithEvents recStimulusInstructions8 As DevExpress.XtraRichEdit.RichEditControl
    Friend WithEvents recStimulusInstructions1 As DevExpress.XtraRichEdit.RichEditControl
    Friend WithEvents btnInstructionsFileLoad As System.Windows.Forms.Button
    Public Sub New(ByVal flag As Boolean)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_forEdit = flag
        m_OrderNumber = 0


    End Sub

    Public Sub New(ByVal OrderNumber As Integer)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_OrderNumber = OrderNumber
        m_forEdit = False
    End Sub


    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txtBottomPxlX As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnButtons As System.Windows.Forms.Button

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtBottomName As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tabTop As System.Windows.Forms.TabPage
    Friend WithEvents tabBottom As System.Windows.Forms.TabPage
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents lblSlot As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents chkStoreAscii As System.Windows.Forms.CheckBox
    Friend WithEvents chkStorePassed As System.Windows.Forms.CheckBox
    Friend WithEvents chkStopOnFailed As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents txtAT1Y As System.Windows.Forms.TextBox
    Friend WithEvents txtAT2X As System.Windows.Forms.TextBox
    Friend WithEvents txtAT2Y As System.Windows.Forms.TextBox
    Friend WithEvents txtDownTZ As System.Windows.Forms.TextBox
    Friend WithEvents txtAT1X As System.Windows.Forms.TextBox
    Friend WithEvents LabelDownTopZ As System.Windows.Forms.Label
    Friend WithEvents txtAB1Y As System.Windows.Forms.TextBox
    Friend WithEvents txtAB2X As System.Windows.Forms.TextBox
    Friend WithEvents txtAB2Y As System.Windows.Forms.TextBox
    Friend WithEvents txtUpBZ As System.Windows.Forms.TextBox
    Friend WithEvents txtDownBZ As System.Windows.Forms.TextBox
    Friend WithEvents txtAB1X As System.Windows.Forms.TextBox
    Friend WithEvents chkShowIns As System.Windows.Forms.CheckBox
    Friend WithEvents chkZHome As System.Windows.Forms.CheckBox
    Friend WithEvents picTop2 As System.Windows.Forms.PictureBox
    Friend WithEvents picTop1 As System.Windows.Forms.PictureBox
    Friend WithEvents picBottom2 As System.Windows.Forms.PictureBox
    Friend WithEvents picBottom1 As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cboLevel As System.Windows.Forms.ComboBox
    Friend WithEvents cboPriority As System.Windows.Forms.ComboBox
    Friend WithEvents cboSlot As System.Windows.Forms.ComboBox
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents txtSeqId As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtOrderNumber As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnDelSignature As System.Windows.Forms.Button
    Protected Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog

End Class
