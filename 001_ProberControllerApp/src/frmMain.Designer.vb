<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.btnInit = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.cbController = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cbCommand = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtParamenter1 = New System.Windows.Forms.TextBox()
        Me.btnSend = New System.Windows.Forms.Button()
        Me.txtSent = New System.Windows.Forms.TextBox()
        Me.txtReturn = New System.Windows.Forms.TextBox()
        Me.txtError = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rbReturnHex = New System.Windows.Forms.RadioButton()
        Me.rbReturnASCII = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rbSentHex = New System.Windows.Forms.RadioButton()
        Me.rbSentASCII = New System.Windows.Forms.RadioButton()
        Me.btnMessageToFile = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtFilename = New System.Windows.Forms.TextBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.btnMessageFromFile = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.cbSubCommand = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.rbMessageHex = New System.Windows.Forms.RadioButton()
        Me.rbMessageASCII = New System.Windows.Forms.RadioButton()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtMessage = New System.Windows.Forms.TextBox()
        Me.btnAddToMessage = New System.Windows.Forms.Button()
        Me.btnClearMessage = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.btnWriteSDFile = New System.Windows.Forms.Button()
        Me.btnReadSDFile = New System.Windows.Forms.Button()
        Me.btnDeleteSDFile = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtWriteTimeOut = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtParamenter4 = New System.Windows.Forms.TextBox()
        Me.txtParamenter3 = New System.Windows.Forms.TextBox()
        Me.txtParamenter2 = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.btnFlushUSB = New System.Windows.Forms.Button()
        Me.btnCommandTerminator = New System.Windows.Forms.Button()
        Me.btnParameterPrefix = New System.Windows.Forms.Button()
        Me.btnSubCommandPrefix = New System.Windows.Forms.Button()
        Me.txtFWFilename = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.btnGetPCFilename = New System.Windows.Forms.Button()
        Me.txtController = New System.Windows.Forms.TextBox()
        Me.txtCommand = New System.Windows.Forms.TextBox()
        Me.txtSubCommand = New System.Windows.Forms.TextBox()
        Me.btnQuery = New System.Windows.Forms.Button()
        Me.btnQueryEncoder = New System.Windows.Forms.Button()
        Me.txtVersions = New System.Windows.Forms.TextBox()
        Me.txtReadTimeout = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.btnQueryEncoder2 = New System.Windows.Forms.Button()
        Me.btnQueryMotor = New System.Windows.Forms.Button()
        Me.btnQueryMotor2 = New System.Windows.Forms.Button()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnInit
        '
        Me.btnInit.Location = New System.Drawing.Point(14, 10)
        Me.btnInit.Name = "btnInit"
        Me.btnInit.Size = New System.Drawing.Size(75, 23)
        Me.btnInit.TabIndex = 0
        Me.btnInit.Text = "Init"
        Me.btnInit.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(95, 10)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'cbController
        '
        Me.cbController.FormattingEnabled = True
        Me.cbController.Location = New System.Drawing.Point(14, 70)
        Me.cbController.Name = "cbController"
        Me.cbController.Size = New System.Drawing.Size(101, 21)
        Me.cbController.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(11, 51)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Controller"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(118, 51)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Command"
        '
        'cbCommand
        '
        Me.cbCommand.FormattingEnabled = True
        Me.cbCommand.Location = New System.Drawing.Point(121, 70)
        Me.cbCommand.Name = "cbCommand"
        Me.cbCommand.Size = New System.Drawing.Size(34, 21)
        Me.cbCommand.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(285, 50)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Parameters"
        '
        'txtParamenter1
        '
        Me.txtParamenter1.Location = New System.Drawing.Point(288, 70)
        Me.txtParamenter1.Name = "txtParamenter1"
        Me.txtParamenter1.Size = New System.Drawing.Size(130, 20)
        Me.txtParamenter1.TabIndex = 8
        '
        'btnSend
        '
        Me.btnSend.Location = New System.Drawing.Point(11, 181)
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Size = New System.Drawing.Size(103, 23)
        Me.btnSend.TabIndex = 9
        Me.btnSend.Text = "Send Message"
        Me.btnSend.UseVisualStyleBackColor = True
        '
        'txtSent
        '
        Me.txtSent.Location = New System.Drawing.Point(11, 292)
        Me.txtSent.Multiline = True
        Me.txtSent.Name = "txtSent"
        Me.txtSent.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtSent.Size = New System.Drawing.Size(822, 113)
        Me.txtSent.TabIndex = 10
        '
        'txtReturn
        '
        Me.txtReturn.Location = New System.Drawing.Point(11, 424)
        Me.txtReturn.Multiline = True
        Me.txtReturn.Name = "txtReturn"
        Me.txtReturn.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtReturn.Size = New System.Drawing.Size(822, 124)
        Me.txtReturn.TabIndex = 11
        '
        'txtError
        '
        Me.txtError.Location = New System.Drawing.Point(11, 567)
        Me.txtError.Multiline = True
        Me.txtError.Name = "txtError"
        Me.txtError.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtError.Size = New System.Drawing.Size(822, 160)
        Me.txtError.TabIndex = 12
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(14, 276)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(29, 13)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Sent"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(9, 408)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(39, 13)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "Return"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(11, 551)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(29, 13)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "Error"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rbReturnHex)
        Me.GroupBox2.Controls.Add(Me.rbReturnASCII)
        Me.GroupBox2.Location = New System.Drawing.Point(837, 424)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(77, 61)
        Me.GroupBox2.TabIndex = 17
        Me.GroupBox2.TabStop = False
        '
        'rbReturnHex
        '
        Me.rbReturnHex.AutoSize = True
        Me.rbReturnHex.Location = New System.Drawing.Point(7, 38)
        Me.rbReturnHex.Name = "rbReturnHex"
        Me.rbReturnHex.Size = New System.Drawing.Size(44, 17)
        Me.rbReturnHex.TabIndex = 1
        Me.rbReturnHex.Text = "Hex"
        Me.rbReturnHex.UseVisualStyleBackColor = True
        '
        'rbReturnASCII
        '
        Me.rbReturnASCII.AutoSize = True
        Me.rbReturnASCII.Checked = True
        Me.rbReturnASCII.Location = New System.Drawing.Point(7, 15)
        Me.rbReturnASCII.Name = "rbReturnASCII"
        Me.rbReturnASCII.Size = New System.Drawing.Size(52, 17)
        Me.rbReturnASCII.TabIndex = 0
        Me.rbReturnASCII.TabStop = True
        Me.rbReturnASCII.Text = "ASCII"
        Me.rbReturnASCII.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbSentHex)
        Me.GroupBox1.Controls.Add(Me.rbSentASCII)
        Me.GroupBox1.Location = New System.Drawing.Point(837, 292)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(77, 61)
        Me.GroupBox1.TabIndex = 18
        Me.GroupBox1.TabStop = False
        '
        'rbSentHex
        '
        Me.rbSentHex.AutoSize = True
        Me.rbSentHex.Location = New System.Drawing.Point(7, 38)
        Me.rbSentHex.Name = "rbSentHex"
        Me.rbSentHex.Size = New System.Drawing.Size(44, 17)
        Me.rbSentHex.TabIndex = 1
        Me.rbSentHex.Text = "Hex"
        Me.rbSentHex.UseVisualStyleBackColor = True
        '
        'rbSentASCII
        '
        Me.rbSentASCII.AutoSize = True
        Me.rbSentASCII.Checked = True
        Me.rbSentASCII.Location = New System.Drawing.Point(7, 17)
        Me.rbSentASCII.Name = "rbSentASCII"
        Me.rbSentASCII.Size = New System.Drawing.Size(52, 17)
        Me.rbSentASCII.TabIndex = 0
        Me.rbSentASCII.TabStop = True
        Me.rbSentASCII.Text = "ASCII"
        Me.rbSentASCII.UseVisualStyleBackColor = True
        '
        'btnMessageToFile
        '
        Me.btnMessageToFile.Location = New System.Drawing.Point(123, 152)
        Me.btnMessageToFile.Name = "btnMessageToFile"
        Me.btnMessageToFile.Size = New System.Drawing.Size(107, 23)
        Me.btnMessageToFile.TabIndex = 19
        Me.btnMessageToFile.Text = "Message To File"
        Me.btnMessageToFile.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(581, 155)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(72, 13)
        Me.Label7.TabIndex = 20
        Me.Label7.Text = "PC Filename: "
        '
        'txtFilename
        '
        Me.txtFilename.Location = New System.Drawing.Point(662, 152)
        Me.txtFilename.Name = "txtFilename"
        Me.txtFilename.Size = New System.Drawing.Size(251, 20)
        Me.txtFilename.TabIndex = 21
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(919, 152)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowse.TabIndex = 22
        Me.btnBrowse.Text = "Browse..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'btnMessageFromFile
        '
        Me.btnMessageFromFile.Location = New System.Drawing.Point(123, 181)
        Me.btnMessageFromFile.Name = "btnMessageFromFile"
        Me.btnMessageFromFile.Size = New System.Drawing.Size(107, 23)
        Me.btnMessageFromFile.TabIndex = 23
        Me.btnMessageFromFile.Text = "Message From File"
        Me.btnMessageFromFile.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'cbSubCommand
        '
        Me.cbSubCommand.FormattingEnabled = True
        Me.cbSubCommand.Location = New System.Drawing.Point(186, 70)
        Me.cbSubCommand.Name = "cbSubCommand"
        Me.cbSubCommand.Size = New System.Drawing.Size(71, 21)
        Me.cbSubCommand.TabIndex = 26
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(183, 51)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(76, 13)
        Me.Label8.TabIndex = 27
        Me.Label8.Text = "Sub Command"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.rbMessageHex)
        Me.GroupBox3.Controls.Add(Me.rbMessageASCII)
        Me.GroupBox3.Location = New System.Drawing.Point(839, 225)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(77, 61)
        Me.GroupBox3.TabIndex = 30
        Me.GroupBox3.TabStop = False
        '
        'rbMessageHex
        '
        Me.rbMessageHex.AutoSize = True
        Me.rbMessageHex.Location = New System.Drawing.Point(7, 38)
        Me.rbMessageHex.Name = "rbMessageHex"
        Me.rbMessageHex.Size = New System.Drawing.Size(44, 17)
        Me.rbMessageHex.TabIndex = 1
        Me.rbMessageHex.Text = "Hex"
        Me.rbMessageHex.UseVisualStyleBackColor = True
        '
        'rbMessageASCII
        '
        Me.rbMessageASCII.AutoSize = True
        Me.rbMessageASCII.Checked = True
        Me.rbMessageASCII.Location = New System.Drawing.Point(7, 15)
        Me.rbMessageASCII.Name = "rbMessageASCII"
        Me.rbMessageASCII.Size = New System.Drawing.Size(52, 17)
        Me.rbMessageASCII.TabIndex = 0
        Me.rbMessageASCII.TabStop = True
        Me.rbMessageASCII.Text = "ASCII"
        Me.rbMessageASCII.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(14, 217)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(50, 13)
        Me.Label9.TabIndex = 29
        Me.Label9.Text = "Message"
        '
        'txtMessage
        '
        Me.txtMessage.Location = New System.Drawing.Point(11, 233)
        Me.txtMessage.Multiline = True
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtMessage.Size = New System.Drawing.Size(822, 40)
        Me.txtMessage.TabIndex = 28
        '
        'btnAddToMessage
        '
        Me.btnAddToMessage.Location = New System.Drawing.Point(13, 152)
        Me.btnAddToMessage.Name = "btnAddToMessage"
        Me.btnAddToMessage.Size = New System.Drawing.Size(101, 23)
        Me.btnAddToMessage.TabIndex = 31
        Me.btnAddToMessage.Text = "Add To Message"
        Me.btnAddToMessage.UseVisualStyleBackColor = True
        '
        'btnClearMessage
        '
        Me.btnClearMessage.Location = New System.Drawing.Point(12, 123)
        Me.btnClearMessage.Name = "btnClearMessage"
        Me.btnClearMessage.Size = New System.Drawing.Size(104, 23)
        Me.btnClearMessage.TabIndex = 32
        Me.btnClearMessage.Text = "Clear Message"
        Me.btnClearMessage.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(161, 73)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(19, 13)
        Me.Label10.TabIndex = 33
        Me.Label10.Text = "[6]"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(263, 73)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(19, 13)
        Me.Label11.TabIndex = 34
        Me.Label11.Text = "[7]"
        '
        'btnWriteSDFile
        '
        Me.btnWriteSDFile.Location = New System.Drawing.Point(489, 182)
        Me.btnWriteSDFile.Name = "btnWriteSDFile"
        Me.btnWriteSDFile.Size = New System.Drawing.Size(86, 23)
        Me.btnWriteSDFile.TabIndex = 35
        Me.btnWriteSDFile.Text = "Write SD File"
        Me.btnWriteSDFile.UseVisualStyleBackColor = True
        '
        'btnReadSDFile
        '
        Me.btnReadSDFile.Location = New System.Drawing.Point(489, 151)
        Me.btnReadSDFile.Name = "btnReadSDFile"
        Me.btnReadSDFile.Size = New System.Drawing.Size(86, 23)
        Me.btnReadSDFile.TabIndex = 36
        Me.btnReadSDFile.Text = "Read SD File"
        Me.btnReadSDFile.UseVisualStyleBackColor = True
        '
        'btnDeleteSDFile
        '
        Me.btnDeleteSDFile.Location = New System.Drawing.Point(489, 122)
        Me.btnDeleteSDFile.Name = "btnDeleteSDFile"
        Me.btnDeleteSDFile.Size = New System.Drawing.Size(86, 23)
        Me.btnDeleteSDFile.TabIndex = 37
        Me.btnDeleteSDFile.Text = "Delete SD File"
        Me.btnDeleteSDFile.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(748, 10)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(142, 13)
        Me.Label12.TabIndex = 38
        Me.Label12.Text = "Write Timeout (Milliseconds):"
        '
        'txtWriteTimeOut
        '
        Me.txtWriteTimeOut.Location = New System.Drawing.Point(896, 7)
        Me.txtWriteTimeOut.Name = "txtWriteTimeOut"
        Me.txtWriteTimeOut.Size = New System.Drawing.Size(100, 20)
        Me.txtWriteTimeOut.TabIndex = 39
        Me.txtWriteTimeOut.Text = "60000"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(746, 73)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(19, 13)
        Me.Label13.TabIndex = 40
        Me.Label13.Text = "[7]"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(585, 73)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(19, 13)
        Me.Label14.TabIndex = 41
        Me.Label14.Text = "[7]"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(424, 73)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(19, 13)
        Me.Label15.TabIndex = 42
        Me.Label15.Text = "[7]"
        '
        'txtParamenter4
        '
        Me.txtParamenter4.Location = New System.Drawing.Point(771, 70)
        Me.txtParamenter4.Name = "txtParamenter4"
        Me.txtParamenter4.Size = New System.Drawing.Size(130, 20)
        Me.txtParamenter4.TabIndex = 43
        '
        'txtParamenter3
        '
        Me.txtParamenter3.Location = New System.Drawing.Point(610, 70)
        Me.txtParamenter3.Name = "txtParamenter3"
        Me.txtParamenter3.Size = New System.Drawing.Size(130, 20)
        Me.txtParamenter3.TabIndex = 44
        '
        'txtParamenter2
        '
        Me.txtParamenter2.Location = New System.Drawing.Point(449, 70)
        Me.txtParamenter2.Name = "txtParamenter2"
        Me.txtParamenter2.Size = New System.Drawing.Size(130, 20)
        Me.txtParamenter2.TabIndex = 45
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(907, 73)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(19, 13)
        Me.Label16.TabIndex = 46
        Me.Label16.Text = "[8]"
        '
        'btnFlushUSB
        '
        Me.btnFlushUSB.Location = New System.Drawing.Point(122, 122)
        Me.btnFlushUSB.Name = "btnFlushUSB"
        Me.btnFlushUSB.Size = New System.Drawing.Size(107, 23)
        Me.btnFlushUSB.TabIndex = 47
        Me.btnFlushUSB.Text = "Flush USB"
        Me.btnFlushUSB.UseVisualStyleBackColor = True
        '
        'btnCommandTerminator
        '
        Me.btnCommandTerminator.Location = New System.Drawing.Point(434, 40)
        Me.btnCommandTerminator.Name = "btnCommandTerminator"
        Me.btnCommandTerminator.Size = New System.Drawing.Size(36, 23)
        Me.btnCommandTerminator.TabIndex = 48
        Me.btnCommandTerminator.Text = "[8]"
        Me.btnCommandTerminator.UseVisualStyleBackColor = True
        '
        'btnParameterPrefix
        '
        Me.btnParameterPrefix.Location = New System.Drawing.Point(392, 40)
        Me.btnParameterPrefix.Name = "btnParameterPrefix"
        Me.btnParameterPrefix.Size = New System.Drawing.Size(36, 23)
        Me.btnParameterPrefix.TabIndex = 49
        Me.btnParameterPrefix.Text = "[7]"
        Me.btnParameterPrefix.UseVisualStyleBackColor = True
        '
        'btnSubCommandPrefix
        '
        Me.btnSubCommandPrefix.Location = New System.Drawing.Point(350, 40)
        Me.btnSubCommandPrefix.Name = "btnSubCommandPrefix"
        Me.btnSubCommandPrefix.Size = New System.Drawing.Size(36, 23)
        Me.btnSubCommandPrefix.TabIndex = 50
        Me.btnSubCommandPrefix.Text = "[6]"
        Me.btnSubCommandPrefix.UseVisualStyleBackColor = True
        '
        'txtFWFilename
        '
        Me.txtFWFilename.Location = New System.Drawing.Point(662, 124)
        Me.txtFWFilename.Name = "txtFWFilename"
        Me.txtFWFilename.Size = New System.Drawing.Size(226, 20)
        Me.txtFWFilename.TabIndex = 52
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(581, 127)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(75, 13)
        Me.Label17.TabIndex = 51
        Me.Label17.Text = "FW Filename: "
        '
        'btnGetPCFilename
        '
        Me.btnGetPCFilename.Location = New System.Drawing.Point(895, 122)
        Me.btnGetPCFilename.Name = "btnGetPCFilename"
        Me.btnGetPCFilename.Size = New System.Drawing.Size(99, 23)
        Me.btnGetPCFilename.TabIndex = 53
        Me.btnGetPCFilename.Text = "Get PC Filename"
        Me.btnGetPCFilename.UseVisualStyleBackColor = True
        '
        'txtController
        '
        Me.txtController.Location = New System.Drawing.Point(14, 97)
        Me.txtController.Name = "txtController"
        Me.txtController.ReadOnly = True
        Me.txtController.Size = New System.Drawing.Size(100, 20)
        Me.txtController.TabIndex = 54
        '
        'txtCommand
        '
        Me.txtCommand.Location = New System.Drawing.Point(120, 97)
        Me.txtCommand.Name = "txtCommand"
        Me.txtCommand.ReadOnly = True
        Me.txtCommand.Size = New System.Drawing.Size(167, 20)
        Me.txtCommand.TabIndex = 55
        '
        'txtSubCommand
        '
        Me.txtSubCommand.Location = New System.Drawing.Point(293, 97)
        Me.txtSubCommand.Name = "txtSubCommand"
        Me.txtSubCommand.ReadOnly = True
        Me.txtSubCommand.Size = New System.Drawing.Size(186, 20)
        Me.txtSubCommand.TabIndex = 56
        '
        'btnQuery
        '
        Me.btnQuery.Location = New System.Drawing.Point(236, 122)
        Me.btnQuery.Name = "btnQuery"
        Me.btnQuery.Size = New System.Drawing.Size(75, 23)
        Me.btnQuery.TabIndex = 57
        Me.btnQuery.Text = "Query"
        Me.btnQuery.UseVisualStyleBackColor = True
        '
        'btnQueryEncoder
        '
        Me.btnQueryEncoder.Location = New System.Drawing.Point(236, 152)
        Me.btnQueryEncoder.Name = "btnQueryEncoder"
        Me.btnQueryEncoder.Size = New System.Drawing.Size(125, 23)
        Me.btnQueryEncoder.TabIndex = 58
        Me.btnQueryEncoder.Text = "Query Encoder (1EQ?)"
        Me.btnQueryEncoder.UseVisualStyleBackColor = True
        '
        'txtVersions
        '
        Me.txtVersions.Location = New System.Drawing.Point(176, 12)
        Me.txtVersions.Name = "txtVersions"
        Me.txtVersions.Size = New System.Drawing.Size(370, 20)
        Me.txtVersions.TabIndex = 59
        '
        'txtReadTimeout
        '
        Me.txtReadTimeout.Location = New System.Drawing.Point(896, 32)
        Me.txtReadTimeout.Name = "txtReadTimeout"
        Me.txtReadTimeout.Size = New System.Drawing.Size(100, 20)
        Me.txtReadTimeout.TabIndex = 61
        Me.txtReadTimeout.Text = "60000"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(748, 35)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(143, 13)
        Me.Label18.TabIndex = 60
        Me.Label18.Text = "Read Timeout (Milliseconds):"
        '
        'btnQueryEncoder2
        '
        Me.btnQueryEncoder2.Location = New System.Drawing.Point(236, 181)
        Me.btnQueryEncoder2.Name = "btnQueryEncoder2"
        Me.btnQueryEncoder2.Size = New System.Drawing.Size(125, 23)
        Me.btnQueryEncoder2.TabIndex = 62
        Me.btnQueryEncoder2.Text = "Query Encoder (2EQ?)"
        Me.btnQueryEncoder2.UseVisualStyleBackColor = True
        '
        'btnQueryMotor
        '
        Me.btnQueryMotor.Location = New System.Drawing.Point(367, 152)
        Me.btnQueryMotor.Name = "btnQueryMotor"
        Me.btnQueryMotor.Size = New System.Drawing.Size(111, 23)
        Me.btnQueryMotor.TabIndex = 63
        Me.btnQueryMotor.Text = "Query Motor (1MS?)"
        Me.btnQueryMotor.UseVisualStyleBackColor = True
        '
        'btnQueryMotor2
        '
        Me.btnQueryMotor2.Location = New System.Drawing.Point(367, 181)
        Me.btnQueryMotor2.Name = "btnQueryMotor2"
        Me.btnQueryMotor2.Size = New System.Drawing.Size(111, 23)
        Me.btnQueryMotor2.TabIndex = 64
        Me.btnQueryMotor2.Text = "Query Motor (2MS?)"
        Me.btnQueryMotor2.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 734)
        Me.Controls.Add(Me.btnQueryMotor2)
        Me.Controls.Add(Me.btnQueryMotor)
        Me.Controls.Add(Me.btnQueryEncoder2)
        Me.Controls.Add(Me.txtReadTimeout)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.txtVersions)
        Me.Controls.Add(Me.btnQueryEncoder)
        Me.Controls.Add(Me.btnQuery)
        Me.Controls.Add(Me.txtSubCommand)
        Me.Controls.Add(Me.txtCommand)
        Me.Controls.Add(Me.txtController)
        Me.Controls.Add(Me.btnGetPCFilename)
        Me.Controls.Add(Me.txtFWFilename)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.btnSubCommandPrefix)
        Me.Controls.Add(Me.btnParameterPrefix)
        Me.Controls.Add(Me.btnCommandTerminator)
        Me.Controls.Add(Me.btnFlushUSB)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.txtParamenter2)
        Me.Controls.Add(Me.txtParamenter3)
        Me.Controls.Add(Me.txtParamenter4)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.txtWriteTimeOut)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.btnDeleteSDFile)
        Me.Controls.Add(Me.btnReadSDFile)
        Me.Controls.Add(Me.btnWriteSDFile)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.btnClearMessage)
        Me.Controls.Add(Me.btnAddToMessage)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtMessage)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.cbSubCommand)
        Me.Controls.Add(Me.btnMessageFromFile)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.txtFilename)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.btnMessageToFile)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtError)
        Me.Controls.Add(Me.txtReturn)
        Me.Controls.Add(Me.txtSent)
        Me.Controls.Add(Me.btnSend)
        Me.Controls.Add(Me.txtParamenter1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cbCommand)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cbController)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnInit)
        Me.Name = "frmMain"
        Me.Text = "Prober Controller "
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnInit As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents cbController As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cbCommand As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtParamenter1 As System.Windows.Forms.TextBox
    Friend WithEvents btnSend As System.Windows.Forms.Button
    Friend WithEvents txtSent As System.Windows.Forms.TextBox
    Friend WithEvents txtReturn As System.Windows.Forms.TextBox
    Friend WithEvents txtError As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rbReturnHex As System.Windows.Forms.RadioButton
    Friend WithEvents rbReturnASCII As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbSentHex As System.Windows.Forms.RadioButton
    Friend WithEvents rbSentASCII As System.Windows.Forms.RadioButton
    Friend WithEvents btnMessageToFile As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtFilename As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents btnMessageFromFile As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cbSubCommand As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents rbMessageHex As System.Windows.Forms.RadioButton
    Friend WithEvents rbMessageASCII As System.Windows.Forms.RadioButton
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtMessage As System.Windows.Forms.TextBox
    Friend WithEvents btnAddToMessage As System.Windows.Forms.Button
    Friend WithEvents btnClearMessage As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents btnWriteSDFile As System.Windows.Forms.Button
    Friend WithEvents btnReadSDFile As System.Windows.Forms.Button
    Friend WithEvents btnDeleteSDFile As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtWriteTimeOut As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtParamenter4 As System.Windows.Forms.TextBox
    Friend WithEvents txtParamenter3 As System.Windows.Forms.TextBox
    Friend WithEvents txtParamenter2 As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents btnFlushUSB As System.Windows.Forms.Button
    Friend WithEvents btnCommandTerminator As System.Windows.Forms.Button
    Friend WithEvents btnParameterPrefix As System.Windows.Forms.Button
    Friend WithEvents btnSubCommandPrefix As System.Windows.Forms.Button
    Friend WithEvents txtFWFilename As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents btnGetPCFilename As System.Windows.Forms.Button
    Friend WithEvents txtController As System.Windows.Forms.TextBox
    Friend WithEvents txtCommand As System.Windows.Forms.TextBox
    Friend WithEvents txtSubCommand As System.Windows.Forms.TextBox
    Friend WithEvents btnQuery As System.Windows.Forms.Button
    Friend WithEvents btnQueryEncoder As System.Windows.Forms.Button
    Friend WithEvents txtVersions As System.Windows.Forms.TextBox
    Friend WithEvents txtReadTimeout As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents btnQueryEncoder2 As System.Windows.Forms.Button
    Friend WithEvents btnQueryMotor As System.Windows.Forms.Button
    Friend WithEvents btnQueryMotor2 As System.Windows.Forms.Button

End Class
