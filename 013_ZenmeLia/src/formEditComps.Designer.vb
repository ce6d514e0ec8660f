<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formEditComps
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
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tpCompNet = New System.Windows.Forms.TabPage()
        Me.chkAllPins = New System.Windows.Forms.CheckBox()
        Me.chkInstructions = New System.Windows.Forms.CheckBox()
        Me.chkType = New System.Windows.Forms.CheckBox()
        Me.chkCompZUp = New System.Windows.Forms.CheckBox()
        Me.chkTest = New System.Windows.Forms.CheckBox()
        Me.chkOpenCheckDepth = New System.Windows.Forms.CheckBox()
        Me.chkOpenCheck = New System.Windows.Forms.CheckBox()
        Me.chkConnectionType = New System.Windows.Forms.CheckBox()
        Me.chkPinSpacing = New System.Windows.Forms.CheckBox()
        Me.chkPause = New System.Windows.Forms.CheckBox()
        Me.chkCorrectionSteps = New System.Windows.Forms.CheckBox()
        Me.tpAllPins = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkZDown = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cbStyle = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtXYOffset = New System.Windows.Forms.TextBox()
        Me.lblXYOffet = New System.Windows.Forms.Label()
        Me.gbAccessDHCommonProbe = New System.Windows.Forms.GroupBox()
        Me.rbZ2 = New System.Windows.Forms.RadioButton()
        Me.rbZ1 = New System.Windows.Forms.RadioButton()
        Me.rbNone = New System.Windows.Forms.RadioButton()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnProcess = New System.Windows.Forms.Button()
        Me.lvCompNets = New System.Windows.Forms.ListView()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtCurrentComponent = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.TabControl1.SuspendLayout()
        Me.tpCompNet.SuspendLayout()
        Me.tpAllPins.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.gbAccessDHCommonProbe.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Components/Nets:"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tpCompNet)
        Me.TabControl1.Controls.Add(Me.tpAllPins)
        Me.TabControl1.Location = New System.Drawing.Point(414, 18)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(358, 296)
        Me.TabControl1.TabIndex = 2
        '
        'tpCompNet
        '
        Me.tpCompNet.Controls.Add(Me.chkAllPins)
        Me.tpCompNet.Controls.Add(Me.chkInstructions)
        Me.tpCompNet.Controls.Add(Me.chkType)
        Me.tpCompNet.Controls.Add(Me.chkCompZUp)
        Me.tpCompNet.Controls.Add(Me.chkTest)
        Me.tpCompNet.Controls.Add(Me.chkOpenCheckDepth)
        Me.tpCompNet.Controls.Add(Me.chkOpenCheck)
        Me.tpCompNet.Controls.Add(Me.chkConnectionType)
        Me.tpCompNet.Controls.Add(Me.chkPinSpacing)
        Me.tpCompNet.Controls.Add(Me.chkPause)
        Me.tpCompNet.Controls.Add(Me.chkCorrectionSteps)
        Me.tpCompNet.Location = New System.Drawing.Point(4, 22)
        Me.tpCompNet.Name = "tpCompNet"
        Me.tpCompNet.Padding = New System.Windows.Forms.Padding(3)
        Me.tpCompNet.Size = New System.Drawing.Size(350, 270)
        Me.tpCompNet.TabIndex = 0
        Me.tpCompNet.Text = "Component/Net"
        Me.tpCompNet.UseVisualStyleBackColor = True
        '
        'chkAllPins
        '
        Me.chkAllPins.AutoSize = True
        Me.chkAllPins.Location = New System.Drawing.Point(6, 6)
        Me.chkAllPins.Name = "chkAllPins"
        Me.chkAllPins.Size = New System.Drawing.Size(60, 17)
        Me.chkAllPins.TabIndex = 10
        Me.chkAllPins.Text = "All Pins"
        Me.ToolTip1.SetToolTip(Me.chkAllPins, "Set Top and bottom Pin not set to 0, to All.")
        Me.chkAllPins.UseVisualStyleBackColor = True
        '
        'chkInstructions
        '
        Me.chkInstructions.AutoSize = True
        Me.chkInstructions.Location = New System.Drawing.Point(6, 98)
        Me.chkInstructions.Name = "chkInstructions"
        Me.chkInstructions.Size = New System.Drawing.Size(80, 17)
        Me.chkInstructions.TabIndex = 9
        Me.chkInstructions.Text = "Instructions"
        Me.ToolTip1.SetToolTip(Me.chkInstructions, "Set the Instructions of the current component value.")
        Me.chkInstructions.UseVisualStyleBackColor = True
        '
        'chkType
        '
        Me.chkType.AutoSize = True
        Me.chkType.Location = New System.Drawing.Point(6, 236)
        Me.chkType.Name = "chkType"
        Me.chkType.Size = New System.Drawing.Size(50, 17)
        Me.chkType.TabIndex = 8
        Me.chkType.Text = "Type"
        Me.ToolTip1.SetToolTip(Me.chkType, "Set the Type of the current component value.")
        Me.chkType.UseVisualStyleBackColor = True
        '
        'chkCompZUp
        '
        Me.chkCompZUp.AutoSize = True
        Me.chkCompZUp.Location = New System.Drawing.Point(6, 29)
        Me.chkCompZUp.Name = "chkCompZUp"
        Me.chkCompZUp.Size = New System.Drawing.Size(107, 17)
        Me.chkCompZUp.TabIndex = 7
        Me.chkCompZUp.Text = "Component Z Up"
        Me.ToolTip1.SetToolTip(Me.chkCompZUp, "Set the Component Z up position of the current component value.")
        Me.chkCompZUp.UseVisualStyleBackColor = True
        '
        'chkTest
        '
        Me.chkTest.AutoSize = True
        Me.chkTest.Location = New System.Drawing.Point(6, 213)
        Me.chkTest.Name = "chkTest"
        Me.chkTest.Size = New System.Drawing.Size(47, 17)
        Me.chkTest.TabIndex = 6
        Me.chkTest.Text = "Test"
        Me.ToolTip1.SetToolTip(Me.chkTest, "Set the Test of the current component value.")
        Me.chkTest.UseVisualStyleBackColor = True
        '
        'chkOpenCheckDepth
        '
        Me.chkOpenCheckDepth.AutoSize = True
        Me.chkOpenCheckDepth.Location = New System.Drawing.Point(6, 144)
        Me.chkOpenCheckDepth.Name = "chkOpenCheckDepth"
        Me.chkOpenCheckDepth.Size = New System.Drawing.Size(131, 17)
        Me.chkOpenCheckDepth.TabIndex = 5
        Me.chkOpenCheckDepth.Text = "Open Recheck Depth"
        Me.ToolTip1.SetToolTip(Me.chkOpenCheckDepth, "Set the Open Recheck Depth of the current component value.")
        Me.chkOpenCheckDepth.UseVisualStyleBackColor = True
        '
        'chkOpenCheck
        '
        Me.chkOpenCheck.AutoSize = True
        Me.chkOpenCheck.Location = New System.Drawing.Point(6, 121)
        Me.chkOpenCheck.Name = "chkOpenCheck"
        Me.chkOpenCheck.Size = New System.Drawing.Size(86, 17)
        Me.chkOpenCheck.TabIndex = 4
        Me.chkOpenCheck.Text = "Open Check"
        Me.ToolTip1.SetToolTip(Me.chkOpenCheck, "Set the Open Check of the current component value.")
        Me.chkOpenCheck.UseVisualStyleBackColor = True
        '
        'chkConnectionType
        '
        Me.chkConnectionType.AutoSize = True
        Me.chkConnectionType.Location = New System.Drawing.Point(6, 52)
        Me.chkConnectionType.Name = "chkConnectionType"
        Me.chkConnectionType.Size = New System.Drawing.Size(107, 17)
        Me.chkConnectionType.TabIndex = 3
        Me.chkConnectionType.Text = "Connection Type"
        Me.ToolTip1.SetToolTip(Me.chkConnectionType, "Set the Connection Type of the current component value.")
        Me.chkConnectionType.UseVisualStyleBackColor = True
        '
        'chkPinSpacing
        '
        Me.chkPinSpacing.AutoSize = True
        Me.chkPinSpacing.Location = New System.Drawing.Point(6, 190)
        Me.chkPinSpacing.Name = "chkPinSpacing"
        Me.chkPinSpacing.Size = New System.Drawing.Size(83, 17)
        Me.chkPinSpacing.TabIndex = 2
        Me.chkPinSpacing.Text = "Pin Spacing"
        Me.ToolTip1.SetToolTip(Me.chkPinSpacing, "Set the Pin Spacing of the current component value.")
        Me.chkPinSpacing.UseVisualStyleBackColor = True
        '
        'chkPause
        '
        Me.chkPause.AutoSize = True
        Me.chkPause.Location = New System.Drawing.Point(6, 167)
        Me.chkPause.Name = "chkPause"
        Me.chkPause.Size = New System.Drawing.Size(56, 17)
        Me.chkPause.TabIndex = 1
        Me.chkPause.Text = "Pause"
        Me.ToolTip1.SetToolTip(Me.chkPause, "Set the Pause of the current component value.")
        Me.chkPause.UseVisualStyleBackColor = True
        '
        'chkCorrectionSteps
        '
        Me.chkCorrectionSteps.AutoSize = True
        Me.chkCorrectionSteps.Location = New System.Drawing.Point(6, 75)
        Me.chkCorrectionSteps.Name = "chkCorrectionSteps"
        Me.chkCorrectionSteps.Size = New System.Drawing.Size(104, 17)
        Me.chkCorrectionSteps.TabIndex = 0
        Me.chkCorrectionSteps.Text = "Correction Steps"
        Me.ToolTip1.SetToolTip(Me.chkCorrectionSteps, "Set the Correction Steps of the current component value.")
        Me.chkCorrectionSteps.UseVisualStyleBackColor = True
        '
        'tpAllPins
        '
        Me.tpAllPins.Controls.Add(Me.GroupBox2)
        Me.tpAllPins.Controls.Add(Me.GroupBox1)
        Me.tpAllPins.Controls.Add(Me.gbAccessDHCommonProbe)
        Me.tpAllPins.Location = New System.Drawing.Point(4, 22)
        Me.tpAllPins.Name = "tpAllPins"
        Me.tpAllPins.Padding = New System.Windows.Forms.Padding(3)
        Me.tpAllPins.Size = New System.Drawing.Size(350, 270)
        Me.tpAllPins.TabIndex = 1
        Me.tpAllPins.Text = "All Pins"
        Me.tpAllPins.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkZDown)
        Me.GroupBox2.Location = New System.Drawing.Point(212, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(132, 100)
        Me.GroupBox2.TabIndex = 7
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Position"
        '
        'chkZDown
        '
        Me.chkZDown.AutoSize = True
        Me.chkZDown.Location = New System.Drawing.Point(7, 20)
        Me.chkZDown.Name = "chkZDown"
        Me.chkZDown.Size = New System.Drawing.Size(64, 17)
        Me.chkZDown.TabIndex = 0
        Me.chkZDown.Text = "Z Down"
        Me.chkZDown.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cbStyle)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtXYOffset)
        Me.GroupBox1.Controls.Add(Me.lblXYOffet)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(200, 100)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Pin Offset"
        '
        'cbStyle
        '
        Me.cbStyle.FormattingEnabled = True
        Me.cbStyle.Items.AddRange(New Object() {"None", "2 Pin", "SMD DIP", "Square QFP", "DH/DH2 1 Pin"})
        Me.cbStyle.Location = New System.Drawing.Point(67, 50)
        Me.cbStyle.Name = "cbStyle"
        Me.cbStyle.Size = New System.Drawing.Size(121, 21)
        Me.cbStyle.TabIndex = 8
        Me.cbStyle.Text = "None"
        Me.ToolTip1.SetToolTip(Me.cbStyle, "The type of components being adjusted.")
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 53)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(33, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Style:"
        '
        'txtXYOffset
        '
        Me.txtXYOffset.Location = New System.Drawing.Point(67, 23)
        Me.txtXYOffset.Name = "txtXYOffset"
        Me.txtXYOffset.Size = New System.Drawing.Size(72, 20)
        Me.txtXYOffset.TabIndex = 6
        Me.txtXYOffset.Text = "0"
        Me.ToolTip1.SetToolTip(Me.txtXYOffset, "The distance in current UOM to move the pin positions")
        '
        'lblXYOffet
        '
        Me.lblXYOffet.AutoSize = True
        Me.lblXYOffet.Location = New System.Drawing.Point(6, 26)
        Me.lblXYOffet.Name = "lblXYOffet"
        Me.lblXYOffet.Size = New System.Drawing.Size(52, 13)
        Me.lblXYOffet.TabIndex = 5
        Me.lblXYOffet.Text = "Distance:"
        '
        'gbAccessDHCommonProbe
        '
        Me.gbAccessDHCommonProbe.Controls.Add(Me.rbZ2)
        Me.gbAccessDHCommonProbe.Controls.Add(Me.rbZ1)
        Me.gbAccessDHCommonProbe.Controls.Add(Me.rbNone)
        Me.gbAccessDHCommonProbe.Location = New System.Drawing.Point(6, 112)
        Me.gbAccessDHCommonProbe.Name = "gbAccessDHCommonProbe"
        Me.gbAccessDHCommonProbe.Size = New System.Drawing.Size(200, 98)
        Me.gbAccessDHCommonProbe.TabIndex = 5
        Me.gbAccessDHCommonProbe.TabStop = False
        Me.gbAccessDHCommonProbe.Text = "Access DH/DH2 "
        '
        'rbZ2
        '
        Me.rbZ2.AutoSize = True
        Me.rbZ2.Location = New System.Drawing.Point(7, 68)
        Me.rbZ2.Name = "rbZ2"
        Me.rbZ2.Size = New System.Drawing.Size(169, 17)
        Me.rbZ2.TabIndex = 2
        Me.rbZ2.Text = "Z2 XY Position (Before Teach)"
        Me.ToolTip1.SetToolTip(Me.rbZ2, "Update the Z2 positions of the component pins to the position of pin 1 of the cur" & _
                "rent component")
        Me.rbZ2.UseVisualStyleBackColor = True
        '
        'rbZ1
        '
        Me.rbZ1.AutoSize = True
        Me.rbZ1.Location = New System.Drawing.Point(7, 44)
        Me.rbZ1.Name = "rbZ1"
        Me.rbZ1.Size = New System.Drawing.Size(160, 17)
        Me.rbZ1.TabIndex = 1
        Me.rbZ1.Text = "Z1 XY Position (After Teach)"
        Me.ToolTip1.SetToolTip(Me.rbZ1, "Update the Z1 positions of the component pins to the position of pin 1 of the cur" & _
                "rent component")
        Me.rbZ1.UseVisualStyleBackColor = True
        '
        'rbNone
        '
        Me.rbNone.AutoSize = True
        Me.rbNone.Checked = True
        Me.rbNone.Location = New System.Drawing.Point(7, 20)
        Me.rbNone.Name = "rbNone"
        Me.rbNone.Size = New System.Drawing.Size(51, 17)
        Me.rbNone.TabIndex = 0
        Me.rbNone.TabStop = True
        Me.rbNone.Text = "None"
        Me.ToolTip1.SetToolTip(Me.rbNone, "No Changes will be made")
        Me.rbNone.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(693, 320)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 3
        Me.btnClose.Text = "Close"
        Me.ToolTip1.SetToolTip(Me.btnClose, "Closes this dialog.")
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnProcess
        '
        Me.btnProcess.Location = New System.Drawing.Point(612, 320)
        Me.btnProcess.Name = "btnProcess"
        Me.btnProcess.Size = New System.Drawing.Size(75, 23)
        Me.btnProcess.TabIndex = 4
        Me.btnProcess.Text = "Process"
        Me.ToolTip1.SetToolTip(Me.btnProcess, "Updates the Components/Nets selected. Changing the values selected with the check" & _
                " boxes.")
        Me.btnProcess.UseVisualStyleBackColor = True
        '
        'lvCompNets
        '
        Me.lvCompNets.FullRowSelect = True
        Me.lvCompNets.GridLines = True
        Me.lvCompNets.HideSelection = False
        Me.lvCompNets.Location = New System.Drawing.Point(15, 56)
        Me.lvCompNets.Name = "lvCompNets"
        Me.lvCompNets.ShowGroups = False
        Me.lvCompNets.Size = New System.Drawing.Size(393, 254)
        Me.lvCompNets.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvCompNets.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.lvCompNets, "Multi select list of all Sequence Components/Nets")
        Me.lvCompNets.UseCompatibleStateImageBehavior = False
        Me.lvCompNets.View = System.Windows.Forms.View.Details
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(123, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Current Component/Net:"
        '
        'txtCurrentComponent
        '
        Me.txtCurrentComponent.Location = New System.Drawing.Point(141, 15)
        Me.txtCurrentComponent.Name = "txtCurrentComponent"
        Me.txtCurrentComponent.ReadOnly = True
        Me.txtCurrentComponent.Size = New System.Drawing.Size(100, 20)
        Me.txtCurrentComponent.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.txtCurrentComponent, "Current selected Component/Net")
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(531, 320)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(75, 23)
        Me.btnHelp.TabIndex = 9
        Me.btnHelp.Text = "&Help"
        Me.ToolTip1.SetToolTip(Me.btnHelp, "Displays this help")
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStatus.ForeColor = System.Drawing.Color.Green
        Me.lblStatus.Location = New System.Drawing.Point(12, 320)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(396, 21)
        Me.lblStatus.TabIndex = 8
        '
        'formEditComps
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 350)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.txtCurrentComponent)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lvCompNets)
        Me.Controls.Add(Me.btnProcess)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Label1)
        Me.Name = "formEditComps"
        Me.Text = "Component/Net Group Edit"
        Me.TabControl1.ResumeLayout(False)
        Me.tpCompNet.ResumeLayout(False)
        Me.tpCompNet.PerformLayout()
        Me.tpAllPins.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.gbAccessDHCommonProbe.ResumeLayout(False)
        Me.gbAccessDHCommonProbe.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tpCompNet As System.Windows.Forms.TabPage
    Friend WithEvents chkAllPins As System.Windows.Forms.CheckBox
    Friend WithEvents chkInstructions As System.Windows.Forms.CheckBox
    Friend WithEvents chkType As System.Windows.Forms.CheckBox
    Friend WithEvents chkCompZUp As System.Windows.Forms.CheckBox
    Friend WithEvents chkTest As System.Windows.Forms.CheckBox
    Friend WithEvents chkOpenCheckDepth As System.Windows.Forms.CheckBox
    Friend WithEvents chkOpenCheck As System.Windows.Forms.CheckBox
    Friend WithEvents chkConnectionType As System.Windows.Forms.CheckBox
    Friend WithEvents chkPinSpacing As System.Windows.Forms.CheckBox
    Friend WithEvents chkPause As System.Windows.Forms.CheckBox
    Friend WithEvents chkCorrectionSteps As System.Windows.Forms.CheckBox
    Friend WithEvents tpAllPins As System.Windows.Forms.TabPage
    Friend WithEvents gbAccessDHCommonProbe As System.Windows.Forms.GroupBox
    Friend WithEvents rbZ2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbZ1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbNone As System.Windows.Forms.RadioButton
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnProcess As System.Windows.Forms.Button
    Friend WithEvents lvCompNets As System.Windows.Forms.ListView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cbStyle As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtXYOffset As System.Windows.Forms.TextBox
    Friend WithEvents lblXYOffet As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtCurrentComponent As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkZDown As System.Windows.Forms.CheckBox
End Class
