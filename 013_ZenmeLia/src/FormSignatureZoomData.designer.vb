<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSignatureZoomData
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
    Friend WithEvents txtSequence As System.Windows.Forms.TextBox
    Friend WithEvents txtComponent As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents txtPinName As System.Windows.Forms.TextBox
    Friend WithEvents txtRangeName As System.Windows.Forms.TextBox
    Friend WithEvents btnCopy As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents txtData As System.Windows.Forms.TextBox
    Friend WithEvents txtHardware As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PanelInfo As System.Windows.Forms.Panel
    Friend WithEvents PanelData As System.Windows.Forms.Panel

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtComponent = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtSequence = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtPinName = New System.Windows.Forms.TextBox()
        Me.txtRangeName = New System.Windows.Forms.TextBox()
        Me.btnCopy = New System.Windows.Forms.Button()
        Me.txtHardware = New System.Windows.Forms.TextBox()
        Me.txtNetName = New System.Windows.Forms.TextBox()
        Me.txtData = New System.Windows.Forms.TextBox()
        Me.PanelInfo = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PanelData = New System.Windows.Forms.Panel()
        Me.btnCSV = New System.Windows.Forms.Button()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.PanelInfo.SuspendLayout()
        Me.PanelData.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(439, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(136, 16)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Range"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(297, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Pin"
        '
        'txtComponent
        '
        Me.txtComponent.Location = New System.Drawing.Point(155, 24)
        Me.txtComponent.Name = "txtComponent"
        Me.txtComponent.ReadOnly = True
        Me.txtComponent.Size = New System.Drawing.Size(136, 20)
        Me.txtComponent.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.txtComponent, "Displays the Component/Net name")
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(155, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Component/Net"
        '
        'txtSequence
        '
        Me.txtSequence.Location = New System.Drawing.Point(8, 24)
        Me.txtSequence.Name = "txtSequence"
        Me.txtSequence.ReadOnly = True
        Me.txtSequence.Size = New System.Drawing.Size(136, 20)
        Me.txtSequence.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.txtSequence, "Displays the Sequence name")
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Sequence"
        '
        'btnExit
        '
        Me.btnExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnExit.Location = New System.Drawing.Point(534, 387)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(104, 24)
        Me.btnExit.TabIndex = 3
        Me.btnExit.Text = "&Close"
        Me.ToolTip1.SetToolTip(Me.btnExit, "Closes the dialog")
        '
        'txtPinName
        '
        Me.txtPinName.Location = New System.Drawing.Point(297, 24)
        Me.txtPinName.Name = "txtPinName"
        Me.txtPinName.ReadOnly = True
        Me.txtPinName.Size = New System.Drawing.Size(136, 20)
        Me.txtPinName.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.txtPinName, "Displays the Pin name")
        '
        'txtRangeName
        '
        Me.txtRangeName.Location = New System.Drawing.Point(439, 24)
        Me.txtRangeName.Name = "txtRangeName"
        Me.txtRangeName.ReadOnly = True
        Me.txtRangeName.Size = New System.Drawing.Size(136, 20)
        Me.txtRangeName.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.txtRangeName, "Displays the Range name")
        '
        'btnCopy
        '
        Me.btnCopy.Location = New System.Drawing.Point(424, 387)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(104, 24)
        Me.btnCopy.TabIndex = 12
        Me.btnCopy.Text = "Cop&y"
        Me.ToolTip1.SetToolTip(Me.btnCopy, "Copies the data text to the clipboard")
        '
        'txtHardware
        '
        Me.txtHardware.Location = New System.Drawing.Point(439, 68)
        Me.txtHardware.Name = "txtHardware"
        Me.txtHardware.ReadOnly = True
        Me.txtHardware.Size = New System.Drawing.Size(136, 20)
        Me.txtHardware.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.txtHardware, "Displays the Tracker hardware used to scan the signature")
        '
        'txtNetName
        '
        Me.txtNetName.Location = New System.Drawing.Point(8, 68)
        Me.txtNetName.Name = "txtNetName"
        Me.txtNetName.ReadOnly = True
        Me.txtNetName.Size = New System.Drawing.Size(425, 20)
        Me.txtNetName.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.txtNetName, "Displays the Net Name")
        '
        'txtData
        '
        Me.txtData.BackColor = System.Drawing.SystemColors.Window
        Me.txtData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtData.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtData.Location = New System.Drawing.Point(0, 0)
        Me.txtData.Multiline = True
        Me.txtData.Name = "txtData"
        Me.txtData.ReadOnly = True
        Me.txtData.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtData.Size = New System.Drawing.Size(626, 260)
        Me.txtData.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.txtData, "Displays the data values for each signature ")
        Me.txtData.WordWrap = False
        '
        'PanelInfo
        '
        Me.PanelInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelInfo.Controls.Add(Me.Label6)
        Me.PanelInfo.Controls.Add(Me.txtNetName)
        Me.PanelInfo.Controls.Add(Me.txtHardware)
        Me.PanelInfo.Controls.Add(Me.Label5)
        Me.PanelInfo.Controls.Add(Me.Label3)
        Me.PanelInfo.Controls.Add(Me.txtRangeName)
        Me.PanelInfo.Controls.Add(Me.txtComponent)
        Me.PanelInfo.Controls.Add(Me.Label2)
        Me.PanelInfo.Controls.Add(Me.txtSequence)
        Me.PanelInfo.Controls.Add(Me.txtPinName)
        Me.PanelInfo.Controls.Add(Me.Label1)
        Me.PanelInfo.Controls.Add(Me.Label4)
        Me.PanelInfo.Location = New System.Drawing.Point(8, 8)
        Me.PanelInfo.Name = "PanelInfo"
        Me.PanelInfo.Size = New System.Drawing.Size(630, 103)
        Me.PanelInfo.TabIndex = 9
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 47)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(58, 13)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Net Name:"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(439, 47)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(136, 16)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Hardware"
        '
        'PanelData
        '
        Me.PanelData.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelData.Controls.Add(Me.txtData)
        Me.PanelData.Location = New System.Drawing.Point(8, 117)
        Me.PanelData.Name = "PanelData"
        Me.PanelData.Size = New System.Drawing.Size(630, 264)
        Me.PanelData.TabIndex = 11
        '
        'btnCSV
        '
        Me.btnCSV.Location = New System.Drawing.Point(310, 387)
        Me.btnCSV.Name = "btnCSV"
        Me.btnCSV.Size = New System.Drawing.Size(104, 24)
        Me.btnCSV.TabIndex = 13
        Me.btnCSV.Text = "CS&V..."
        Me.ToolTip1.SetToolTip(Me.btnCSV, "Write the signature data to a CSV file")
        '
        'FormSignatureZoomData
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(648, 423)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnCSV)
        Me.Controls.Add(Me.btnCopy)
        Me.Controls.Add(Me.PanelData)
        Me.Controls.Add(Me.PanelInfo)
        Me.Controls.Add(Me.btnExit)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormSignatureZoomData"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Signature Data"
        Me.PanelInfo.ResumeLayout(False)
        Me.PanelInfo.PerformLayout()
        Me.PanelData.ResumeLayout(False)
        Me.PanelData.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtNetName As System.Windows.Forms.TextBox
    Friend WithEvents btnCSV As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog

End Class
