<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMaiN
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
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtHATFile = New System.Windows.Forms.TextBox()
        Me.btnBrowseXML = New System.Windows.Forms.Button()
        Me.btnPreProcess = New System.Windows.Forms.Button()
        Me.gbImportOptions = New System.Windows.Forms.GroupBox()
        Me.chkComponentBottomSequence = New System.Windows.Forms.CheckBox()
        Me.chkComponentTopSequence = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cbBottomSideSlot = New System.Windows.Forms.ComboBox()
        Me.cbTopSideSlot = New System.Windows.Forms.ComboBox()
        Me.btnProcess = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.lbResults = New System.Windows.Forms.ListBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.gbImportOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 105)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "HAT File:"
        '
        'txtHATFile
        '
        Me.txtHATFile.Location = New System.Drawing.Point(69, 100)
        Me.txtHATFile.Name = "txtHATFile"
        Me.txtHATFile.ReadOnly = True
        Me.txtHATFile.Size = New System.Drawing.Size(539, 20)
        Me.txtHATFile.TabIndex = 2
        '
        'btnBrowseXML
        '
        Me.btnBrowseXML.Location = New System.Drawing.Point(614, 99)
        Me.btnBrowseXML.Name = "btnBrowseXML"
        Me.btnBrowseXML.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowseXML.TabIndex = 4
        Me.btnBrowseXML.Text = "Browse..."
        Me.ToolTip1.SetToolTip(Me.btnBrowseXML, "Select the XML file created with Evrenia")
        Me.btnBrowseXML.UseVisualStyleBackColor = True
        '
        'btnPreProcess
        '
        Me.btnPreProcess.Enabled = False
        Me.btnPreProcess.Location = New System.Drawing.Point(614, 154)
        Me.btnPreProcess.Name = "btnPreProcess"
        Me.btnPreProcess.Size = New System.Drawing.Size(75, 23)
        Me.btnPreProcess.TabIndex = 6
        Me.btnPreProcess.Text = "PreProcess"
        Me.ToolTip1.SetToolTip(Me.btnPreProcess, "PreProcess the file to enable featues")
        Me.btnPreProcess.UseVisualStyleBackColor = True
        '
        'gbImportOptions
        '
        Me.gbImportOptions.Controls.Add(Me.chkComponentBottomSequence)
        Me.gbImportOptions.Controls.Add(Me.chkComponentTopSequence)
        Me.gbImportOptions.Controls.Add(Me.Label5)
        Me.gbImportOptions.Controls.Add(Me.Label4)
        Me.gbImportOptions.Controls.Add(Me.cbBottomSideSlot)
        Me.gbImportOptions.Controls.Add(Me.cbTopSideSlot)
        Me.gbImportOptions.Enabled = False
        Me.gbImportOptions.Location = New System.Drawing.Point(12, 159)
        Me.gbImportOptions.Name = "gbImportOptions"
        Me.gbImportOptions.Size = New System.Drawing.Size(399, 163)
        Me.gbImportOptions.TabIndex = 42
        Me.gbImportOptions.TabStop = False
        Me.gbImportOptions.Text = "Import Options"
        '
        'chkComponentBottomSequence
        '
        Me.chkComponentBottomSequence.AutoSize = True
        Me.chkComponentBottomSequence.Location = New System.Drawing.Point(6, 43)
        Me.chkComponentBottomSequence.Name = "chkComponentBottomSequence"
        Me.chkComponentBottomSequence.Size = New System.Drawing.Size(168, 17)
        Me.chkComponentBottomSequence.TabIndex = 42
        Me.chkComponentBottomSequence.Text = "Component Bottom Sequence"
        Me.ToolTip1.SetToolTip(Me.chkComponentBottomSequence, "Create a Bottom Side Sequence of Components")
        Me.chkComponentBottomSequence.UseVisualStyleBackColor = True
        '
        'chkComponentTopSequence
        '
        Me.chkComponentTopSequence.AutoSize = True
        Me.chkComponentTopSequence.Location = New System.Drawing.Point(6, 19)
        Me.chkComponentTopSequence.Name = "chkComponentTopSequence"
        Me.chkComponentTopSequence.Size = New System.Drawing.Size(154, 17)
        Me.chkComponentTopSequence.TabIndex = 41
        Me.chkComponentTopSequence.Text = "Component Top Sequence"
        Me.ToolTip1.SetToolTip(Me.chkComponentTopSequence, "Create a Top Side Sequence of Components")
        Me.chkComponentTopSequence.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(198, 67)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(85, 13)
        Me.Label5.TabIndex = 40
        Me.Label5.Text = "Bottom Side Slot"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(198, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(71, 13)
        Me.Label4.TabIndex = 39
        Me.Label4.Text = "Top Side Slot"
        '
        'cbBottomSideSlot
        '
        Me.cbBottomSideSlot.Enabled = False
        Me.cbBottomSideSlot.FormattingEnabled = True
        Me.cbBottomSideSlot.Items.AddRange(New Object() {"Top", "Middle", "Bottom", "Base"})
        Me.cbBottomSideSlot.Location = New System.Drawing.Point(201, 84)
        Me.cbBottomSideSlot.Name = "cbBottomSideSlot"
        Me.cbBottomSideSlot.Size = New System.Drawing.Size(121, 21)
        Me.cbBottomSideSlot.TabIndex = 38
        Me.cbBottomSideSlot.Text = "Top"
        Me.ToolTip1.SetToolTip(Me.cbBottomSideSlot, "Select the slot of the prober to be used for Bottom Side Sequences")
        '
        'cbTopSideSlot
        '
        Me.cbTopSideSlot.Enabled = False
        Me.cbTopSideSlot.FormattingEnabled = True
        Me.cbTopSideSlot.Items.AddRange(New Object() {"Top", "Middle", "Bottom", "Base"})
        Me.cbTopSideSlot.Location = New System.Drawing.Point(201, 36)
        Me.cbTopSideSlot.Name = "cbTopSideSlot"
        Me.cbTopSideSlot.Size = New System.Drawing.Size(121, 21)
        Me.cbTopSideSlot.TabIndex = 37
        Me.cbTopSideSlot.Text = "Top"
        Me.ToolTip1.SetToolTip(Me.cbTopSideSlot, "Select the Slot of the Prober to be used for Top Side Sequences")
        '
        'btnProcess
        '
        Me.btnProcess.Enabled = False
        Me.btnProcess.Location = New System.Drawing.Point(578, 566)
        Me.btnProcess.Name = "btnProcess"
        Me.btnProcess.Size = New System.Drawing.Size(75, 23)
        Me.btnProcess.TabIndex = 43
        Me.btnProcess.Text = "Process"
        Me.ToolTip1.SetToolTip(Me.btnProcess, "Click to create the sequence(s) in the Workstation Board")
        Me.btnProcess.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(578, 595)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 44
        Me.btnClose.Text = "Close"
        Me.ToolTip1.SetToolTip(Me.btnClose, "Click to close this window")
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'lbResults
        '
        Me.lbResults.FormattingEnabled = True
        Me.lbResults.HorizontalScrollbar = True
        Me.lbResults.Location = New System.Drawing.Point(420, 183)
        Me.lbResults.Name = "lbResults"
        Me.lbResults.Size = New System.Drawing.Size(269, 368)
        Me.lbResults.TabIndex = 45
        Me.ToolTip1.SetToolTip(Me.lbResults, "Results of the processing")
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(417, 167)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(42, 13)
        Me.Label9.TabIndex = 46
        Me.Label9.Text = "Results"
        '
        'lblTitle
        '
        Me.lblTitle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTitle.Location = New System.Drawing.Point(17, 9)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(672, 83)
        Me.lblTitle.TabIndex = 47
        '
        'frmMaiN
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(701, 637)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.lbResults)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnProcess)
        Me.Controls.Add(Me.gbImportOptions)
        Me.Controls.Add(Me.btnPreProcess)
        Me.Controls.Add(Me.btnBrowseXML)
        Me.Controls.Add(Me.txtHATFile)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmMain"
        Me.Text = "Dorrovel HAT Import"
        Me.gbImportOptions.ResumeLayout(False)
        Me.gbImportOptions.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtHATFile As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseXML As System.Windows.Forms.Button
    Friend WithEvents btnPreProcess As System.Windows.Forms.Button
    Friend WithEvents gbImportOptions As System.Windows.Forms.GroupBox
    Friend WithEvents chkComponentBottomSequence As System.Windows.Forms.CheckBox
    Friend WithEvents chkComponentTopSequence As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cbBottomSideSlot As System.Windows.Forms.ComboBox
    Friend WithEvents cbTopSideSlot As System.Windows.Forms.ComboBox
    Friend WithEvents btnProcess As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lbResults As System.Windows.Forms.ListBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblTitle As System.Windows.Forms.Label

End Class
