<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportCADFile
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		If m_vb6FormDefInstance Is Nothing Then
			If m_InitializingDefInstance Then
				m_vb6FormDefInstance = Me
			Else
				Try
					'For the start-up form, the first instance created is the default instance.
					If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
						m_vb6FormDefInstance = Me
					End If
				Catch
				End Try
			End If
		End If
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTipMain As System.Windows.Forms.ToolTip
	Public WithEvents cmdImportCADFile As System.Windows.Forms.Button
	Public WithEvents cmdSOLRAZOInfo As System.Windows.Forms.Button
	Public WithEvents cmdWebHelp As System.Windows.Forms.Button
	Public WithEvents rtbImportCADFile As System.Windows.Forms.RichTextBox
	Public WithEvents cmdClose As System.Windows.Forms.Button
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportCADFile))
		Me.ToolTipMain = New System.Windows.Forms.ToolTip(components)
		Me.cmdImportCADFile = New System.Windows.Forms.Button
		Me.cmdSOLRAZOInfo = New System.Windows.Forms.Button
		Me.cmdWebHelp = New System.Windows.Forms.Button
		Me.rtbImportCADFile = New System.Windows.Forms.RichTextBox
		Me.cmdClose = New System.Windows.Forms.Button
		Me.Label1 = New System.Windows.Forms.Label
		Me.SuspendLayout()
		Me.cmdImportCADFile.BackColor = System.Drawing.SystemColors.Control
		Me.cmdImportCADFile.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdImportCADFile.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdImportCADFile.Location = New System.Drawing.Point(8, 401)
		Me.cmdImportCADFile.Name = "cmdImportCADFile"
		Me.cmdImportCADFile.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdImportCADFile.Size = New System.Drawing.Size(149, 25)
		Me.cmdImportCADFile.TabIndex = 4
		Me.cmdImportCADFile.Text = "&Import CAD File"
		Me.cmdImportCADFile.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.cmdImportCADFile.UseVisualStyleBackColor = False
		Me.cmdSOLRAZOInfo.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSOLRAZOInfo.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSOLRAZOInfo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSOLRAZOInfo.Location = New System.Drawing.Point(8, 432)
		Me.cmdSOLRAZOInfo.Name = "cmdSOLRAZOInfo"
		Me.cmdSOLRAZOInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSOLRAZOInfo.Size = New System.Drawing.Size(149, 25)
		Me.cmdSOLRAZOInfo.TabIndex = 3
		Me.cmdSOLRAZOInfo.Text = "&SOLRAZO File Info"
		Me.cmdSOLRAZOInfo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.cmdSOLRAZOInfo.UseVisualStyleBackColor = False
		Me.cmdWebHelp.BackColor = System.Drawing.SystemColors.Control
		Me.cmdWebHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdWebHelp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdWebHelp.Location = New System.Drawing.Point(8, 463)
		Me.cmdWebHelp.Name = "cmdWebHelp"
		Me.cmdWebHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdWebHelp.Size = New System.Drawing.Size(149, 25)
		Me.cmdWebHelp.TabIndex = 2
		Me.cmdWebHelp.Text = "&CADCAM Help"
		Me.cmdWebHelp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.cmdWebHelp.UseVisualStyleBackColor = False
		Me.rtbImportCADFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.rtbImportCADFile.Location = New System.Drawing.Point(8, 21)
		Me.rtbImportCADFile.Name = "rtbImportCADFile"
		Me.rtbImportCADFile.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
		Me.rtbImportCADFile.Size = New System.Drawing.Size(149, 374)
		Me.rtbImportCADFile.TabIndex = 1
		Me.rtbImportCADFile.Text = ""
		Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
		Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClose.Location = New System.Drawing.Point(8, 494)
		Me.cmdClose.Name = "cmdClose"
		Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdClose.Size = New System.Drawing.Size(149, 25)
		Me.cmdClose.TabIndex = 0
		Me.cmdClose.Text = "&Close"
		Me.cmdClose.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
		Me.cmdClose.UseVisualStyleBackColor = False
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(9, 2)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(104, 18)
		Me.Label1.TabIndex = 5
		Me.Label1.Text = "Instructions:"
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(165, 527)
		Me.Controls.Add(cmdImportCADFile)
		Me.Controls.Add(cmdSOLRAZOInfo)
		Me.Controls.Add(cmdWebHelp)
		Me.Controls.Add(rtbImportCADFile)
		Me.Controls.Add(cmdClose)
		Me.Controls.Add(Label1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 46)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmImportCADFile"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.Text = "Import CAD File"
		Me.ResumeLayout(False)
	End Sub
	Private visualControls() As String = New String() {"components", "ToolTipMain", "cmdImportCADFile", "cmdSOLRAZOInfo", "cmdWebHelp", "rtbImportCADFile", "cmdClose", "Label1"}
#End Region 
End Class
