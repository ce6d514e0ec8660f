<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormConvertMDB
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtvdb4Path = New System.Windows.Forms.TextBox()
        Me.txtMDBPath = New System.Windows.Forms.TextBox()
        Me.btnConvert = New System.Windows.Forms.Button()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.txtStart = New System.Windows.Forms.TextBox()
        Me.txtEnd = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkLogErrorsOnly = New System.Windows.Forms.CheckBox()
        Me.chkShowDetail = New System.Windows.Forms.CheckBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'txtvdb4Path
        '
        Me.txtvdb4Path.Location = New System.Drawing.Point(12, 26)
        Me.txtvdb4Path.Name = "txtvdb4Path"
        Me.txtvdb4Path.Size = New System.Drawing.Size(600, 20)
        Me.txtvdb4Path.TabIndex = 1
        Me.txtvdb4Path.Text = "C:\Users\jdoe.example\Desktop\Test.hwdb"
        '
        'txtMDBPath
        '
        Me.txtMDBPath.Location = New System.Drawing.Point(12, 68)
        Me.txtMDBPath.Name = "txtMDBPath"
        Me.txtMDBPath.Size = New System.Drawing.Size(600, 20)
        Me.txtMDBPath.TabIndex = 2
        Me.txtMDBPath.Text = "C:\ZenmeLia 4 VS2010\Projects\HWVDB4ConvertTest\TutorialTest.MDB"
        '
        'btnConvert
        '
        Me.btnConvert.Location = New System.Drawing.Point(456, 329)
        Me.btnConvert.Name = "btnConvert"
        Me.btnConvert.Size = New System.Drawing.Size(75, 23)
        Me.btnConvert.TabIndex = 3
        Me.btnConvert.Text = "Convert"
        Me.btnConvert.UseVisualStyleBackColor = True
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Location = New System.Drawing.Point(13, 125)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ReadOnly = True
        Me.RichTextBox1.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.RichTextBox1.Size = New System.Drawing.Size(599, 197)
        Me.RichTextBox1.TabIndex = 4
        Me.RichTextBox1.Text = ""
        '
        'txtStart
        '
        Me.txtStart.Location = New System.Drawing.Point(13, 329)
        Me.txtStart.Name = "txtStart"
        Me.txtStart.Size = New System.Drawing.Size(100, 20)
        Me.txtStart.TabIndex = 5
        '
        'txtEnd
        '
        Me.txtEnd.Location = New System.Drawing.Point(133, 328)
        Me.txtEnd.Name = "txtEnd"
        Me.txtEnd.Size = New System.Drawing.Size(100, 20)
        Me.txtEnd.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 49)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(83, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "MDB Database:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 7)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(93, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "HWDB Database:"
        '
        'chkLogErrorsOnly
        '
        Me.chkLogErrorsOnly.AutoSize = True
        Me.chkLogErrorsOnly.Location = New System.Drawing.Point(16, 99)
        Me.chkLogErrorsOnly.Name = "chkLogErrorsOnly"
        Me.chkLogErrorsOnly.Size = New System.Drawing.Size(93, 17)
        Me.chkLogErrorsOnly.TabIndex = 9
        Me.chkLogErrorsOnly.Text = "Log Error Only"
        Me.chkLogErrorsOnly.UseVisualStyleBackColor = True
        '
        'chkShowDetail
        '
        Me.chkShowDetail.AutoSize = True
        Me.chkShowDetail.Location = New System.Drawing.Point(115, 99)
        Me.chkShowDetail.Name = "chkShowDetail"
        Me.chkShowDetail.Size = New System.Drawing.Size(83, 17)
        Me.chkShowDetail.TabIndex = 10
        Me.chkShowDetail.Text = "Show Detail"
        Me.chkShowDetail.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(537, 329)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 3
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'FormConvertMDB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(624, 361)
        Me.Controls.Add(Me.chkShowDetail)
        Me.Controls.Add(Me.chkLogErrorsOnly)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtEnd)
        Me.Controls.Add(Me.txtStart)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnConvert)
        Me.Controls.Add(Me.txtMDBPath)
        Me.Controls.Add(Me.txtvdb4Path)
        Me.Name = "FormConvertMDB"
        Me.Text = "ZenmeLia Convert MDB to HWDB"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtvdb4Path As System.Windows.Forms.TextBox
    Friend WithEvents txtMDBPath As System.Windows.Forms.TextBox
    Friend WithEvents btnConvert As System.Windows.Forms.Button
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents txtStart As System.Windows.Forms.TextBox
    Friend WithEvents txtEnd As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkLogErrorsOnly As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowDetail As System.Windows.Forms.CheckBox
    Friend WithEvents btnClose As System.Windows.Forms.Button

End Class
