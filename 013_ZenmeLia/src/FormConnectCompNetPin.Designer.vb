<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormConnectCompNetPin
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents txtMsg As System.Windows.Forms.TextBox
    Friend WithEvents lblSequenceInstructions As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnPrevious As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents rtbInstructionsSeq As System.Windows.Forms.RichTextBox
    Friend WithEvents rtbInstructionsComp As System.Windows.Forms.RichTextBox
    Friend WithEvents rtbInstructionsPin As System.Windows.Forms.RichTextBox
    Friend WithEvents lblPinInstructions As System.Windows.Forms.Label
    Friend WithEvents lblCompNetInstructions As System.Windows.Forms.Label
    Friend WithEvents timerRealtime As System.Windows.Forms.Timer
    Friend WithEvents recInstructionsSeq As DevExpress.XtraRichEdit.RichEditControl
    Friend WithEvents recInstructionsComp As DevExpress.XtraRichEdit.RichEditControl
    Friend WithEvents recInstructionsPin As DevExpress.XtraRichEdit.RichEditControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.txtMsg = New System.Windows.Forms.TextBox()
        Me.lblSequenceInstructions = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnStop = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnPrevious = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.rtbInstructionsSeq = New System.Windows.Forms.RichTextBox()
        Me.rtbInstructionsComp = New System.Windows.Forms.RichTextBox()
        Me.rtbInstructionsPin = New System.Windows.Forms.RichTextBox()
        Me.timerRealtime = New System.Windows.Forms.Timer(Me.components)
        Me.lblPinInstructions = New System.Windows.Forms.Label()
        Me.lblCompNetInstructions = New System.Windows.Forms.Label()
        Me.recInstructionsSeq = New DevExpress.XtraRichEdit.RichEditControl()
        Me.recInstructionsComp = New DevExpress.XtraRichEdit.RichEditControl()
        Me.recInstructionsPin = New DevExpress.XtraRichEdit.RichEditControl()
        Me.SuspendLayout()
        '
        'txtMsg
        '
        Me.txtMsg.BackColor = System.Drawing.SystemColors.Control
        Me.txtMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMsg.Location = New System.Drawing.Point(8, 12)
        Me.txtMsg.Multiline = True
        Me.txtMsg.Name = "txtMsg"
        Me.txtMsg.ReadOnly = True
        Me.txtMsg.Size = New System.Drawing.Size(640, 73)
        Me.txtMsg.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.txtMsg, "Displays a message about how to connect the pin")
        '
        'lblSequenceInstructions
        '
        Me.lblSequenceInstructions.AutoSize = True
        Me.lblSequenceInstructions.Location = New System.Drawing.Point(5, 88)
        Me.lblSequenceInstructions.Name = "lblSequenceInstructions"
        Me.lblSequenceInstructions.Size = New System.Drawing.Size(116, 13)
        Me.lblSequenceInstructions.TabIndex = 1
        Me.lblSequenceInstructions.Text = "Sequence Instructions:"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(451, 514)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(61, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "&OK"
        Me.ToolTip1.SetToolTip(Me.btnOK, "Continues to the next pin to be scanned")
        '
        'btnStop
        '
        Me.btnStop.DialogResult = System.Windows.Forms.DialogResult.Abort
        Me.btnStop.Location = New System.Drawing.Point(518, 514)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(61, 23)
        Me.btnStop.TabIndex = 1
        Me.btnStop.Text = "&Stop"
        Me.ToolTip1.SetToolTip(Me.btnStop, "Stops the scan allowing it to be continued if it is a sequence scan")
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(585, 514)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(61, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Cancel"
        Me.ToolTip1.SetToolTip(Me.btnCancel, "Cancels the scan")
        '
        'btnPrevious
        '
        Me.btnPrevious.DialogResult = System.Windows.Forms.DialogResult.Retry
        Me.btnPrevious.Location = New System.Drawing.Point(330, 514)
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.Size = New System.Drawing.Size(115, 23)
        Me.btnPrevious.TabIndex = 4
        Me.btnPrevious.Text = "&Previous Pin"
        Me.ToolTip1.SetToolTip(Me.btnPrevious, "Returns to the previous pin to enable it to be scanned again")
        '
        'rtbInstructionsSeq
        '
        Me.rtbInstructionsSeq.Location = New System.Drawing.Point(8, 104)
        Me.rtbInstructionsSeq.Name = "rtbInstructionsSeq"
        Me.rtbInstructionsSeq.ReadOnly = True
        Me.rtbInstructionsSeq.Size = New System.Drawing.Size(640, 122)
        Me.rtbInstructionsSeq.TabIndex = 5
        Me.rtbInstructionsSeq.Text = ""
        Me.ToolTip1.SetToolTip(Me.rtbInstructionsSeq, "Sequence instructions set in the Sequence dialog")
        '
        'rtbInstructionsComp
        '
        Me.rtbInstructionsComp.Location = New System.Drawing.Point(8, 245)
        Me.rtbInstructionsComp.Name = "rtbInstructionsComp"
        Me.rtbInstructionsComp.ReadOnly = True
        Me.rtbInstructionsComp.Size = New System.Drawing.Size(640, 122)
        Me.rtbInstructionsComp.TabIndex = 6
        Me.rtbInstructionsComp.Text = ""
        Me.ToolTip1.SetToolTip(Me.rtbInstructionsComp, "Component/Net instructions set in the Component or Net dialog")
        '
        'rtbInstructionsPin
        '
        Me.rtbInstructionsPin.Location = New System.Drawing.Point(8, 386)
        Me.rtbInstructionsPin.Name = "rtbInstructionsPin"
        Me.rtbInstructionsPin.ReadOnly = True
        Me.rtbInstructionsPin.Size = New System.Drawing.Size(640, 122)
        Me.rtbInstructionsPin.TabIndex = 7
        Me.rtbInstructionsPin.Text = ""
        Me.ToolTip1.SetToolTip(Me.rtbInstructionsPin, "Pin Instructions set in the Pin dialog")
        '
        'timerRealtime
        '
        '
        'lblPinInstructions
        '
        Me.lblPinInstructions.AutoSize = True
        Me.lblPinInstructions.Location = New System.Drawing.Point(5, 370)
        Me.lblPinInstructions.Name = "lblPinInstructions"
        Me.lblPinInstructions.Size = New System.Drawing.Size(82, 13)
        Me.lblPinInstructions.TabIndex = 8
        Me.lblPinInstructions.Text = "Pin Instructions:"
        '
        'lblCompNetInstructions
        '
        Me.lblCompNetInstructions.AutoSize = True
        Me.lblCompNetInstructions.Location = New System.Drawing.Point(5, 229)
        Me.lblCompNetInstructions.Name = "lblCompNetInstructions"
        Me.lblCompNetInstructions.Size = New System.Drawing.Size(143, 13)
        Me.lblCompNetInstructions.TabIndex = 9
        Me.lblCompNetInstructions.Text = "Component/Net Instructions:"
        '
        'recInstructionsSeq
        '
        Me.recInstructionsSeq.ActiveViewType = DevExpress.XtraRichEdit.RichEditViewType.Simple
        Me.recInstructionsSeq.Location = New System.Drawing.Point(8, 104)
        Me.recInstructionsSeq.Name = "recInstructionsSeq"
        Me.recInstructionsSeq.ReadOnly = True
        Me.recInstructionsSeq.Size = New System.Drawing.Size(634, 122)
        Me.recInstructionsSeq.TabIndex = 10
        '
        'recInstructionsComp
        '
        Me.recInstructionsComp.ActiveViewType = DevExpress.XtraRichEdit.RichEditViewType.Simple
        Me.recInstructionsComp.Location = New System.Drawing.Point(8, 245)
        Me.recInstructionsComp.Name = "recInstructionsComp"
        Me.recInstructionsComp.ReadOnly = True
        Me.recInstructionsComp.Size = New System.Drawing.Size(638, 122)
        Me.recInstructionsComp.TabIndex = 11
        '
        'recInstructionsPin
        '
        Me.recInstructionsPin.ActiveViewType = DevExpress.XtraRichEdit.RichEditViewType.Simple
        Me.recInstructionsPin.Location = New System.Drawing.Point(8, 386)
        Me.recInstructionsPin.Name = "recInstructionsPin"
        Me.recInstructionsPin.ReadOnly = True
        Me.recInstructionsPin.Size = New System.Drawing.Size(638, 122)
        Me.recInstructionsPin.TabIndex = 12
        '
        'FormConnectCompNetPin
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(654, 540)
        Me.ControlBox = False
        Me.Controls.Add(Me.recInstructionsPin)
        Me.Controls.Add(Me.recInstructionsComp)
        Me.Controls.Add(Me.recInstructionsSeq)
        Me.Controls.Add(Me.lblCompNetInstructions)
        Me.Controls.Add(Me.lblPinInstructions)
        Me.Controls.Add(Me.rtbInstructionsPin)
        Me.Controls.Add(Me.rtbInstructionsComp)
        Me.Controls.Add(Me.rtbInstructionsSeq)
        Me.Controls.Add(Me.btnPrevious)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnStop)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtMsg)
        Me.Controls.Add(Me.lblSequenceInstructions)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(100, 50)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormConnectCompNetPin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Connect Component/Net Pin"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
