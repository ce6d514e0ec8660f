Option Strict Off
Option Explicit On

Partial Class FormRangeOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents RadioCurrentPin As System.Windows.Forms.RadioButton
    Friend WithEvents RadioPins As System.Windows.Forms.RadioButton
    Friend WithEvents RadioComponentNets As System.Windows.Forms.RadioButton
    Friend WithEvents RadioSequences As System.Windows.Forms.RadioButton
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.RadioSequences = New System.Windows.Forms.RadioButton
        Me.RadioComponentNets = New System.Windows.Forms.RadioButton
        Me.RadioPins = New System.Windows.Forms.RadioButton
        Me.RadioCurrentPin = New System.Windows.Forms.RadioButton
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RadioSequences)
        Me.GroupBox1.Controls.Add(Me.RadioComponentNets)
        Me.GroupBox1.Controls.Add(Me.RadioPins)
        Me.GroupBox1.Controls.Add(Me.RadioCurrentPin)
        Me.GroupBox1.Location = New System.Drawing.Point(28, 16)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(168, 120)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'RadioSequences
        '
        Me.RadioSequences.Location = New System.Drawing.Point(16, 88)
        Me.RadioSequences.Name = "RadioSequences"
        Me.RadioSequences.Size = New System.Drawing.Size(104, 24)
        Me.RadioSequences.TabIndex = 3
        Me.RadioSequences.Text = "All &Sequences"
        '
        'RadioComponentNets
        '
        Me.RadioComponentNets.Location = New System.Drawing.Point(16, 64)
        Me.RadioComponentNets.Name = "RadioComponentNets"
        Me.RadioComponentNets.Size = New System.Drawing.Size(136, 24)
        Me.RadioComponentNets.TabIndex = 2
        Me.RadioComponentNets.Text = "A&ll Component/Nets"
        '
        'RadioPins
        '
        Me.RadioPins.Location = New System.Drawing.Point(16, 40)
        Me.RadioPins.Name = "RadioPins"
        Me.RadioPins.Size = New System.Drawing.Size(104, 24)
        Me.RadioPins.TabIndex = 1
        Me.RadioPins.Text = "&All Pins"
        '
        'RadioCurrentPin
        '
        Me.RadioCurrentPin.Checked = True
        Me.RadioCurrentPin.Location = New System.Drawing.Point(16, 16)
        Me.RadioCurrentPin.Name = "RadioCurrentPin"
        Me.RadioCurrentPin.Size = New System.Drawing.Size(104, 24)
        Me.RadioCurrentPin.TabIndex = 0
        Me.RadioCurrentPin.TabStop = True
        Me.RadioCurrentPin.Text = "&Current Pin"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(32, 152)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Ignore
        Me.btnCancel.Location = New System.Drawing.Point(120, 152)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Cancel"
        '
        'FormRangeOptions
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(224, 189)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "FormRangeOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add New Range"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
