Partial Class FormSigAssist
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents txtSigInfo As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents txtScans As System.Windows.Forms.TextBox
    Friend WithEvents btnCopy As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.txtSigInfo = New System.Windows.Forms.TextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.txtScans = New System.Windows.Forms.TextBox
        Me.btnCopy = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'txtSigInfo
        '
        Me.txtSigInfo.BackColor = System.Drawing.SystemColors.Window
        Me.txtSigInfo.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSigInfo.Location = New System.Drawing.Point(8, 8)
        Me.txtSigInfo.Multiline = True
        Me.txtSigInfo.Name = "txtSigInfo"
        Me.txtSigInfo.ReadOnly = True
        Me.txtSigInfo.Size = New System.Drawing.Size(736, 70)
        Me.txtSigInfo.TabIndex = 2
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(296, 280)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "&OK"
        Me.ToolTip1.SetToolTip(Me.btnOK, "Closes the dialog ")
        '
        'txtScans
        '
        Me.txtScans.BackColor = System.Drawing.SystemColors.Window
        Me.txtScans.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtScans.Location = New System.Drawing.Point(8, 88)
        Me.txtScans.Multiline = True
        Me.txtScans.Name = "txtScans"
        Me.txtScans.ReadOnly = True
        Me.txtScans.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtScans.Size = New System.Drawing.Size(736, 184)
        Me.txtScans.TabIndex = 1
        '
        'btnCopy
        '
        Me.btnCopy.Location = New System.Drawing.Point(408, 280)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(80, 24)
        Me.btnCopy.TabIndex = 3
        Me.btnCopy.Text = "&Copy"
        Me.ToolTip1.SetToolTip(Me.btnCopy, "Copies the information to the Windows Clipboard")
        '
        'FormSigAssist
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(754, 311)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnCopy)
        Me.Controls.Add(Me.txtScans)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtSigInfo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "FormSigAssist"
        Me.Text = "SigAssist(TM)"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
