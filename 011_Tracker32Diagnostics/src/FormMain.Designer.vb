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

    Friend WithEvents btnCheckFirmware As System.Windows.Forms.Button
    Friend WithEvents btnUpdateFirmware As System.Windows.Forms.Button
    Friend WithEvents timerProgram As System.Windows.Forms.Timer
    Friend WithEvents btnUpdateAbort As System.Windows.Forms.Button
    Friend WithEvents chkLogUpdateDebug As System.Windows.Forms.CheckBox
    Friend WithEvents btnEraseIF As System.Windows.Forms.Button
    Friend WithEvents chkLoop As System.Windows.Forms.CheckBox
    Friend WithEvents gbLCD As System.Windows.Forms.GroupBox
    Friend WithEvents btnSet As System.Windows.Forms.Button
    Friend WithEvents cbLCD As System.Windows.Forms.ComboBox

#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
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
    Friend WithEvents txtStatus As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnEEPROMTest As System.Windows.Forms.Button
    Friend WithEvents btnScannerTest As System.Windows.Forms.Button
    Friend WithEvents txtResults As System.Windows.Forms.TextBox

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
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
        Me.txtStatus = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnEEPROMTest = New System.Windows.Forms.Button()
        Me.btnScannerTest = New System.Windows.Forms.Button()
        Me.txtResults = New System.Windows.Forms.TextBox()
        Me.btnCheckFirmware = New System.Windows.Forms.Button()
        Me.btnUpdateFirmware = New System.Windows.Forms.Button()
        Me.timerProgram = New System.Windows.Forms.Timer(Me.components)
        Me.btnUpdateAbort = New System.Windows.Forms.Button()
        Me.chkLogUpdateDebug = New System.Windows.Forms.CheckBox()
        Me.btnEraseIF = New System.Windows.Forms.Button()
        Me.chkLoop = New System.Windows.Forms.CheckBox()
        Me.gbLCD = New System.Windows.Forms.GroupBox()
        Me.btnSet = New System.Windows.Forms.Button()
        Me.cbLCD = New System.Windows.Forms.ComboBox()
        Me.gbLCD.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblSerialNumber
        '
        Me.lblSerialNumber.Location = New System.Drawing.Point(12, 9)
        Me.lblSerialNumber.Name = "lblSerialNumber"
        Me.lblSerialNumber.Size = New System.Drawing.Size(118, 18)
        Me.lblSerialNumber.TabIndex = 0
        Me.lblSerialNumber.Text = "Serial Number:"
        '
        'txtSerialNumber
        '
        Me.txtSerialNumber.Location = New System.Drawing.Point(134, 7)
        Me.txtSerialNumber.Name = "txtSerialNumber"
        Me.txtSerialNumber.ReadOnly = True
        Me.txtSerialNumber.Size = New System.Drawing.Size(116, 20)
        Me.txtSerialNumber.TabIndex = 1
        '
        'lblMfgDate
        '
        Me.lblMfgDate.Location = New System.Drawing.Point(12, 41)
        Me.lblMfgDate.Name = "lblMfgDate"
        Me.lblMfgDate.Size = New System.Drawing.Size(116, 16)
        Me.lblMfgDate.TabIndex = 2
        Me.lblMfgDate.Text = "Mfg Date:"
        '
        'txtMfgDate
        '
        Me.txtMfgDate.Location = New System.Drawing.Point(134, 39)
        Me.txtMfgDate.Name = "txtMfgDate"
        Me.txtMfgDate.ReadOnly = True
        Me.txtMfgDate.Size = New System.Drawing.Size(116, 20)
        Me.txtMfgDate.TabIndex = 3
        '
        'btnWriteSerialNumber
        '
        Me.btnWriteSerialNumber.Enabled = False
        Me.btnWriteSerialNumber.Location = New System.Drawing.Point(262, 7)
        Me.btnWriteSerialNumber.Name = "btnWriteSerialNumber"
        Me.btnWriteSerialNumber.Size = New System.Drawing.Size(112, 26)
        Me.btnWriteSerialNumber.TabIndex = 4
        Me.btnWriteSerialNumber.Text = "Write S/N"
        '
        'btnWriteMfgDate
        '
        Me.btnWriteMfgDate.Enabled = False
        Me.btnWriteMfgDate.Location = New System.Drawing.Point(262, 39)
        Me.btnWriteMfgDate.Name = "btnWriteMfgDate"
        Me.btnWriteMfgDate.Size = New System.Drawing.Size(112, 26)
        Me.btnWriteMfgDate.TabIndex = 6
        Me.btnWriteMfgDate.Text = "Write Mfg Date"
        '
        'btnVerify
        '
        Me.btnVerify.Enabled = False
        Me.btnVerify.Location = New System.Drawing.Point(14, 159)
        Me.btnVerify.Name = "btnVerify"
        Me.btnVerify.Size = New System.Drawing.Size(104, 26)
        Me.btnVerify.TabIndex = 7
        Me.btnVerify.Text = "Verify Alignment"
        '
        'lblVerification
        '
        Me.lblVerification.Location = New System.Drawing.Point(126, 152)
        Me.lblVerification.Name = "lblVerification"
        Me.lblVerification.Size = New System.Drawing.Size(180, 20)
        Me.lblVerification.TabIndex = 8
        Me.lblVerification.Text = "Date of Last Verification:"
        '
        'txtDateVerification
        '
        Me.txtDateVerification.Location = New System.Drawing.Point(310, 149)
        Me.txtDateVerification.Name = "txtDateVerification"
        Me.txtDateVerification.ReadOnly = True
        Me.txtDateVerification.Size = New System.Drawing.Size(108, 20)
        Me.txtDateVerification.TabIndex = 9
        '
        'btnCalibrate
        '
        Me.btnCalibrate.Enabled = False
        Me.btnCalibrate.Location = New System.Drawing.Point(14, 127)
        Me.btnCalibrate.Name = "btnCalibrate"
        Me.btnCalibrate.Size = New System.Drawing.Size(104, 26)
        Me.btnCalibrate.TabIndex = 10
        Me.btnCalibrate.Text = "Alignment"
        '
        'lblCalibration
        '
        Me.lblCalibration.Location = New System.Drawing.Point(126, 126)
        Me.lblCalibration.Name = "lblCalibration"
        Me.lblCalibration.Size = New System.Drawing.Size(180, 20)
        Me.lblCalibration.TabIndex = 11
        Me.lblCalibration.Text = "Date of Last Alignment:"
        '
        'txtDateCalibration
        '
        Me.txtDateCalibration.Location = New System.Drawing.Point(310, 123)
        Me.txtDateCalibration.Name = "txtDateCalibration"
        Me.txtDateCalibration.ReadOnly = True
        Me.txtDateCalibration.Size = New System.Drawing.Size(108, 20)
        Me.txtDateCalibration.TabIndex = 12
        '
        'btnMeter
        '
        Me.btnMeter.Enabled = False
        Me.btnMeter.Location = New System.Drawing.Point(14, 95)
        Me.btnMeter.Name = "btnMeter"
        Me.btnMeter.Size = New System.Drawing.Size(104, 26)
        Me.btnMeter.TabIndex = 13
        Me.btnMeter.Text = "Verify Hardware"
        '
        'lblMeter
        '
        Me.lblMeter.Location = New System.Drawing.Point(126, 100)
        Me.lblMeter.Name = "lblMeter"
        Me.lblMeter.Size = New System.Drawing.Size(180, 20)
        Me.lblMeter.TabIndex = 14
        Me.lblMeter.Text = "Date of Last Hardware Verification:"
        '
        'txtDateMeter
        '
        Me.txtDateMeter.Location = New System.Drawing.Point(310, 97)
        Me.txtDateMeter.Name = "txtDateMeter"
        Me.txtDateMeter.ReadOnly = True
        Me.txtDateMeter.Size = New System.Drawing.Size(108, 20)
        Me.txtDateMeter.TabIndex = 15
        '
        'lblVersion
        '
        Me.lblVersion.Location = New System.Drawing.Point(12, 71)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(118, 16)
        Me.lblVersion.TabIndex = 16
        Me.lblVersion.Text = "Version:"
        '
        'txtVersion
        '
        Me.txtVersion.Location = New System.Drawing.Point(134, 71)
        Me.txtVersion.Name = "txtVersion"
        Me.txtVersion.ReadOnly = True
        Me.txtVersion.Size = New System.Drawing.Size(358, 20)
        Me.txtVersion.TabIndex = 17
        '
        'lblResults
        '
        Me.lblResults.Location = New System.Drawing.Point(16, 266)
        Me.lblResults.Name = "lblResults"
        Me.lblResults.Size = New System.Drawing.Size(122, 20)
        Me.lblResults.TabIndex = 18
        Me.lblResults.Text = "Results:"
        '
        'btnViewLog
        '
        Me.btnViewLog.Enabled = False
        Me.btnViewLog.Location = New System.Drawing.Point(14, 403)
        Me.btnViewLog.Name = "btnViewLog"
        Me.btnViewLog.Size = New System.Drawing.Size(112, 26)
        Me.btnViewLog.TabIndex = 20
        Me.btnViewLog.Text = "View Log"
        '
        'btnCopy
        '
        Me.btnCopy.Enabled = False
        Me.btnCopy.Location = New System.Drawing.Point(142, 403)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(112, 26)
        Me.btnCopy.TabIndex = 21
        Me.btnCopy.Text = "Copy to Clipboard"
        '
        'btnClose
        '
        Me.btnClose.Enabled = False
        Me.btnClose.Location = New System.Drawing.Point(420, 403)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(112, 26)
        Me.btnClose.TabIndex = 22
        Me.btnClose.Text = "Close"
        '
        'txtStatus
        '
        Me.txtStatus.Location = New System.Drawing.Point(16, 242)
        Me.txtStatus.Name = "txtStatus"
        Me.txtStatus.ReadOnly = True
        Me.txtStatus.Size = New System.Drawing.Size(588, 20)
        Me.txtStatus.TabIndex = 25
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 220)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(43, 18)
        Me.Label1.TabIndex = 26
        Me.Label1.Text = "Status:"
        '
        'btnEEPROMTest
        '
        Me.btnEEPROMTest.Enabled = False
        Me.btnEEPROMTest.Location = New System.Drawing.Point(561, 5)
        Me.btnEEPROMTest.Name = "btnEEPROMTest"
        Me.btnEEPROMTest.Size = New System.Drawing.Size(104, 28)
        Me.btnEEPROMTest.TabIndex = 27
        Me.btnEEPROMTest.Text = "EEPROM Test"
        '
        'btnScannerTest
        '
        Me.btnScannerTest.Enabled = False
        Me.btnScannerTest.Location = New System.Drawing.Point(14, 191)
        Me.btnScannerTest.Name = "btnScannerTest"
        Me.btnScannerTest.Size = New System.Drawing.Size(104, 26)
        Me.btnScannerTest.TabIndex = 28
        Me.btnScannerTest.Text = "Scanner Test"
        '
        'txtResults
        '
        Me.txtResults.Enabled = False
        Me.txtResults.Location = New System.Drawing.Point(16, 288)
        Me.txtResults.MaxLength = 16777216
        Me.txtResults.Multiline = True
        Me.txtResults.Name = "txtResults"
        Me.txtResults.ReadOnly = True
        Me.txtResults.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtResults.Size = New System.Drawing.Size(586, 109)
        Me.txtResults.TabIndex = 33
        '
        'btnCheckFirmware
        '
        Me.btnCheckFirmware.Enabled = False
        Me.btnCheckFirmware.Location = New System.Drawing.Point(561, 41)
        Me.btnCheckFirmware.Name = "btnCheckFirmware"
        Me.btnCheckFirmware.Size = New System.Drawing.Size(104, 28)
        Me.btnCheckFirmware.TabIndex = 34
        Me.btnCheckFirmware.Text = "Check Firmware"
        Me.btnCheckFirmware.UseVisualStyleBackColor = True
        '
        'btnUpdateFirmware
        '
        Me.btnUpdateFirmware.Enabled = False
        Me.btnUpdateFirmware.Location = New System.Drawing.Point(561, 75)
        Me.btnUpdateFirmware.Name = "btnUpdateFirmware"
        Me.btnUpdateFirmware.Size = New System.Drawing.Size(104, 28)
        Me.btnUpdateFirmware.TabIndex = 35
        Me.btnUpdateFirmware.Text = "Update Firmware"
        Me.btnUpdateFirmware.UseVisualStyleBackColor = True
        '
        'btnUpdateAbort
        '
        Me.btnUpdateAbort.Enabled = False
        Me.btnUpdateAbort.Location = New System.Drawing.Point(561, 109)
        Me.btnUpdateAbort.Name = "btnUpdateAbort"
        Me.btnUpdateAbort.Size = New System.Drawing.Size(104, 28)
        Me.btnUpdateAbort.TabIndex = 36
        Me.btnUpdateAbort.Text = "Update Abort"
        Me.btnUpdateAbort.UseVisualStyleBackColor = True
        '
        'chkLogUpdateDebug
        '
        Me.chkLogUpdateDebug.AutoSize = True
        Me.chkLogUpdateDebug.Enabled = False
        Me.chkLogUpdateDebug.Location = New System.Drawing.Point(561, 143)
        Me.chkLogUpdateDebug.Name = "chkLogUpdateDebug"
        Me.chkLogUpdateDebug.Size = New System.Drawing.Size(117, 17)
        Me.chkLogUpdateDebug.TabIndex = 37
        Me.chkLogUpdateDebug.Text = "Log Update Debug"
        Me.chkLogUpdateDebug.UseVisualStyleBackColor = True
        '
        'btnEraseIF
        '
        Me.btnEraseIF.Enabled = False
        Me.btnEraseIF.Location = New System.Drawing.Point(561, 166)
        Me.btnEraseIF.Name = "btnEraseIF"
        Me.btnEraseIF.Size = New System.Drawing.Size(104, 23)
        Me.btnEraseIF.TabIndex = 43
        Me.btnEraseIF.Text = "Erase IF"
        Me.btnEraseIF.UseVisualStyleBackColor = True
        '
        'chkLoop
        '
        Me.chkLoop.AutoSize = True
        Me.chkLoop.Location = New System.Drawing.Point(129, 197)
        Me.chkLoop.Name = "chkLoop"
        Me.chkLoop.Size = New System.Drawing.Size(50, 17)
        Me.chkLoop.TabIndex = 45
        Me.chkLoop.Text = "Loop"
        Me.chkLoop.UseVisualStyleBackColor = True
        '
        'gbLCD
        '
        Me.gbLCD.Controls.Add(Me.btnSet)
        Me.gbLCD.Controls.Add(Me.cbLCD)
        Me.gbLCD.Location = New System.Drawing.Point(380, 7)
        Me.gbLCD.Name = "gbLCD"
        Me.gbLCD.Size = New System.Drawing.Size(175, 56)
        Me.gbLCD.TabIndex = 47
        Me.gbLCD.TabStop = False
        Me.gbLCD.Text = "LCD"
        '
        'btnSet
        '
        Me.btnSet.Location = New System.Drawing.Point(132, 16)
        Me.btnSet.Name = "btnSet"
        Me.btnSet.Size = New System.Drawing.Size(37, 24)
        Me.btnSet.TabIndex = 1
        Me.btnSet.Text = "Set"
        Me.btnSet.UseVisualStyleBackColor = True
        '
        'cbLCD
        '
        Me.cbLCD.FormattingEnabled = True
        Me.cbLCD.Items.AddRange(New Object() {"New Haven", "Sharp", "Sharp 2", "New Haven 2"})
        Me.cbLCD.Location = New System.Drawing.Point(6, 19)
        Me.cbLCD.Name = "cbLCD"
        Me.cbLCD.Size = New System.Drawing.Size(120, 21)
        Me.cbLCD.TabIndex = 0
        '
        'FormMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(675, 441)
        Me.Controls.Add(Me.gbLCD)
        Me.Controls.Add(Me.chkLoop)
        Me.Controls.Add(Me.btnEraseIF)
        Me.Controls.Add(Me.chkLogUpdateDebug)
        Me.Controls.Add(Me.btnUpdateAbort)
        Me.Controls.Add(Me.btnUpdateFirmware)
        Me.Controls.Add(Me.btnCheckFirmware)
        Me.Controls.Add(Me.txtResults)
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
        Me.Text = "Tracker Model 32 Diagnostics"
        Me.gbLCD.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
