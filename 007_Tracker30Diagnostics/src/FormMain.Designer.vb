Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents btnEraseIF As System.Windows.Forms.Button
    Friend WithEvents chkLogUpdateDebug As System.Windows.Forms.CheckBox
    Friend WithEvents btnUpdateAbort As System.Windows.Forms.Button
    Friend WithEvents btnUpdateFirmware As System.Windows.Forms.Button
    Friend WithEvents btnCheckFirmware As System.Windows.Forms.Button
    Friend WithEvents timerProgram As System.Windows.Forms.Timer
    Friend WithEvents btnWS42Firmware As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblSerialNumber As System.Windows.Forms.Label
    Friend WithEvents txtSerialNumber As System.Windows.Forms.TextBox
    Friend WithEvents lblMfgDate As System.Windows.Forms.Label
    Friend WithEvents txtMfgDate As System.Windows.Forms.TextBox
    Friend WithEvents btnWriteSerialNumber As System.Windows.Forms.Button
    Friend WithEvents btnWriteMfgDate As System.Windows.Forms.Button
    Friend WithEvents btnVerify As System.Windows.Forms.Button
    Friend WithEvents lblVerification As System.Windows.Forms.Label
    Friend WithEvents txtDateVerification As System.Windows.Forms.TextBox
    Friend WithEvents btnCalibrate As System.Windows.Forms.Button
    Friend WithEvents lblCalibration As System.Windows.Forms.Label
    Friend WithEvents txtDateCalibration As System.Windows.Forms.TextBox
    Friend WithEvents btnMeter As System.Windows.Forms.Button
    Friend WithEvents lblMeter As System.Windows.Forms.Label
    Friend WithEvents txtDateMeter As System.Windows.Forms.TextBox
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents txtVersion As System.Windows.Forms.TextBox
    Friend WithEvents lblResults As System.Windows.Forms.Label
    Friend WithEvents btnViewLog As System.Windows.Forms.Button
    Friend WithEvents btnCopy As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents grpAUX As System.Windows.Forms.GroupBox
    Friend WithEvents chkLineIn As System.Windows.Forms.CheckBox
    Friend WithEvents chkLineOut As System.Windows.Forms.CheckBox
    Friend WithEvents chkTriggerIn As System.Windows.Forms.CheckBox
    Friend WithEvents chkTriggerOut As System.Windows.Forms.CheckBox
    Friend WithEvents txtStatus As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents btnEEPROMTest As System.Windows.Forms.Button
    Friend WithEvents btnScannerTest As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cbConnectedScanners As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cbChannels As System.Windows.Forms.ComboBox
    Friend WithEvents txtResults As System.Windows.Forms.TextBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMain))
        Me.lblSerialNumber = New System.Windows.Forms.Label()
        Me.txtSerialNumber = New System.Windows.Forms.TextBox()
        Me.lblMfgDate = New System.Windows.Forms.Label()
        Me.txtMfgDate = New System.Windows.Forms.TextBox()
        Me.btnWriteSerialNumber = New System.Windows.Forms.Button()
        Me.btnWriteMfgDate = New System.Windows.Forms.Button()
        Me.btnVerify = New System.Windows.Forms.Button()
        Me.lblVerification = New System.Windows.Forms.Label()
        Me.txtDateVerification = New System.Windows.Forms.TextBox()
        Me.btnCalibrate = New System.Windows.Forms.Button()
        Me.lblCalibration = New System.Windows.Forms.Label()
        Me.txtDateCalibration = New System.Windows.Forms.TextBox()
        Me.btnMeter = New System.Windows.Forms.Button()
        Me.lblMeter = New System.Windows.Forms.Label()
        Me.txtDateMeter = New System.Windows.Forms.TextBox()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.txtVersion = New System.Windows.Forms.TextBox()
        Me.lblResults = New System.Windows.Forms.Label()
        Me.btnViewLog = New System.Windows.Forms.Button()
        Me.btnCopy = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.grpAUX = New System.Windows.Forms.GroupBox()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.chkTriggerOut = New System.Windows.Forms.CheckBox()
        Me.chkTriggerIn = New System.Windows.Forms.CheckBox()
        Me.chkLineOut = New System.Windows.Forms.CheckBox()
        Me.chkLineIn = New System.Windows.Forms.CheckBox()
        Me.txtStatus = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnEEPROMTest = New System.Windows.Forms.Button()
        Me.btnScannerTest = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cbConnectedScanners = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cbChannels = New System.Windows.Forms.ComboBox()
        Me.txtResults = New System.Windows.Forms.TextBox()
        Me.btnEraseIF = New System.Windows.Forms.Button()
        Me.chkLogUpdateDebug = New System.Windows.Forms.CheckBox()
        Me.btnUpdateAbort = New System.Windows.Forms.Button()
        Me.btnUpdateFirmware = New System.Windows.Forms.Button()
        Me.btnCheckFirmware = New System.Windows.Forms.Button()
        Me.timerProgram = New System.Windows.Forms.Timer(Me.components)
        Me.btnWS42Firmware = New System.Windows.Forms.Button()
        Me.grpAUX.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblSerialNumber
        '
        Me.lblSerialNumber.Location = New System.Drawing.Point(13, 14)
        Me.lblSerialNumber.Name = "lblSerialNumber"
        Me.lblSerialNumber.Size = New System.Drawing.Size(118, 18)
        Me.lblSerialNumber.TabIndex = 0
        Me.lblSerialNumber.Text = "Serial Number:"
        '
        'txtSerialNumber
        '
        Me.txtSerialNumber.Location = New System.Drawing.Point(135, 12)
        Me.txtSerialNumber.Name = "txtSerialNumber"
        Me.txtSerialNumber.Size = New System.Drawing.Size(116, 20)
        Me.txtSerialNumber.TabIndex = 1
        '
        'lblMfgDate
        '
        Me.lblMfgDate.Location = New System.Drawing.Point(13, 46)
        Me.lblMfgDate.Name = "lblMfgDate"
        Me.lblMfgDate.Size = New System.Drawing.Size(116, 16)
        Me.lblMfgDate.TabIndex = 2
        Me.lblMfgDate.Text = "Mfg Date:"
        '
        'txtMfgDate
        '
        Me.txtMfgDate.Location = New System.Drawing.Point(135, 44)
        Me.txtMfgDate.Name = "txtMfgDate"
        Me.txtMfgDate.Size = New System.Drawing.Size(116, 20)
        Me.txtMfgDate.TabIndex = 3
        '
        'btnWriteSerialNumber
        '
        Me.btnWriteSerialNumber.Location = New System.Drawing.Point(263, 12)
        Me.btnWriteSerialNumber.Name = "btnWriteSerialNumber"
        Me.btnWriteSerialNumber.Size = New System.Drawing.Size(112, 26)
        Me.btnWriteSerialNumber.TabIndex = 4
        Me.btnWriteSerialNumber.Text = "Write S/N"
        '
        'btnWriteMfgDate
        '
        Me.btnWriteMfgDate.Location = New System.Drawing.Point(263, 44)
        Me.btnWriteMfgDate.Name = "btnWriteMfgDate"
        Me.btnWriteMfgDate.Size = New System.Drawing.Size(112, 26)
        Me.btnWriteMfgDate.TabIndex = 6
        Me.btnWriteMfgDate.Text = "Write Mfg Date"
        '
        'btnVerify
        '
        Me.btnVerify.Location = New System.Drawing.Point(15, 164)
        Me.btnVerify.Name = "btnVerify"
        Me.btnVerify.Size = New System.Drawing.Size(104, 26)
        Me.btnVerify.TabIndex = 7
        Me.btnVerify.Text = "Verify Alignment"
        '
        'lblVerification
        '
        Me.lblVerification.Location = New System.Drawing.Point(127, 163)
        Me.lblVerification.Name = "lblVerification"
        Me.lblVerification.Size = New System.Drawing.Size(180, 20)
        Me.lblVerification.TabIndex = 8
        Me.lblVerification.Text = "Date of Last Verification:"
        '
        'txtDateVerification
        '
        Me.txtDateVerification.Location = New System.Drawing.Point(311, 160)
        Me.txtDateVerification.Name = "txtDateVerification"
        Me.txtDateVerification.ReadOnly = True
        Me.txtDateVerification.Size = New System.Drawing.Size(108, 20)
        Me.txtDateVerification.TabIndex = 9
        '
        'btnCalibrate
        '
        Me.btnCalibrate.Location = New System.Drawing.Point(15, 132)
        Me.btnCalibrate.Name = "btnCalibrate"
        Me.btnCalibrate.Size = New System.Drawing.Size(104, 26)
        Me.btnCalibrate.TabIndex = 10
        Me.btnCalibrate.Text = "Alignment"
        '
        'lblCalibration
        '
        Me.lblCalibration.Location = New System.Drawing.Point(127, 137)
        Me.lblCalibration.Name = "lblCalibration"
        Me.lblCalibration.Size = New System.Drawing.Size(180, 20)
        Me.lblCalibration.TabIndex = 11
        Me.lblCalibration.Text = "Date of Last Alignment:"
        '
        'txtDateCalibration
        '
        Me.txtDateCalibration.Location = New System.Drawing.Point(311, 134)
        Me.txtDateCalibration.Name = "txtDateCalibration"
        Me.txtDateCalibration.ReadOnly = True
        Me.txtDateCalibration.Size = New System.Drawing.Size(108, 20)
        Me.txtDateCalibration.TabIndex = 12
        '
        'btnMeter
        '
        Me.btnMeter.Location = New System.Drawing.Point(15, 100)
        Me.btnMeter.Name = "btnMeter"
        Me.btnMeter.Size = New System.Drawing.Size(104, 26)
        Me.btnMeter.TabIndex = 13
        Me.btnMeter.Text = "Verify Hardware"
        '
        'lblMeter
        '
        Me.lblMeter.Location = New System.Drawing.Point(127, 111)
        Me.lblMeter.Name = "lblMeter"
        Me.lblMeter.Size = New System.Drawing.Size(180, 20)
        Me.lblMeter.TabIndex = 14
        Me.lblMeter.Text = "Date of Last Hardware Verification:"
        '
        'txtDateMeter
        '
        Me.txtDateMeter.Location = New System.Drawing.Point(311, 108)
        Me.txtDateMeter.Name = "txtDateMeter"
        Me.txtDateMeter.ReadOnly = True
        Me.txtDateMeter.Size = New System.Drawing.Size(108, 20)
        Me.txtDateMeter.TabIndex = 15
        '
        'lblVersion
        '
        Me.lblVersion.Location = New System.Drawing.Point(13, 76)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(118, 16)
        Me.lblVersion.TabIndex = 16
        Me.lblVersion.Text = "Version:"
        '
        'txtVersion
        '
        Me.txtVersion.Location = New System.Drawing.Point(135, 76)
        Me.txtVersion.Name = "txtVersion"
        Me.txtVersion.ReadOnly = True
        Me.txtVersion.Size = New System.Drawing.Size(367, 20)
        Me.txtVersion.TabIndex = 17
        '
        'lblResults
        '
        Me.lblResults.AutoSize = True
        Me.lblResults.Location = New System.Drawing.Point(12, 293)
        Me.lblResults.Name = "lblResults"
        Me.lblResults.Size = New System.Drawing.Size(45, 13)
        Me.lblResults.TabIndex = 18
        Me.lblResults.Text = "Results:"
        '
        'btnViewLog
        '
        Me.btnViewLog.Location = New System.Drawing.Point(11, 404)
        Me.btnViewLog.Name = "btnViewLog"
        Me.btnViewLog.Size = New System.Drawing.Size(112, 26)
        Me.btnViewLog.TabIndex = 20
        Me.btnViewLog.Text = "View Log"
        '
        'btnCopy
        '
        Me.btnCopy.Location = New System.Drawing.Point(139, 404)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(112, 26)
        Me.btnCopy.TabIndex = 21
        Me.btnCopy.Text = "Copy to Clipboard"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(417, 404)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(112, 26)
        Me.btnClose.TabIndex = 22
        Me.btnClose.Text = "Close"
        '
        'grpAUX
        '
        Me.grpAUX.Controls.Add(Me.btnUpdate)
        Me.grpAUX.Controls.Add(Me.chkTriggerOut)
        Me.grpAUX.Controls.Add(Me.chkTriggerIn)
        Me.grpAUX.Controls.Add(Me.chkLineOut)
        Me.grpAUX.Controls.Add(Me.chkLineIn)
        Me.grpAUX.Location = New System.Drawing.Point(311, 200)
        Me.grpAUX.Name = "grpAUX"
        Me.grpAUX.Size = New System.Drawing.Size(311, 64)
        Me.grpAUX.TabIndex = 23
        Me.grpAUX.TabStop = False
        Me.grpAUX.Text = "AUX"
        '
        'btnUpdate
        '
        Me.btnUpdate.Location = New System.Drawing.Point(170, 28)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(84, 26)
        Me.btnUpdate.TabIndex = 4
        Me.btnUpdate.Text = "Update"
        '
        'chkTriggerOut
        '
        Me.chkTriggerOut.Location = New System.Drawing.Point(84, 20)
        Me.chkTriggerOut.Name = "chkTriggerOut"
        Me.chkTriggerOut.Size = New System.Drawing.Size(90, 16)
        Me.chkTriggerOut.TabIndex = 3
        Me.chkTriggerOut.Text = "Trigger Out"
        '
        'chkTriggerIn
        '
        Me.chkTriggerIn.Enabled = False
        Me.chkTriggerIn.Location = New System.Drawing.Point(84, 42)
        Me.chkTriggerIn.Name = "chkTriggerIn"
        Me.chkTriggerIn.Size = New System.Drawing.Size(90, 16)
        Me.chkTriggerIn.TabIndex = 2
        Me.chkTriggerIn.Text = "Trigger In"
        '
        'chkLineOut
        '
        Me.chkLineOut.Location = New System.Drawing.Point(10, 20)
        Me.chkLineOut.Name = "chkLineOut"
        Me.chkLineOut.Size = New System.Drawing.Size(90, 16)
        Me.chkLineOut.TabIndex = 1
        Me.chkLineOut.Text = "Line Out"
        '
        'chkLineIn
        '
        Me.chkLineIn.Enabled = False
        Me.chkLineIn.Location = New System.Drawing.Point(10, 42)
        Me.chkLineIn.Name = "chkLineIn"
        Me.chkLineIn.Size = New System.Drawing.Size(90, 16)
        Me.chkLineIn.TabIndex = 0
        Me.chkLineIn.Text = "Line In"
        '
        'txtStatus
        '
        Me.txtStatus.Location = New System.Drawing.Point(12, 270)
        Me.txtStatus.Name = "txtStatus"
        Me.txtStatus.ReadOnly = True
        Me.txtStatus.Size = New System.Drawing.Size(588, 20)
        Me.txtStatus.TabIndex = 25
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 251)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 13)
        Me.Label1.TabIndex = 26
        Me.Label1.Text = "Status:"
        '
        'btnEEPROMTest
        '
        Me.btnEEPROMTest.Location = New System.Drawing.Point(381, 11)
        Me.btnEEPROMTest.Name = "btnEEPROMTest"
        Me.btnEEPROMTest.Size = New System.Drawing.Size(104, 28)
        Me.btnEEPROMTest.TabIndex = 27
        Me.btnEEPROMTest.Text = "EEPROM Test"
        '
        'btnScannerTest
        '
        Me.btnScannerTest.Location = New System.Drawing.Point(15, 196)
        Me.btnScannerTest.Name = "btnScannerTest"
        Me.btnScannerTest.Size = New System.Drawing.Size(104, 26)
        Me.btnScannerTest.TabIndex = 28
        Me.btnScannerTest.Text = "Scanner II Test"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(127, 187)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(116, 16)
        Me.Label2.TabIndex = 29
        Me.Label2.Text = "Connected Scanners:"
        '
        'cbConnectedScanners
        '
        Me.cbConnectedScanners.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10"})
        Me.cbConnectedScanners.Location = New System.Drawing.Point(249, 184)
        Me.cbConnectedScanners.Name = "cbConnectedScanners"
        Me.cbConnectedScanners.Size = New System.Drawing.Size(44, 21)
        Me.cbConnectedScanners.TabIndex = 30
        Me.cbConnectedScanners.Text = "1"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(127, 211)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(62, 14)
        Me.Label3.TabIndex = 31
        Me.Label3.Text = "Channels:"
        '
        'cbChannels
        '
        Me.cbChannels.Items.AddRange(New Object() {"1", "2"})
        Me.cbChannels.Location = New System.Drawing.Point(249, 208)
        Me.cbChannels.Name = "cbChannels"
        Me.cbChannels.Size = New System.Drawing.Size(44, 21)
        Me.cbChannels.TabIndex = 32
        Me.cbChannels.Text = "1"
        '
        'txtResults
        '
        Me.txtResults.Location = New System.Drawing.Point(11, 309)
        Me.txtResults.MaxLength = 16777216
        Me.txtResults.Multiline = True
        Me.txtResults.Name = "txtResults"
        Me.txtResults.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtResults.Size = New System.Drawing.Size(586, 89)
        Me.txtResults.TabIndex = 33
        '
        'btnEraseIF
        '
        Me.btnEraseIF.Enabled = False
        Me.btnEraseIF.Location = New System.Drawing.Point(508, 167)
        Me.btnEraseIF.Name = "btnEraseIF"
        Me.btnEraseIF.Size = New System.Drawing.Size(104, 23)
        Me.btnEraseIF.TabIndex = 49
        Me.btnEraseIF.Text = "Erase IF"
        Me.btnEraseIF.UseVisualStyleBackColor = True
        '
        'chkLogUpdateDebug
        '
        Me.chkLogUpdateDebug.AutoSize = True
        Me.chkLogUpdateDebug.Enabled = False
        Me.chkLogUpdateDebug.Location = New System.Drawing.Point(508, 144)
        Me.chkLogUpdateDebug.Name = "chkLogUpdateDebug"
        Me.chkLogUpdateDebug.Size = New System.Drawing.Size(117, 17)
        Me.chkLogUpdateDebug.TabIndex = 48
        Me.chkLogUpdateDebug.Text = "Log Update Debug"
        Me.chkLogUpdateDebug.UseVisualStyleBackColor = True
        '
        'btnUpdateAbort
        '
        Me.btnUpdateAbort.Enabled = False
        Me.btnUpdateAbort.Location = New System.Drawing.Point(508, 110)
        Me.btnUpdateAbort.Name = "btnUpdateAbort"
        Me.btnUpdateAbort.Size = New System.Drawing.Size(104, 28)
        Me.btnUpdateAbort.TabIndex = 47
        Me.btnUpdateAbort.Text = "Update Abort"
        Me.btnUpdateAbort.UseVisualStyleBackColor = True
        '
        'btnUpdateFirmware
        '
        Me.btnUpdateFirmware.Enabled = False
        Me.btnUpdateFirmware.Location = New System.Drawing.Point(508, 43)
        Me.btnUpdateFirmware.Name = "btnUpdateFirmware"
        Me.btnUpdateFirmware.Size = New System.Drawing.Size(104, 28)
        Me.btnUpdateFirmware.TabIndex = 46
        Me.btnUpdateFirmware.Text = "Update Firmware"
        Me.btnUpdateFirmware.UseVisualStyleBackColor = True
        '
        'btnCheckFirmware
        '
        Me.btnCheckFirmware.Enabled = False
        Me.btnCheckFirmware.Location = New System.Drawing.Point(508, 10)
        Me.btnCheckFirmware.Name = "btnCheckFirmware"
        Me.btnCheckFirmware.Size = New System.Drawing.Size(104, 28)
        Me.btnCheckFirmware.TabIndex = 45
        Me.btnCheckFirmware.Text = "Check Firmware"
        Me.btnCheckFirmware.UseVisualStyleBackColor = True
        '
        'timerProgram
        '
        '
        'btnWS42Firmware
        '
        Me.btnWS42Firmware.Enabled = False
        Me.btnWS42Firmware.Location = New System.Drawing.Point(508, 76)
        Me.btnWS42Firmware.Name = "btnWS42Firmware"
        Me.btnWS42Firmware.Size = New System.Drawing.Size(104, 28)
        Me.btnWS42Firmware.TabIndex = 50
        Me.btnWS42Firmware.Text = "W/S 4.2 Firmware"
        Me.btnWS42Firmware.UseVisualStyleBackColor = True
        '
        'FormMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(624, 441)
        Me.Controls.Add(Me.btnWS42Firmware)
        Me.Controls.Add(Me.btnEraseIF)
        Me.Controls.Add(Me.chkLogUpdateDebug)
        Me.Controls.Add(Me.btnUpdateAbort)
        Me.Controls.Add(Me.btnUpdateFirmware)
        Me.Controls.Add(Me.btnCheckFirmware)
        Me.Controls.Add(Me.cbChannels)
        Me.Controls.Add(Me.txtResults)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cbConnectedScanners)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnScannerTest)
        Me.Controls.Add(Me.btnEEPROMTest)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtStatus)
        Me.Controls.Add(Me.txtVersion)
        Me.Controls.Add(Me.txtDateMeter)
        Me.Controls.Add(Me.txtDateCalibration)
        Me.Controls.Add(Me.txtDateVerification)
        Me.Controls.Add(Me.txtMfgDate)
        Me.Controls.Add(Me.txtSerialNumber)
        Me.Controls.Add(Me.grpAUX)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnCopy)
        Me.Controls.Add(Me.btnViewLog)
        Me.Controls.Add(Me.lblResults)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblMeter)
        Me.Controls.Add(Me.btnMeter)
        Me.Controls.Add(Me.lblCalibration)
        Me.Controls.Add(Me.btnCalibrate)
        Me.Controls.Add(Me.lblVerification)
        Me.Controls.Add(Me.btnVerify)
        Me.Controls.Add(Me.btnWriteMfgDate)
        Me.Controls.Add(Me.btnWriteSerialNumber)
        Me.Controls.Add(Me.lblMfgDate)
        Me.Controls.Add(Me.lblSerialNumber)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormMain"
        Me.Text = "Tracker Model 30 Diagnostics"
        Me.grpAUX.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
