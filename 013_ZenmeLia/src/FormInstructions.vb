' Displays whatever text the caller puts in Tag; OK and Cancel, bound to AcceptButton and
' CancelButton, only set the DialogResult the caller reads.
Option Strict Off
Option Explicit On

''' <summary>
''' Shows the instructions handed over in Tag (RTF or plain text) before a step; OK goes on,
''' Cancel stops the step.
''' </summary>
Public Class FormInstructions
    Inherits System.Windows.Forms.Form

    Friend WithEvents rtbInstructions As System.Windows.Forms.RichTextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.rtbInstructions = New System.Windows.Forms.RichTextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.rtbInstructions.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.rtbInstructions.Location = New System.Drawing.Point(8, 8)
        Me.rtbInstructions.Size = New System.Drawing.Size(464, 300)
        Me.rtbInstructions.ReadOnly = True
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
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "FormInstructions"
        Me.Text = "Instructions"
        Me.ResumeLayout(False)
    End Sub

    Private Sub FormInstructions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sText As String = ConvertToString(Me.Tag)
        Try
            ' Text starting with the RTF header is loaded as RTF; if the control rejects it, the
            ' catch shows the raw text instead.
            If sText.StartsWith("{\rtf") Then
                rtbInstructions.Rtf = sText
            Else
                rtbInstructions.Text = sText
            End If
        Catch ex As Exception
            rtbInstructions.Text = sText
        End Try
    End Sub

End Class
