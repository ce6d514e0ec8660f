' On load, splits the tab-separated general defaults and shows just one of two editors that share
' the same position, size and anchors, hiding the other.
Option Strict Off
Option Explicit On

''' <summary>
''' Edits the instructions of one stimulus step: in the rich edit control when general option 23
''' is "True", else in the text box. OK keeps the edit.
''' </summary>
Public Class FormStimulusInstructions
    Inherits System.Windows.Forms.Form

    Friend WithEvents rtbInstructions As System.Windows.Forms.RichTextBox
    Friend WithEvents recInstructions As DevExpress.XtraRichEdit.RichEditControl
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.rtbInstructions = New System.Windows.Forms.RichTextBox
        Me.recInstructions = New DevExpress.XtraRichEdit.RichEditControl
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.rtbInstructions.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.rtbInstructions.Location = New System.Drawing.Point(8, 8)
        Me.rtbInstructions.Size = New System.Drawing.Size(464, 300)
        Me.recInstructions.Anchor = Me.rtbInstructions.Anchor
        Me.recInstructions.Location = New System.Drawing.Point(8, 8)
        Me.recInstructions.Size = New System.Drawing.Size(464, 300)
        Me.btnOK.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(316, 318)
        Me.btnOK.Size = New System.Drawing.Size(75, 25)
        Me.btnOK.Text = "OK"
        Me.btnCancel.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(397, 318)
        Me.btnCancel.Size = New System.Drawing.Size(75, 25)
        Me.btnCancel.Text = "Cancel"
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(480, 352)
        Me.Controls.Add(Me.rtbInstructions)
        Me.Controls.Add(Me.recInstructions)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "FormStimulusInstructions"
        Me.Text = "Stimulus Instructions"
        Me.ResumeLayout(False)
    End Sub

    Private Sub FormStimulusInstructions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sToken() As String = Split(g_Defaults.GetGeneralDefaults(), vbTab)
        ' The Length check keeps a defaults string with fewer than 24 fields from throwing; in
        ' that case, or for any value other than "True", the text box is shown.
        Dim bRich As Boolean = sToken.Length >= 24 AndAlso sToken(23) = "True"
        recInstructions.Visible = bRich
        rtbInstructions.Visible = Not bRich
    End Sub

End Class
