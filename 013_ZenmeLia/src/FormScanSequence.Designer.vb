<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormScanSequence
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents rtbBoardInstructions As System.Windows.Forms.RichTextBox
    Friend WithEvents rtbSequenceInstructions As System.Windows.Forms.RichTextBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents btnScan As System.Windows.Forms.Button
    Friend WithEvents btnScanList As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnCreateList As System.Windows.Forms.Button
    Friend WithEvents txtScanList As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents recSequenceInstructions As DevExpress.XtraRichEdit.RichEditControl
    Friend WithEvents recBoardInstructions As DevExpress.XtraRichEdit.RichEditControl
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.btnScan = New System.Windows.Forms.Button()
        Me.btnScanList = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnCreateList = New System.Windows.Forms.Button()
        Me.txtScanList = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.rtbBoardInstructions = New System.Windows.Forms.RichTextBox()
        Me.rtbSequenceInstructions = New System.Windows.Forms.RichTextBox()
        Me.recSequenceInstructions = New DevExpress.XtraRichEdit.RichEditControl()
        Me.recBoardInstructions = New DevExpress.XtraRichEdit.RichEditControl()
        Me.SuspendLayout()
        '
        'btnScan
        '
        Me.btnScan.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnScan.Location = New System.Drawing.Point(16, 406)
        Me.btnScan.Name = "btnScan"
        Me.btnScan.Size = New System.Drawing.Size(94, 23)
        Me.btnScan.TabIndex = 1
        Me.btnScan.Text = "&Scan Sequence"
        Me.ToolTip1.SetToolTip(Me.btnScan, "Scans all of the components of the current sequence")
        '
        'btnScanList
        '
        Me.btnScanList.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.btnScanList.Enabled = False
        Me.btnScanList.Location = New System.Drawing.Point(116, 406)
        Me.btnScanList.Name = "btnScanList"
        Me.btnScanList.Size = New System.Drawing.Size(91, 23)
        Me.btnScanList.TabIndex = 2
        Me.btnScanList.Text = "Scan Scan &List"
        Me.ToolTip1.SetToolTip(Me.btnScanList, "Scans the components of the current sequence that are listed in the scan list fil" & _
        "e")
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(383, 406)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(73, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "&Cancel"
        Me.ToolTip1.SetToolTip(Me.btnCancel, "Cancels the scan")
        '
        'btnCreateList
        '
        Me.btnCreateList.Location = New System.Drawing.Point(213, 406)
        Me.btnCreateList.Name = "btnCreateList"
        Me.btnCreateList.Size = New System.Drawing.Size(80, 23)
        Me.btnCreateList.TabIndex = 4
        Me.btnCreateList.Text = "Scan &Lists..."
        Me.ToolTip1.SetToolTip(Me.btnCreateList, "Displays the Scan List dialog")
        '
        'txtScanList
        '
        Me.txtScanList.Location = New System.Drawing.Point(16, 380)
        Me.txtScanList.Name = "txtScanList"
        Me.txtScanList.Size = New System.Drawing.Size(596, 20)
        Me.txtScanList.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.txtScanList, "The file path of the scan list to be used when the Scan List button is clicked or" & _
        " edited when the Add/Edit List button is clicked")
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(18, 362)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(164, 16)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Scan List File:"
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(299, 406)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(78, 23)
        Me.btnBrowse.TabIndex = 7
        Me.btnBrowse.Text = "&Browse..."
        Me.ToolTip1.SetToolTip(Me.btnBrowse, "Uses the Windows File Open dialog to allow selection of the file path for the Sca" & _
        "n List File field")
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(18, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(128, 20)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Board Instructions:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(22, 175)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(160, 16)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Sequence Instructions:"
        '
        'rtbBoardInstructions
        '
        Me.rtbBoardInstructions.Location = New System.Drawing.Point(16, 32)
        Me.rtbBoardInstructions.Name = "rtbBoardInstructions"
        Me.rtbBoardInstructions.ReadOnly = True
        Me.rtbBoardInstructions.Size = New System.Drawing.Size(596, 140)
        Me.rtbBoardInstructions.TabIndex = 13
        Me.rtbBoardInstructions.Text = ""
        Me.ToolTip1.SetToolTip(Me.rtbBoardInstructions, "Displays the instructions for the board set in the Board dialog")
        '
        'rtbSequenceInstructions
        '
        Me.rtbSequenceInstructions.Location = New System.Drawing.Point(16, 194)
        Me.rtbSequenceInstructions.Name = "rtbSequenceInstructions"
        Me.rtbSequenceInstructions.ReadOnly = True
        Me.rtbSequenceInstructions.Size = New System.Drawing.Size(596, 140)
        Me.rtbSequenceInstructions.TabIndex = 14
        Me.rtbSequenceInstructions.Text = ""
        Me.ToolTip1.SetToolTip(Me.rtbSequenceInstructions, "Displays the instructions for the sequence set in the Sequence dialog")
        '
        'recSequenceInstructions
        '
        Me.recSequenceInstructions.Location = New System.Drawing.Point(16, 194)
        Me.recSequenceInstructions.Name = "recSequenceInstructions"
        Me.recSequenceInstructions.ReadOnly = True
        Me.recSequenceInstructions.Size = New System.Drawing.Size(596, 140)
        Me.recSequenceInstructions.TabIndex = 15
        '
        'recBoardInstructions
        '
        Me.recBoardInstructions.Location = New System.Drawing.Point(16, 32)
        Me.recBoardInstructions.Name = "recBoardInstructions"
        Me.recBoardInstructions.ReadOnly = True
        Me.recBoardInstructions.Size = New System.Drawing.Size(596, 140)
        Me.recBoardInstructions.TabIndex = 16
        '
        'FormScanSequence
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(624, 441)
        Me.Controls.Add(Me.recBoardInstructions)
        Me.Controls.Add(Me.recSequenceInstructions)
        Me.Controls.Add(Me.rtbSequenceInstructions)
        Me.Controls.Add(Me.rtbBoardInstructions)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtScanList)
        Me.Controls.Add(Me.btnCreateList)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnScanList)
        Me.Controls.Add(Me.btnScan)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Name = "FormScanSequence"
        Me.Text = "Scan Sequence"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
