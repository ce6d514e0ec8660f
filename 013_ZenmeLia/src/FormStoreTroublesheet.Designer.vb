<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormStoreTroublesheet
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

	Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
	Friend WithEvents txtProblems As System.Windows.Forms.TextBox
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents txtSolutions As System.Windows.Forms.TextBox
	Friend WithEvents btnStoreASCII As System.Windows.Forms.Button
	Friend WithEvents btnStoreXML As System.Windows.Forms.Button
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents SaveFileDialog As System.Windows.Forms.SaveFileDialog
	Friend WithEvents txtSerialNumber As System.Windows.Forms.TextBox
	Friend WithEvents btnClose As System.Windows.Forms.Button
	Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	Friend WithEvents chkStorePassed As System.Windows.Forms.CheckBox
	Friend WithEvents cboStoreLevel As System.Windows.Forms.ComboBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.GroupBox5 = New System.Windows.Forms.GroupBox()
		Me.btnBrowse = New System.Windows.Forms.Button()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.txtFilePath = New System.Windows.Forms.TextBox()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.cboStoreLevel = New System.Windows.Forms.ComboBox()
		Me.chkStorePassed = New System.Windows.Forms.CheckBox()
		Me.txtProblems = New System.Windows.Forms.TextBox()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.txtSolutions = New System.Windows.Forms.TextBox()
		Me.txtSerialNumber = New System.Windows.Forms.TextBox()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.btnClose = New System.Windows.Forms.Button()
		Me.btnStoreASCII = New System.Windows.Forms.Button()
		Me.btnStoreXML = New System.Windows.Forms.Button()
		Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
		Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
		Me.GroupBox5.SuspendLayout()
		Me.SuspendLayout()
		'
		'GroupBox5
		'
		Me.GroupBox5.Controls.Add(Me.btnBrowse)
		Me.GroupBox5.Controls.Add(Me.Label5)
		Me.GroupBox5.Controls.Add(Me.txtFilePath)
		Me.GroupBox5.Controls.Add(Me.Label2)
		Me.GroupBox5.Controls.Add(Me.cboStoreLevel)
		Me.GroupBox5.Controls.Add(Me.chkStorePassed)
		Me.GroupBox5.Controls.Add(Me.txtProblems)
		Me.GroupBox5.Controls.Add(Me.Label3)
		Me.GroupBox5.Controls.Add(Me.Label4)
		Me.GroupBox5.Controls.Add(Me.txtSolutions)
		Me.GroupBox5.Controls.Add(Me.txtSerialNumber)
		Me.GroupBox5.Controls.Add(Me.Label1)
		Me.GroupBox5.Location = New System.Drawing.Point(8, 8)
		Me.GroupBox5.Name = "GroupBox5"
		Me.GroupBox5.Size = New System.Drawing.Size(296, 232)
		Me.GroupBox5.TabIndex = 20
		Me.GroupBox5.TabStop = False
		'
		'btnBrowse
		'
		Me.btnBrowse.Location = New System.Drawing.Point(232, 174)
		Me.btnBrowse.Name = "btnBrowse"
		Me.btnBrowse.Size = New System.Drawing.Size(56, 23)
		Me.btnBrowse.TabIndex = 26
		Me.btnBrowse.Text = "&Browse"
		Me.ToolTip1.SetToolTip(Me.btnBrowse, "Browse for the file name and path of the ASCII file to store Troublesheet informa" &
        "tion")
		'
		'Label5
		'
		Me.Label5.Location = New System.Drawing.Point(8, 160)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(96, 16)
		Me.Label5.TabIndex = 25
		Me.Label5.Text = "ASCII File Path"
		'
		'txtFilePath
		'
		Me.txtFilePath.Location = New System.Drawing.Point(8, 176)
		Me.txtFilePath.Name = "txtFilePath"
		Me.txtFilePath.Size = New System.Drawing.Size(216, 20)
		Me.txtFilePath.TabIndex = 24
		Me.ToolTip1.SetToolTip(Me.txtFilePath, "Browse for the file name and path of the ASCII file to store Troublesheet informa" &
        "tion")
		'
		'Label2
		'
		Me.Label2.Location = New System.Drawing.Point(144, 16)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(112, 16)
		Me.Label2.TabIndex = 23
		Me.Label2.Text = "Store Level"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'cboStoreLevel
		'
		Me.cboStoreLevel.Location = New System.Drawing.Point(144, 32)
		Me.cboStoreLevel.Name = "cboStoreLevel"
		Me.cboStoreLevel.Size = New System.Drawing.Size(144, 21)
		Me.cboStoreLevel.TabIndex = 22
		Me.ToolTip1.SetToolTip(Me.cboStoreLevel, "Select the level of Troublesheet information detail to store")
		'
		'chkStorePassed
		'
		Me.chkStorePassed.Location = New System.Drawing.Point(8, 208)
		Me.chkStorePassed.Name = "chkStorePassed"
		Me.chkStorePassed.Size = New System.Drawing.Size(104, 16)
		Me.chkStorePassed.TabIndex = 21
		Me.chkStorePassed.Text = "Store Passed"
		Me.ToolTip1.SetToolTip(Me.chkStorePassed, "Check to store all Troublesheet information.")
		'
		'txtProblems
		'
		Me.txtProblems.Location = New System.Drawing.Point(8, 72)
		Me.txtProblems.Multiline = True
		Me.txtProblems.Name = "txtProblems"
		Me.txtProblems.Size = New System.Drawing.Size(280, 32)
		Me.txtProblems.TabIndex = 9
		Me.ToolTip1.SetToolTip(Me.txtProblems, "Enter the problem associated with the troublesheet")
		'
		'Label3
		'
		Me.Label3.Location = New System.Drawing.Point(8, 56)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(80, 16)
		Me.Label3.TabIndex = 14
		Me.Label3.Text = "Problems"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Label4
		'
		Me.Label4.Location = New System.Drawing.Point(8, 107)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(80, 16)
		Me.Label4.TabIndex = 15
		Me.Label4.Text = "Solutions"
		'
		'txtSolutions
		'
		Me.txtSolutions.Location = New System.Drawing.Point(8, 123)
		Me.txtSolutions.Multiline = True
		Me.txtSolutions.Name = "txtSolutions"
		Me.txtSolutions.Size = New System.Drawing.Size(280, 32)
		Me.txtSolutions.TabIndex = 10
		Me.ToolTip1.SetToolTip(Me.txtSolutions, "Enter the solution associated with the troublesheet")
		'
		'txtSerialNumber
		'
		Me.txtSerialNumber.Location = New System.Drawing.Point(8, 32)
		Me.txtSerialNumber.Name = "txtSerialNumber"
		Me.txtSerialNumber.ReadOnly = True
		Me.txtSerialNumber.Size = New System.Drawing.Size(120, 20)
		Me.txtSerialNumber.TabIndex = 19
		Me.ToolTip1.SetToolTip(Me.txtSerialNumber, "Enter the serial number associated with the troublesheet")
		'
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(8, 16)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(80, 16)
		Me.Label1.TabIndex = 20
		Me.Label1.Text = "Serial Number"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'btnClose
		'
		Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnClose.Location = New System.Drawing.Point(220, 248)
		Me.btnClose.Name = "btnClose"
		Me.btnClose.Size = New System.Drawing.Size(84, 23)
		Me.btnClose.TabIndex = 18
		Me.btnClose.Text = "&Close"
		Me.ToolTip1.SetToolTip(Me.btnClose, "Closes the Store Troublesheet dialog")
		'
		'btnStoreASCII
		'
		Me.btnStoreASCII.Location = New System.Drawing.Point(8, 248)
		Me.btnStoreASCII.Name = "btnStoreASCII"
		Me.btnStoreASCII.Size = New System.Drawing.Size(84, 23)
		Me.btnStoreASCII.TabIndex = 12
		Me.btnStoreASCII.Text = "&Store ASCII"
		Me.ToolTip1.SetToolTip(Me.btnStoreASCII, "Appends the current Troublesheet information to the ASCII file specified in the A" &
        "SCII File field")
		'
		'btnStoreXML
		'
		Me.btnStoreXML.Location = New System.Drawing.Point(114, 248)
		Me.btnStoreXML.Name = "btnStoreXML"
		Me.btnStoreXML.Size = New System.Drawing.Size(84, 23)
		Me.btnStoreXML.TabIndex = 13
		Me.btnStoreXML.Text = "Store &XML"
		Me.ToolTip1.SetToolTip(Me.btnStoreXML, "Creates or appends an XML file that contains troublesheet information")
		Me.btnStoreXML.Visible = False
		'
		'FormStoreTroublesheet
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(312, 281)
		Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.btnStoreASCII)
        Me.Controls.Add(Me.btnStoreXML)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormStoreTroublesheet"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Store Troublesheet"
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtFilePath As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
End Class
