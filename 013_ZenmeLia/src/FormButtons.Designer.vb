<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormButtons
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtButtonId = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.chkEnabled = New System.Windows.Forms.CheckBox()
        Me.btnFileBrowse = New System.Windows.Forms.Button()
        Me.btnIconBrowse = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtButtonLevel = New System.Windows.Forms.TextBox()
        Me.txtParentId = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtCaption = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtFilePath = New System.Windows.Forms.TextBox()
        Me.txtCommand = New System.Windows.Forms.TextBox()
        Me.txtIconPath = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnProgramBrowse = New System.Windows.Forms.Button()
        Me.txtTooltip = New System.Windows.Forms.TextBox()
        Me.chkStoreFile = New System.Windows.Forms.CheckBox()
        Me.chkStoreIcon = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnLoadFile = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnLoadIcon = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btnPrevious = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnAddNew = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnhelp = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(223, 46)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Button ID"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtButtonId
        '
        Me.txtButtonId.Location = New System.Drawing.Point(311, 46)
        Me.txtButtonId.Name = "txtButtonId"
        Me.txtButtonId.ReadOnly = True
        Me.txtButtonId.Size = New System.Drawing.Size(104, 20)
        Me.txtButtonId.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.txtButtonId, "System created unique number to identify each button")
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.chkEnabled)
        Me.Panel1.Controls.Add(Me.btnFileBrowse)
        Me.Panel1.Controls.Add(Me.btnIconBrowse)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.txtButtonId)
        Me.Panel1.Controls.Add(Me.Label11)
        Me.Panel1.Controls.Add(Me.txtButtonLevel)
        Me.Panel1.Controls.Add(Me.txtParentId)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.txtCaption)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.txtFilePath)
        Me.Panel1.Controls.Add(Me.txtCommand)
        Me.Panel1.Controls.Add(Me.txtIconPath)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.btnProgramBrowse)
        Me.Panel1.Location = New System.Drawing.Point(8, 8)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(432, 216)
        Me.Panel1.TabIndex = 0
        '
        'chkEnabled
        '
        Me.chkEnabled.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkEnabled.Location = New System.Drawing.Point(16, 48)
        Me.chkEnabled.Name = "chkEnabled"
        Me.chkEnabled.Size = New System.Drawing.Size(102, 24)
        Me.chkEnabled.TabIndex = 2
        Me.chkEnabled.Text = "&Enabled"
        Me.ToolTip1.SetToolTip(Me.chkEnabled, "Checked to enable the button , Uncheck to disable the button")
        '
        'btnFileBrowse
        '
        Me.btnFileBrowse.Location = New System.Drawing.Point(336, 144)
        Me.btnFileBrowse.Name = "btnFileBrowse"
        Me.btnFileBrowse.Size = New System.Drawing.Size(80, 23)
        Me.btnFileBrowse.TabIndex = 9
        Me.btnFileBrowse.Text = "Browse..."
        Me.ToolTip1.SetToolTip(Me.btnFileBrowse, "the file path of the file to be used.")
        '
        'btnIconBrowse
        '
        Me.btnIconBrowse.Location = New System.Drawing.Point(336, 176)
        Me.btnIconBrowse.Name = "btnIconBrowse"
        Me.btnIconBrowse.Size = New System.Drawing.Size(80, 23)
        Me.btnIconBrowse.TabIndex = 11
        Me.btnIconBrowse.Text = "Browse..."
        Me.ToolTip1.SetToolTip(Me.btnIconBrowse, "Select the file path of the icon to be used.")
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(15, 13)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(88, 20)
        Me.Label11.TabIndex = 21
        Me.Label11.Text = "Button Level"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtButtonLevel
        '
        Me.txtButtonLevel.Location = New System.Drawing.Point(103, 13)
        Me.txtButtonLevel.Name = "txtButtonLevel"
        Me.txtButtonLevel.ReadOnly = True
        Me.txtButtonLevel.Size = New System.Drawing.Size(104, 20)
        Me.txtButtonLevel.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.txtButtonLevel, "The tree level of the button")
        '
        'txtParentId
        '
        Me.txtParentId.Location = New System.Drawing.Point(311, 14)
        Me.txtParentId.Name = "txtParentId"
        Me.txtParentId.ReadOnly = True
        Me.txtParentId.Size = New System.Drawing.Size(104, 20)
        Me.txtParentId.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.txtParentId, "System created unique number to identify the buttons parent item")
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(223, 14)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(88, 20)
        Me.Label10.TabIndex = 19
        Me.Label10.Text = "Parent ID"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(16, 80)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(88, 20)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "Caption"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtCaption
        '
        Me.txtCaption.Location = New System.Drawing.Point(104, 80)
        Me.txtCaption.Name = "txtCaption"
        Me.txtCaption.Size = New System.Drawing.Size(104, 20)
        Me.txtCaption.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.txtCaption, "This is the text that is displayed on the button")
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 144)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 20)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "File Path"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(16, 112)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(88, 20)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Command Line"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFilePath
        '
        Me.txtFilePath.Location = New System.Drawing.Point(104, 144)
        Me.txtFilePath.Name = "txtFilePath"
        Me.txtFilePath.Size = New System.Drawing.Size(224, 20)
        Me.txtFilePath.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.txtFilePath, "The file path of the file to be loaded by the command line and stored in the database if selected")
        '
        'txtCommand
        '
        Me.txtCommand.Location = New System.Drawing.Point(104, 112)
        Me.txtCommand.Name = "txtCommand"
        Me.txtCommand.Size = New System.Drawing.Size(224, 20)
        Me.txtCommand.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.txtCommand, "This is the path to the program that is to be run.")
        '
        'txtIconPath
        '
        Me.txtIconPath.Location = New System.Drawing.Point(104, 176)
        Me.txtIconPath.Name = "txtIconPath"
        Me.txtIconPath.Size = New System.Drawing.Size(224, 20)
        Me.txtIconPath.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.txtIconPath, "The file path of the icon to be used for the button and stored in the database if selected")
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 176)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(88, 20)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Icon File Path"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnProgramBrowse
        '
        Me.btnProgramBrowse.Location = New System.Drawing.Point(336, 112)
        Me.btnProgramBrowse.Name = "btnProgramBrowse"
        Me.btnProgramBrowse.Size = New System.Drawing.Size(80, 23)
        Me.btnProgramBrowse.TabIndex = 7
        Me.btnProgramBrowse.Text = "Browse..."
        Me.ToolTip1.SetToolTip(Me.btnProgramBrowse, "Select the Command Line file path of the file to be executed")
        '
        'txtTooltip
        '
        Me.txtTooltip.Location = New System.Drawing.Point(16, 16)
        Me.txtTooltip.MaxLength = 255
        Me.txtTooltip.Multiline = True
        Me.txtTooltip.Name = "txtTooltip"
        Me.txtTooltip.Size = New System.Drawing.Size(400, 56)
        Me.txtTooltip.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.txtTooltip, "This is the tool tip for the button")
        '
        'chkStoreFile
        '
        Me.chkStoreFile.Location = New System.Drawing.Point(16, 16)
        Me.chkStoreFile.Name = "chkStoreFile"
        Me.chkStoreFile.Size = New System.Drawing.Size(88, 24)
        Me.chkStoreFile.TabIndex = 0
        Me.chkStoreFile.Text = "Store &File"
        Me.ToolTip1.SetToolTip(Me.chkStoreFile, "Checked to store the file in the database, unchecked access from FilePath")
        '
        'chkStoreIcon
        '
        Me.chkStoreIcon.Location = New System.Drawing.Point(16, 16)
        Me.chkStoreIcon.Name = "chkStoreIcon"
        Me.chkStoreIcon.Size = New System.Drawing.Size(88, 24)
        Me.chkStoreIcon.TabIndex = 0
        Me.chkStoreIcon.Text = "Store &Icon"
        Me.ToolTip1.SetToolTip(Me.chkStoreIcon, "Checked to store the file in the database, unchecked access from File Path")
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnLoadFile)
        Me.GroupBox1.Controls.Add(Me.chkStoreFile)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 328)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(208, 48)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Store File in Database"
        '
        'btnLoadFile
        '
        Me.btnLoadFile.Enabled = False
        Me.btnLoadFile.Location = New System.Drawing.Point(112, 16)
        Me.btnLoadFile.Name = "btnLoadFile"
        Me.btnLoadFile.Size = New System.Drawing.Size(80, 23)
        Me.btnLoadFile.TabIndex = 1
        Me.btnLoadFile.Text = "Load File..."
        Me.ToolTip1.SetToolTip(Me.btnLoadFile, "Loads the specified file into the database.")
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnLoadIcon)
        Me.GroupBox2.Controls.Add(Me.chkStoreIcon)
        Me.GroupBox2.Location = New System.Drawing.Point(232, 328)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(208, 48)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Store Icon in Database"
        '
        'btnLoadIcon
        '
        Me.btnLoadIcon.Enabled = False
        Me.btnLoadIcon.Location = New System.Drawing.Point(112, 16)
        Me.btnLoadIcon.Name = "btnLoadIcon"
        Me.btnLoadIcon.Size = New System.Drawing.Size(80, 23)
        Me.btnLoadIcon.TabIndex = 1
        Me.btnLoadIcon.Text = "Load File..."
        Me.ToolTip1.SetToolTip(Me.btnLoadIcon, "Loads the specified file icon into the database.")
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(239, 408)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 23)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "&OK"
        Me.ToolTip1.SetToolTip(Me.btnOK, "Saves the current user changes and closes the dialog")
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.GroupBox3)
        Me.Panel2.Controls.Add(Me.Panel1)
        Me.Panel2.Controls.Add(Me.GroupBox1)
        Me.Panel2.Controls.Add(Me.GroupBox2)
        Me.Panel2.Location = New System.Drawing.Point(8, 8)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(450, 386)
        Me.Panel2.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtTooltip)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 232)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(432, 84)
        Me.GroupBox3.TabIndex = 1
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Tooltip"
        '
        'btnPrevious
        '
        Me.btnPrevious.Enabled = False
        Me.btnPrevious.Location = New System.Drawing.Point(8, 408)
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.Size = New System.Drawing.Size(64, 23)
        Me.btnPrevious.TabIndex = 1
        Me.btnPrevious.Text = "&Previous"
        Me.ToolTip1.SetToolTip(Me.btnPrevious, "Select the previous button")
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(316, 408)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "&Cancel"
        Me.ToolTip1.SetToolTip(Me.btnCancel, "Does not save the current user changes and closes the dialog")
        '
        'btnAddNew
        '
        Me.btnAddNew.Location = New System.Drawing.Point(162, 408)
        Me.btnAddNew.Name = "btnAddNew"
        Me.btnAddNew.Size = New System.Drawing.Size(64, 23)
        Me.btnAddNew.TabIndex = 3
        Me.btnAddNew.Text = "&Add New"
        Me.ToolTip1.SetToolTip(Me.btnAddNew, "Add a new button")
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(85, 408)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(64, 23)
        Me.btnNext.TabIndex = 2
        Me.btnNext.Text = "&Next"
        Me.ToolTip1.SetToolTip(Me.btnNext, "Select the next button")
        '
        'btnhelp
        '
        Me.btnhelp.Location = New System.Drawing.Point(393, 408)
        Me.btnhelp.Name = "btnhelp"
        Me.btnhelp.Size = New System.Drawing.Size(64, 23)
        Me.btnhelp.TabIndex = 6
        Me.btnhelp.Text = "&Help"
        Me.ToolTip1.SetToolTip(Me.btnhelp, "Displays context sensitive help for the Button dialog")
        '
        'FormButtons
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(464, 445)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnhelp)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnAddNew)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnPrevious)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormButtons"
        Me.Text = "Button Setup"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents chkStoreFile As System.Windows.Forms.CheckBox
    Friend WithEvents chkStoreIcon As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnPrevious As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnAddNew As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnhelp As System.Windows.Forms.Button
    Friend WithEvents txtCommand As System.Windows.Forms.TextBox
    Friend WithEvents btnLoadFile As System.Windows.Forms.Button
    Friend WithEvents btnLoadIcon As System.Windows.Forms.Button
    Friend WithEvents txtButtonId As System.Windows.Forms.TextBox
    Friend WithEvents txtButtonLevel As System.Windows.Forms.TextBox
    Friend WithEvents txtParentId As System.Windows.Forms.TextBox
    Friend WithEvents txtCaption As System.Windows.Forms.TextBox
    Friend WithEvents txtTooltip As System.Windows.Forms.TextBox
    Friend WithEvents chkEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents txtFilePath As System.Windows.Forms.TextBox
    Friend WithEvents txtIconPath As System.Windows.Forms.TextBox
    Friend WithEvents btnFileBrowse As System.Windows.Forms.Button
    Friend WithEvents btnIconBrowse As System.Windows.Forms.Button
    Friend WithEvents btnProgramBrowse As System.Windows.Forms.Button
End Class
