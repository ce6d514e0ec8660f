Partial Public Class FormBoard
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents txtBottomName As System.Windows.Forms.TextBox
    Friend WithEvents txtTopName As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents chkShowIns As System.Windows.Forms.CheckBox
    Friend WithEvents tcBoard As System.Windows.Forms.TabControl
    Friend WithEvents tpInstructions As System.Windows.Forms.TabPage
    Friend WithEvents tpProber As System.Windows.Forms.TabPage
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtZAccuracy As System.Windows.Forms.TextBox
    Friend WithEvents txtXYAccuracy As System.Windows.Forms.TextBox
    Friend WithEvents cboZStepsPerSecond As System.Windows.Forms.ComboBox
    Friend WithEvents cboZCorrectionSteps As System.Windows.Forms.ComboBox
    Friend WithEvents cboXYStepsPerSecond As System.Windows.Forms.ComboBox
    Friend WithEvents cboXYCorrectionSteps As System.Windows.Forms.ComboBox
    Friend WithEvents chkZ2Enabled As System.Windows.Forms.CheckBox
    Friend WithEvents chkZ1Enabled As System.Windows.Forms.CheckBox
    Friend WithEvents rtbInstructions As System.Windows.Forms.RichTextBox
    Friend WithEvents btnRemoveXML As System.Windows.Forms.Button
    Friend WithEvents btnLoadXML As System.Windows.Forms.Button
    Friend WithEvents chkXML As System.Windows.Forms.CheckBox
    Friend WithEvents chkF2BCC As System.Windows.Forms.CheckBox
    Friend WithEvents btnRemoveCCFile As System.Windows.Forms.Button
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents recInstructions As DevExpress.XtraRichEdit.RichEditControl
    Friend WithEvents btnInstructionsFileLoad As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents txtMfr As System.Windows.Forms.TextBox
    Friend WithEvents txtRev As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents txtGoldDisk As System.Windows.Forms.TextBox
    Friend WithEvents txtDataSource As System.Windows.Forms.TextBox
    Friend WithEvents txtSystem As System.Windows.Forms.TextBox
    Friend WithEvents txtUnit As System.Windows.Forms.TextBox
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnButtons As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents SaveDBFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents cboUnitofMeasure As System.Windows.Forms.ComboBox
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormBoard))
        Me.lblName = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.btnRemoveXML = New System.Windows.Forms.Button
        Me.btnLoadXML = New System.Windows.Forms.Button
        Me.chkXML = New System.Windows.Forms.CheckBox
        Me.chkF2BCC = New System.Windows.Forms.CheckBox
        Me.btnRemoveCCFile = New System.Windows.Forms.Button
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.chkShowIns = New System.Windows.Forms.CheckBox
        Me.txtBottomName = New System.Windows.Forms.TextBox
        Me.txtTopName = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.cboUnitofMeasure = New System.Windows.Forms.ComboBox
        Me.txtRev = New System.Windows.Forms.TextBox
        Me.txtMfr = New System.Windows.Forms.TextBox
        Me.txtName = New System.Windows.Forms.TextBox
        Me.txtSystem = New System.Windows.Forms.TextBox
        Me.txtDataSource = New System.Windows.Forms.TextBox
        Me.txtGoldDisk = New System.Windows.Forms.TextBox
        Me.txtUnit = New System.Windows.Forms.TextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnHelp = New System.Windows.Forms.Button
        Me.btnButtons = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SaveDBFileDialog = New System.Windows.Forms.SaveFileDialog
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.rtbInstructions = New System.Windows.Forms.RichTextBox
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.tcBoard = New System.Windows.Forms.TabControl
        Me.tpInstructions = New System.Windows.Forms.TabPage
        Me.recInstructions = New DevExpress.XtraRichEdit.RichEditControl
        Me.tpProber = New System.Windows.Forms.TabPage
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtZAccuracy = New System.Windows.Forms.TextBox
        Me.txtXYAccuracy = New System.Windows.Forms.TextBox
        Me.cboZStepsPerSecond = New System.Windows.Forms.ComboBox
        Me.cboZCorrectionSteps = New System.Windows.Forms.ComboBox
        Me.cboXYStepsPerSecond = New System.Windows.Forms.ComboBox
        Me.cboXYCorrectionSteps = New System.Windows.Forms.ComboBox
        Me.chkZ2Enabled = New System.Windows.Forms.CheckBox
        Me.chkZ1Enabled = New System.Windows.Forms.CheckBox
        Me.btnInstructionsFileLoad = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.tcBoard.SuspendLayout()
        Me.tpInstructions.SuspendLayout()
        Me.tpProber.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(8, 15)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(35, 13)
        Me.lblName.TabIndex = 0
        Me.lblName.Text = "Name"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Revision"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 87)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Unit"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(376, 288)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(144, 16)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Top Name:"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(376, 320)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(144, 16)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "Bottom Name:"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(294, 15)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(100, 16)
        Me.Label11.TabIndex = 10
        Me.Label11.Text = "Manufacturer"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(8, 62)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(48, 16)
        Me.Label13.TabIndex = 12
        Me.Label13.Text = "System"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(294, 39)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(115, 16)
        Me.Label16.TabIndex = 15
        Me.Label16.Text = "Test Routine Number"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(294, 87)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(100, 16)
        Me.Label18.TabIndex = 17
        Me.Label18.Text = "Data Source"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(294, 62)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(100, 16)
        Me.Label19.TabIndex = 18
        Me.Label19.Text = "Unit of Measure"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnRemoveXML)
        Me.GroupBox1.Controls.Add(Me.btnLoadXML)
        Me.GroupBox1.Controls.Add(Me.chkXML)
        Me.GroupBox1.Controls.Add(Me.chkF2BCC)
        Me.GroupBox1.Controls.Add(Me.btnRemoveCCFile)
        Me.GroupBox1.Controls.Add(Me.btnBrowse)
        Me.GroupBox1.Controls.Add(Me.chkShowIns)
        Me.GroupBox1.Controls.Add(Me.txtBottomName)
        Me.GroupBox1.Controls.Add(Me.txtTopName)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.cboUnitofMeasure)
        Me.GroupBox1.Controls.Add(Me.txtRev)
        Me.GroupBox1.Controls.Add(Me.txtMfr)
        Me.GroupBox1.Controls.Add(Me.txtName)
        Me.GroupBox1.Controls.Add(Me.lblName)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label19)
        Me.GroupBox1.Controls.Add(Me.txtSystem)
        Me.GroupBox1.Controls.Add(Me.txtDataSource)
        Me.GroupBox1.Controls.Add(Me.txtGoldDisk)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtUnit)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(573, 214)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'btnRemoveXML
        '
        Me.btnRemoveXML.Location = New System.Drawing.Point(183, 182)
        Me.btnRemoveXML.Name = "btnRemoveXML"
        Me.btnRemoveXML.Size = New System.Drawing.Size(118, 23)
        Me.btnRemoveXML.TabIndex = 28
        Me.btnRemoveXML.Text = "Remove XML File"
        Me.ToolTip.SetToolTip(Me.btnRemoveXML, "The XML file is removed from the database.")
        Me.btnRemoveXML.UseVisualStyleBackColor = True
        '
        'btnLoadXML
        '
        Me.btnLoadXML.Location = New System.Drawing.Point(81, 182)
        Me.btnLoadXML.Name = "btnLoadXML"
        Me.btnLoadXML.Size = New System.Drawing.Size(96, 23)
        Me.btnLoadXML.TabIndex = 27
        Me.btnLoadXML.Text = "Load XML File..."
        Me.ToolTip.SetToolTip(Me.btnLoadXML, "The standard Windows Open File dialog is displayed to open an existing XML file. " & _
                "XML File *.XML and All Files *.* are available as selectable file types. ")
        Me.btnLoadXML.UseVisualStyleBackColor = True
        '
        'chkXML
        '
        Me.chkXML.AutoSize = True
        Me.chkXML.Enabled = False
        Me.chkXML.Location = New System.Drawing.Point(11, 182)
        Me.chkXML.Name = "chkXML"
        Me.chkXML.Size = New System.Drawing.Size(67, 17)
        Me.chkXML.TabIndex = 26
        Me.chkXML.Text = "XML File"
        Me.ToolTip.SetToolTip(Me.chkXML, "Checked if board contains an XML file.")
        Me.chkXML.UseVisualStyleBackColor = True
        '
        'chkF2BCC
        '
        Me.chkF2BCC.AutoSize = True
        Me.chkF2BCC.Enabled = False
        Me.chkF2BCC.Location = New System.Drawing.Point(11, 159)
        Me.chkF2BCC.Name = "chkF2BCC"
        Me.chkF2BCC.Size = New System.Drawing.Size(64, 17)
        Me.chkF2BCC.TabIndex = 25
        Me.chkF2BCC.Text = "F2B File"
        Me.ToolTip.SetToolTip(Me.chkF2BCC, "Checked if the board contains an F2B file.")
        Me.chkF2BCC.UseVisualStyleBackColor = True
        '
        'btnRemoveCCFile
        '
        Me.btnRemoveCCFile.Location = New System.Drawing.Point(183, 153)
        Me.btnRemoveCCFile.Name = "btnRemoveCCFile"
        Me.btnRemoveCCFile.Size = New System.Drawing.Size(118, 23)
        Me.btnRemoveCCFile.TabIndex = 24
        Me.btnRemoveCCFile.Text = "Remove F2B  File ..."
        Me.ToolTip.SetToolTip(Me.btnRemoveCCFile, "The F2B file is removed from the database.")
        Me.btnRemoveCCFile.UseVisualStyleBackColor = True
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(81, 153)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(96, 23)
        Me.btnBrowse.TabIndex = 23
        Me.btnBrowse.Text = "&Load F2B File..."
        Me.ToolTip.SetToolTip(Me.btnBrowse, resources.GetString("btnBrowse.ToolTip"))
        '
        'chkShowIns
        '
        Me.chkShowIns.Location = New System.Drawing.Point(11, 135)
        Me.chkShowIns.Name = "chkShowIns"
        Me.chkShowIns.Size = New System.Drawing.Size(114, 18)
        Me.chkShowIns.TabIndex = 5
        Me.chkShowIns.Text = "Show Instructions"
        Me.ToolTip.SetToolTip(Me.chkShowIns, "Check to show the instructions when the board is loaded, uncheck to not show")
        '
        'txtBottomName
        '
        Me.txtBottomName.Location = New System.Drawing.Point(415, 110)
        Me.txtBottomName.Name = "txtBottomName"
        Me.txtBottomName.Size = New System.Drawing.Size(112, 20)
        Me.txtBottomName.TabIndex = 10
        Me.ToolTip.SetToolTip(Me.txtBottomName, "Words to indentify the bottom side of the board")
        '
        'txtTopName
        '
        Me.txtTopName.Location = New System.Drawing.Point(103, 110)
        Me.txtTopName.Name = "txtTopName"
        Me.txtTopName.Size = New System.Drawing.Size(152, 20)
        Me.txtTopName.TabIndex = 4
        Me.ToolTip.SetToolTip(Me.txtTopName, "Words to indentify the top side of the board")
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 112)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(57, 16)
        Me.Label5.TabIndex = 19
        Me.Label5.Text = "Top Name"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(294, 113)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(100, 16)
        Me.Label7.TabIndex = 22
        Me.Label7.Text = "Bottom Name"
        '
        'cboUnitofMeasure
        '
        Me.cboUnitofMeasure.Location = New System.Drawing.Point(415, 58)
        Me.cboUnitofMeasure.Name = "cboUnitofMeasure"
        Me.cboUnitofMeasure.Size = New System.Drawing.Size(112, 21)
        Me.cboUnitofMeasure.TabIndex = 8
        Me.ToolTip.SetToolTip(Me.cboUnitofMeasure, "The unit of measure used for the coordinates of this board ")
        '
        'txtRev
        '
        Me.txtRev.Location = New System.Drawing.Point(103, 36)
        Me.txtRev.Name = "txtRev"
        Me.txtRev.Size = New System.Drawing.Size(152, 20)
        Me.txtRev.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.txtRev, "Revision of the board")
        '
        'txtMfr
        '
        Me.txtMfr.Location = New System.Drawing.Point(415, 11)
        Me.txtMfr.Name = "txtMfr"
        Me.txtMfr.Size = New System.Drawing.Size(112, 20)
        Me.txtMfr.TabIndex = 6
        Me.ToolTip.SetToolTip(Me.txtMfr, "The name of the board manufacturer")
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(103, 13)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(152, 20)
        Me.txtName.TabIndex = 0
        Me.ToolTip.SetToolTip(Me.txtName, "The type or part number of the board")
        '
        'txtSystem
        '
        Me.txtSystem.Location = New System.Drawing.Point(103, 59)
        Me.txtSystem.Name = "txtSystem"
        Me.txtSystem.Size = New System.Drawing.Size(152, 20)
        Me.txtSystem.TabIndex = 2
        Me.ToolTip.SetToolTip(Me.txtSystem, "The name of the system that contains the unit containing this board")
        '
        'txtDataSource
        '
        Me.txtDataSource.Location = New System.Drawing.Point(415, 83)
        Me.txtDataSource.Name = "txtDataSource"
        Me.txtDataSource.ReadOnly = True
        Me.txtDataSource.Size = New System.Drawing.Size(112, 20)
        Me.txtDataSource.TabIndex = 9
        Me.ToolTip.SetToolTip(Me.txtDataSource, "The origination of the board data (i.e. CAD Import, Conversion, user entry...)")
        '
        'txtGoldDisk
        '
        Me.txtGoldDisk.Location = New System.Drawing.Point(415, 35)
        Me.txtGoldDisk.Name = "txtGoldDisk"
        Me.txtGoldDisk.Size = New System.Drawing.Size(112, 20)
        Me.txtGoldDisk.TabIndex = 7
        Me.ToolTip.SetToolTip(Me.txtGoldDisk, "The number to identify the board test")
        '
        'txtUnit
        '
        Me.txtUnit.Location = New System.Drawing.Point(103, 85)
        Me.txtUnit.Name = "txtUnit"
        Me.txtUnit.Size = New System.Drawing.Size(152, 20)
        Me.txtUnit.TabIndex = 3
        Me.ToolTip.SetToolTip(Me.txtUnit, "Equipment containing board")
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Enabled = False
        Me.btnOK.Location = New System.Drawing.Point(587, 10)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 23)
        Me.btnOK.TabIndex = 24
        Me.btnOK.Text = "&OK"
        Me.ToolTip.SetToolTip(Me.btnOK, "Closes the dialog and saves the changes.")
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(587, 97)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(72, 23)
        Me.btnHelp.TabIndex = 27
        Me.btnHelp.Text = "&Help"
        Me.ToolTip.SetToolTip(Me.btnHelp, "Displays the help for this dialog")
        '
        'btnButtons
        '
        Me.btnButtons.Location = New System.Drawing.Point(587, 68)
        Me.btnButtons.Name = "btnButtons"
        Me.btnButtons.Size = New System.Drawing.Size(72, 23)
        Me.btnButtons.TabIndex = 26
        Me.btnButtons.Text = "&Buttons..."
        Me.ToolTip.SetToolTip(Me.btnButtons, "Displays Buttons dialog. This is only available in Edit mode. If adding a new boa" & _
                "rd click Ok and then edit the board.")
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(587, 39)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 23)
        Me.btnCancel.TabIndex = 25
        Me.btnCancel.Text = "&Cancel"
        Me.ToolTip.SetToolTip(Me.btnCancel, "Closes the dialog without saving the changes.")
        '
        'SaveDBFileDialog
        '
        Me.SaveDBFileDialog.DefaultExt = "*.hwdb"
        Me.SaveDBFileDialog.Filter = "Board Files (*.hwdb)|*.hwdb"
        '
        'rtbInstructions
        '
        Me.rtbInstructions.AcceptsTab = True
        Me.rtbInstructions.AutoWordSelection = True
        Me.rtbInstructions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbInstructions.EnableAutoDragDrop = True
        Me.rtbInstructions.Location = New System.Drawing.Point(3, 3)
        Me.rtbInstructions.Name = "rtbInstructions"
        Me.rtbInstructions.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedBoth
        Me.rtbInstructions.Size = New System.Drawing.Size(640, 227)
        Me.rtbInstructions.TabIndex = 1
        Me.rtbInstructions.TabStop = False
        Me.rtbInstructions.Text = ""
        Me.ToolTip.SetToolTip(Me.rtbInstructions, "Enter user instructions for the board")
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.Filter = "CAMCAD Files (*.CC)|*.CC|All Files (*.*)|*.*"
        '
        'tcBoard
        '
        Me.tcBoard.Controls.Add(Me.tpInstructions)
        Me.tcBoard.Controls.Add(Me.tpProber)
        Me.tcBoard.Location = New System.Drawing.Point(8, 220)
        Me.tcBoard.Name = "tcBoard"
        Me.tcBoard.SelectedIndex = 0
        Me.tcBoard.Size = New System.Drawing.Size(654, 259)
        Me.tcBoard.TabIndex = 15
        '
        'tpInstructions
        '
        Me.tpInstructions.Controls.Add(Me.recInstructions)
        Me.tpInstructions.Controls.Add(Me.rtbInstructions)
        Me.tpInstructions.Location = New System.Drawing.Point(4, 22)
        Me.tpInstructions.Name = "tpInstructions"
        Me.tpInstructions.Padding = New System.Windows.Forms.Padding(3)
        Me.tpInstructions.Size = New System.Drawing.Size(646, 233)
        Me.tpInstructions.TabIndex = 0
        Me.tpInstructions.Text = "Instructions"
        Me.tpInstructions.UseVisualStyleBackColor = True
        '
        'recInstructions
        '
        Me.recInstructions.ActiveViewType = DevExpress.XtraRichEdit.RichEditViewType.Draft
        Me.recInstructions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.recInstructions.Location = New System.Drawing.Point(3, 3)
        Me.recInstructions.Name = "recInstructions"
        Me.recInstructions.Size = New System.Drawing.Size(640, 227)
        Me.recInstructions.TabIndex = 2
        '
        'tpProber
        '
        Me.tpProber.Controls.Add(Me.Label20)
        Me.tpProber.Controls.Add(Me.Label17)
        Me.tpProber.Controls.Add(Me.Label15)
        Me.tpProber.Controls.Add(Me.Label14)
        Me.tpProber.Controls.Add(Me.Label12)
        Me.tpProber.Controls.Add(Me.Label10)
        Me.tpProber.Controls.Add(Me.txtZAccuracy)
        Me.tpProber.Controls.Add(Me.txtXYAccuracy)
        Me.tpProber.Controls.Add(Me.cboZStepsPerSecond)
        Me.tpProber.Controls.Add(Me.cboZCorrectionSteps)
        Me.tpProber.Controls.Add(Me.cboXYStepsPerSecond)
        Me.tpProber.Controls.Add(Me.cboXYCorrectionSteps)
        Me.tpProber.Controls.Add(Me.chkZ2Enabled)
        Me.tpProber.Controls.Add(Me.chkZ1Enabled)
        Me.tpProber.Location = New System.Drawing.Point(4, 22)
        Me.tpProber.Name = "tpProber"
        Me.tpProber.Padding = New System.Windows.Forms.Padding(3)
        Me.tpProber.Size = New System.Drawing.Size(646, 233)
        Me.tpProber.TabIndex = 1
        Me.tpProber.Text = "Prober"
        Me.tpProber.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(6, 123)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(62, 13)
        Me.Label20.TabIndex = 13
        Me.Label20.Text = "Z Accuracy"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(6, 69)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(110, 13)
        Me.Label17.TabIndex = 12
        Me.Label17.Text = "XY Steps Per Second"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(6, 149)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(103, 13)
        Me.Label15.TabIndex = 11
        Me.Label15.Text = "Z Steps Per Second"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(6, 99)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(95, 13)
        Me.Label14.TabIndex = 10
        Me.Label14.Text = "Z Correction Steps"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(6, 43)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(69, 13)
        Me.Label12.TabIndex = 9
        Me.Label12.Text = "XY Accuracy"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(102, 13)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "XY Correction Steps"
        '
        'txtZAccuracy
        '
        Me.txtZAccuracy.Location = New System.Drawing.Point(122, 120)
        Me.txtZAccuracy.Name = "txtZAccuracy"
        Me.txtZAccuracy.Size = New System.Drawing.Size(100, 20)
        Me.txtZAccuracy.TabIndex = 20
        '
        'txtXYAccuracy
        '
        Me.txtXYAccuracy.Location = New System.Drawing.Point(122, 40)
        Me.txtXYAccuracy.Name = "txtXYAccuracy"
        Me.txtXYAccuracy.Size = New System.Drawing.Size(100, 20)
        Me.txtXYAccuracy.TabIndex = 17
        '
        'cboZStepsPerSecond
        '
        Me.cboZStepsPerSecond.FormattingEnabled = True
        Me.cboZStepsPerSecond.Location = New System.Drawing.Point(122, 146)
        Me.cboZStepsPerSecond.Name = "cboZStepsPerSecond"
        Me.cboZStepsPerSecond.Size = New System.Drawing.Size(121, 21)
        Me.cboZStepsPerSecond.TabIndex = 21
        '
        'cboZCorrectionSteps
        '
        Me.cboZCorrectionSteps.FormattingEnabled = True
        Me.cboZCorrectionSteps.Location = New System.Drawing.Point(122, 93)
        Me.cboZCorrectionSteps.Name = "cboZCorrectionSteps"
        Me.cboZCorrectionSteps.Size = New System.Drawing.Size(121, 21)
        Me.cboZCorrectionSteps.TabIndex = 19
        '
        'cboXYStepsPerSecond
        '
        Me.cboXYStepsPerSecond.FormattingEnabled = True
        Me.cboXYStepsPerSecond.Location = New System.Drawing.Point(122, 66)
        Me.cboXYStepsPerSecond.Name = "cboXYStepsPerSecond"
        Me.cboXYStepsPerSecond.Size = New System.Drawing.Size(121, 21)
        Me.cboXYStepsPerSecond.TabIndex = 18
        '
        'cboXYCorrectionSteps
        '
        Me.cboXYCorrectionSteps.FormattingEnabled = True
        Me.cboXYCorrectionSteps.Location = New System.Drawing.Point(122, 13)
        Me.cboXYCorrectionSteps.Name = "cboXYCorrectionSteps"
        Me.cboXYCorrectionSteps.Size = New System.Drawing.Size(121, 21)
        Me.cboXYCorrectionSteps.TabIndex = 16
        '
        'chkZ2Enabled
        '
        Me.chkZ2Enabled.AutoSize = True
        Me.chkZ2Enabled.Location = New System.Drawing.Point(269, 122)
        Me.chkZ2Enabled.Name = "chkZ2Enabled"
        Me.chkZ2Enabled.Size = New System.Drawing.Size(81, 17)
        Me.chkZ2Enabled.TabIndex = 23
        Me.chkZ2Enabled.Text = "Z2 Enabled"
        Me.chkZ2Enabled.UseVisualStyleBackColor = True
        '
        'chkZ1Enabled
        '
        Me.chkZ1Enabled.AutoSize = True
        Me.chkZ1Enabled.Location = New System.Drawing.Point(269, 98)
        Me.chkZ1Enabled.Name = "chkZ1Enabled"
        Me.chkZ1Enabled.Size = New System.Drawing.Size(81, 17)
        Me.chkZ1Enabled.TabIndex = 22
        Me.chkZ1Enabled.Text = "Z1 Enabled"
        Me.chkZ1Enabled.UseVisualStyleBackColor = True
        '
        'btnInstructionsFileLoad
        '
        Me.btnInstructionsFileLoad.Location = New System.Drawing.Point(587, 191)
        Me.btnInstructionsFileLoad.Name = "btnInstructionsFileLoad"
        Me.btnInstructionsFileLoad.Size = New System.Drawing.Size(75, 23)
        Me.btnInstructionsFileLoad.TabIndex = 28
        Me.btnInstructionsFileLoad.Text = "File Load"
        Me.btnInstructionsFileLoad.UseVisualStyleBackColor = True
        '
        'FormBoard
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(670, 491)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnInstructionsFileLoad)
        Me.Controls.Add(Me.tcBoard)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnButtons)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormBoard"
        Me.Text = "Add New Board"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.tcBoard.ResumeLayout(False)
        Me.tpInstructions.ResumeLayout(False)
        Me.tpProber.ResumeLayout(False)
        Me.tpProber.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
