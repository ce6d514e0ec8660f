<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAbout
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
        Me.lblName = New System.Windows.Forms.Label
        Me.lblVersion = New System.Windows.Forms.Label
        Me.lblCopyright = New System.Windows.Forms.Label
        Me.btnOk = New System.Windows.Forms.Button
        Me.lblNI = New System.Windows.Forms.Label
        Me.lblSensoray = New System.Windows.Forms.Label
        Me.lblRSI = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtActivateFeatures = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtProberSettings = New System.Windows.Forms.TextBox
        Me.txtTrackerSettings = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtExternalSettings = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblName
        '
        Me.lblName.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.Location = New System.Drawing.Point(175, 8)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(408, 24)
        Me.lblName.TabIndex = 0
        Me.lblName.Text = "ZenmeLia Software"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblVersion
        '
        Me.lblVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.Location = New System.Drawing.Point(176, 32)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(408, 24)
        Me.lblVersion.TabIndex = 1
        Me.lblVersion.Text = "Version: "
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCopyright
        '
        Me.lblCopyright.Location = New System.Drawing.Point(287, 56)
        Me.lblCopyright.Name = "lblCopyright"
        Me.lblCopyright.Size = New System.Drawing.Size(296, 16)
        Me.lblCopyright.TabIndex = 2
        Me.lblCopyright.Text = "Copyright Dorrovel, Inc.  2025"
        '
        'btnOk
        '
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Location = New System.Drawing.Point(311, 487)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(96, 32)
        Me.btnOk.TabIndex = 3
        Me.btnOk.Text = "&OK"
        '
        'lblNI
        '
        Me.lblNI.Location = New System.Drawing.Point(426, 148)
        Me.lblNI.Name = "lblNI"
        Me.lblNI.Size = New System.Drawing.Size(297, 16)
        Me.lblNI.TabIndex = 4
        Me.lblNI.Text = "Vision Tools provided by MicroNet Solutions, Inc."
        '
        'lblSensoray
        '
        Me.lblSensoray.Location = New System.Drawing.Point(426, 164)
        Me.lblSensoray.Name = "lblSensoray"
        Me.lblSensoray.Size = New System.Drawing.Size(296, 16)
        Me.lblSensoray.TabIndex = 5
        Me.lblSensoray.Text = "Frame Grabber Control provided by Sensoray, Inc."
        '
        'lblRSI
        '
        Me.lblRSI.Location = New System.Drawing.Point(426, 116)
        Me.lblRSI.Name = "lblRSI"
        Me.lblRSI.Size = New System.Drawing.Size(296, 16)
        Me.lblRSI.TabIndex = 6
        Me.lblRSI.Text = "CAD Tools provided by Evrenia"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 84)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(408, 16)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Enabled Features:"
        '
        'txtActivateFeatures
        '
        Me.txtActivateFeatures.Location = New System.Drawing.Point(12, 100)
        Me.txtActivateFeatures.Multiline = True
        Me.txtActivateFeatures.Name = "txtActivateFeatures"
        Me.txtActivateFeatures.ReadOnly = True
        Me.txtActivateFeatures.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtActivateFeatures.Size = New System.Drawing.Size(408, 88)
        Me.txtActivateFeatures.TabIndex = 9
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 199)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 16)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Prober Settings"
        '
        'txtProberSettings
        '
        Me.txtProberSettings.Location = New System.Drawing.Point(12, 215)
        Me.txtProberSettings.Multiline = True
        Me.txtProberSettings.Name = "txtProberSettings"
        Me.txtProberSettings.ReadOnly = True
        Me.txtProberSettings.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtProberSettings.Size = New System.Drawing.Size(408, 64)
        Me.txtProberSettings.TabIndex = 11
        '
        'txtTrackerSettings
        '
        Me.txtTrackerSettings.Location = New System.Drawing.Point(12, 308)
        Me.txtTrackerSettings.Multiline = True
        Me.txtTrackerSettings.Name = "txtTrackerSettings"
        Me.txtTrackerSettings.ReadOnly = True
        Me.txtTrackerSettings.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtTrackerSettings.Size = New System.Drawing.Size(408, 64)
        Me.txtTrackerSettings.TabIndex = 13
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 292)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(112, 16)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Tracker Settings"
        '
        'txtExternalSettings
        '
        Me.txtExternalSettings.Location = New System.Drawing.Point(12, 403)
        Me.txtExternalSettings.Multiline = True
        Me.txtExternalSettings.Name = "txtExternalSettings"
        Me.txtExternalSettings.ReadOnly = True
        Me.txtExternalSettings.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtExternalSettings.Size = New System.Drawing.Size(408, 64)
        Me.txtExternalSettings.TabIndex = 14
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(12, 384)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(112, 16)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "External Settings"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(427, 228)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(296, 16)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "Reporting provided by Developer Express, Inc."
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(426, 180)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(296, 16)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "Live Camera provided by Datastead Sarl"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(426, 132)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(296, 16)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "Docking Windows provided by Codejock Software"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(426, 196)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(296, 16)
        Me.Label9.TabIndex = 20
        Me.Label9.Text = "Camera Control provided by The Imaging Source"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(428, 244)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(296, 16)
        Me.Label11.TabIndex = 22
        Me.Label11.Text = "Help and Manual created with Doc-To-Help"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(426, 100)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(296, 16)
        Me.Label12.TabIndex = 23
        Me.Label12.Text = "Program created with Microsoft Visual Studio 2010"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(428, 260)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(296, 16)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "Database provided by Gibraltar VistaDB"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(427, 276)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(296, 16)
        Me.Label10.TabIndex = 25
        Me.Label10.Text = "Installer provided by QSetup"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(427, 212)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(296, 16)
        Me.Label13.TabIndex = 26
        Me.Label13.Text = "Camera Control provided by Pixelink"
        '
        'FormAbout
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(729, 531)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtExternalSettings)
        Me.Controls.Add(Me.txtTrackerSettings)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtProberSettings)
        Me.Controls.Add(Me.txtActivateFeatures)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblRSI)
        Me.Controls.Add(Me.lblSensoray)
        Me.Controls.Add(Me.lblNI)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.lblCopyright)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblName)
        Me.Name = "FormAbout"
        Me.Text = "About ZenmeLia"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblCopyright As System.Windows.Forms.Label
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents lblNI As System.Windows.Forms.Label
    Friend WithEvents lblSensoray As System.Windows.Forms.Label
    Friend WithEvents lblRSI As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtActivateFeatures As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtTrackerSettings As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtExternalSettings As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtProberSettings As System.Windows.Forms.TextBox
End Class
