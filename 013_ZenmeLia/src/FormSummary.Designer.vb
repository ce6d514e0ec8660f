<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSummary
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtScanned As System.Windows.Forms.TextBox
    Friend WithEvents txtFailed As System.Windows.Forms.TextBox
    Friend WithEvents txtRemoved As System.Windows.Forms.TextBox
    Friend WithEvents txtNotScanned As System.Windows.Forms.TextBox
    Friend WithEvents txtPassed As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents txtScanDateTime As System.Windows.Forms.TextBox
    Friend WithEvents txtSerialNumber As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtNoRef As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.txtNoRef = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtScanDateTime = New System.Windows.Forms.TextBox
        Me.txtSerialNumber = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtPassed = New System.Windows.Forms.TextBox
        Me.txtNotScanned = New System.Windows.Forms.TextBox
        Me.txtRemoved = New System.Windows.Forms.TextBox
        Me.txtFailed = New System.Windows.Forms.TextBox
        Me.txtScanned = New System.Windows.Forms.TextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(160, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Component/Net Scanned"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 156)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(160, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Component/Net Removed"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 180)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(160, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Component/Net Not Scanned"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 132)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(160, 16)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Component/Net Failed"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 108)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(160, 16)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Component/Net Passed"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.txtNoRef)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.txtScanDateTime)
        Me.Panel1.Controls.Add(Me.txtSerialNumber)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.txtPassed)
        Me.Panel1.Controls.Add(Me.txtNotScanned)
        Me.Panel1.Controls.Add(Me.txtRemoved)
        Me.Panel1.Controls.Add(Me.txtFailed)
        Me.Panel1.Controls.Add(Me.txtScanned)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Location = New System.Drawing.Point(8, 8)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(320, 208)
        Me.Panel1.TabIndex = 1
        '
        'txtNoRef
        '
        Me.txtNoRef.BackColor = System.Drawing.SystemColors.HighlightText
        Me.txtNoRef.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtNoRef.Location = New System.Drawing.Point(176, 82)
        Me.txtNoRef.Name = "txtNoRef"
        Me.txtNoRef.ReadOnly = True
        Me.txtNoRef.Size = New System.Drawing.Size(128, 20)
        Me.txtNoRef.TabIndex = 15
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 82)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(160, 16)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "Component/Net No Reference"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtScanDateTime
        '
        Me.txtScanDateTime.BackColor = System.Drawing.SystemColors.HighlightText
        Me.txtScanDateTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtScanDateTime.Location = New System.Drawing.Point(176, 32)
        Me.txtScanDateTime.Name = "txtScanDateTime"
        Me.txtScanDateTime.ReadOnly = True
        Me.txtScanDateTime.Size = New System.Drawing.Size(128, 20)
        Me.txtScanDateTime.TabIndex = 13
        '
        'txtSerialNumber
        '
        Me.txtSerialNumber.BackColor = System.Drawing.SystemColors.HighlightText
        Me.txtSerialNumber.Location = New System.Drawing.Point(176, 8)
        Me.txtSerialNumber.Name = "txtSerialNumber"
        Me.txtSerialNumber.ReadOnly = True
        Me.txtSerialNumber.Size = New System.Drawing.Size(128, 20)
        Me.txtSerialNumber.TabIndex = 12
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(160, 16)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Serial Number"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 32)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(160, 16)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "Scan Date/Time"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPassed
        '
        Me.txtPassed.BackColor = System.Drawing.SystemColors.HighlightText
        Me.txtPassed.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtPassed.Location = New System.Drawing.Point(176, 108)
        Me.txtPassed.Name = "txtPassed"
        Me.txtPassed.ReadOnly = True
        Me.txtPassed.Size = New System.Drawing.Size(128, 20)
        Me.txtPassed.TabIndex = 9
        '
        'txtNotScanned
        '
        Me.txtNotScanned.BackColor = System.Drawing.SystemColors.HighlightText
        Me.txtNotScanned.Location = New System.Drawing.Point(176, 180)
        Me.txtNotScanned.Name = "txtNotScanned"
        Me.txtNotScanned.ReadOnly = True
        Me.txtNotScanned.Size = New System.Drawing.Size(128, 20)
        Me.txtNotScanned.TabIndex = 8
        '
        'txtRemoved
        '
        Me.txtRemoved.BackColor = System.Drawing.SystemColors.HighlightText
        Me.txtRemoved.Location = New System.Drawing.Point(176, 156)
        Me.txtRemoved.Name = "txtRemoved"
        Me.txtRemoved.ReadOnly = True
        Me.txtRemoved.Size = New System.Drawing.Size(128, 20)
        Me.txtRemoved.TabIndex = 7
        '
        'txtFailed
        '
        Me.txtFailed.BackColor = System.Drawing.SystemColors.HighlightText
        Me.txtFailed.ForeColor = System.Drawing.Color.Red
        Me.txtFailed.Location = New System.Drawing.Point(176, 132)
        Me.txtFailed.Name = "txtFailed"
        Me.txtFailed.ReadOnly = True
        Me.txtFailed.Size = New System.Drawing.Size(128, 20)
        Me.txtFailed.TabIndex = 6
        '
        'txtScanned
        '
        Me.txtScanned.BackColor = System.Drawing.SystemColors.HighlightText
        Me.txtScanned.Location = New System.Drawing.Point(176, 56)
        Me.txtScanned.Name = "txtScanned"
        Me.txtScanned.ReadOnly = True
        Me.txtScanned.Size = New System.Drawing.Size(128, 20)
        Me.txtScanned.TabIndex = 5
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(130, 222)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "&OK"
        '
        'FormSummary
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(336, 257)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "FormSummary"
        Me.Text = "Summary"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
