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
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtXMLFile = New System.Windows.Forms.TextBox()
        Me.txtF2BFile = New System.Windows.Forms.TextBox()
        Me.btnBrowseXML = New System.Windows.Forms.Button()
        Me.btnBrowseF2B = New System.Windows.Forms.Button()
        Me.btnPreProcess = New System.Windows.Forms.Button()
        Me.gbNetOptions = New System.Windows.Forms.GroupBox()
        Me.chkTestpoints = New System.Windows.Forms.CheckBox()
        Me.btnSelectOrderRefDesPrefix = New System.Windows.Forms.Button()
        Me.chkOrderRefDesPrefix = New System.Windows.Forms.CheckBox()
        Me.btnSelectIncludeNetsOfComponents = New System.Windows.Forms.Button()
        Me.chkIncludeNetsOfComponents = New System.Windows.Forms.CheckBox()
        Me.btnSelectExcludeNets = New System.Windows.Forms.Button()
        Me.chkExcludeNets = New System.Windows.Forms.CheckBox()
        Me.chkVias = New System.Windows.Forms.CheckBox()
        Me.chkPins = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cbPreferredSide = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cbOrder = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.nudNodeLimit = New System.Windows.Forms.NumericUpDown()
        Me.chkAllNodes = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cbCommonNet = New System.Windows.Forms.ComboBox()
        Me.gbComponentOptions = New System.Windows.Forms.GroupBox()
        Me.chkTestpointsAsComponents = New System.Windows.Forms.CheckBox()
        Me.chk2And3ToCommon = New System.Windows.Forms.CheckBox()
        Me.chk2And3PinToPin = New System.Windows.Forms.CheckBox()
        Me.chkViasAsComponents = New System.Windows.Forms.CheckBox()
        Me.gbImportOptions = New System.Windows.Forms.GroupBox()
        Me.cbCommonNodeBottom = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cbCommonNodeTop = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.chkCommonLead = New System.Windows.Forms.CheckBox()
        Me.btnSelectExcludeComponents = New System.Windows.Forms.Button()
        Me.chkExcludeComponents = New System.Windows.Forms.CheckBox()
        Me.chkNetBottomSequence = New System.Windows.Forms.CheckBox()
        Me.chkNetTopSequence = New System.Windows.Forms.CheckBox()
        Me.chkComponentBottomSequence = New System.Windows.Forms.CheckBox()
        Me.chkComponentTopSequence = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cbBottomSideSlot = New System.Windows.Forms.ComboBox()
        Me.cbTopSideSlot = New System.Windows.Forms.ComboBox()
        Me.chkTwoHeadedProber = New System.Windows.Forms.CheckBox()
        Me.btnProcess = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.lbResults = New System.Windows.Forms.ListBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.chkTwoPinProber = New System.Windows.Forms.CheckBox()
        Me.gbNetOptions.SuspendLayout()
        CType(Me.nudNodeLimit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbComponentOptions.SuspendLayout()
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
        Me.Label1.Text = "XML File:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 134)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "F2B File:"
        '
        'txtXMLFile
        '
        Me.txtXMLFile.Location = New System.Drawing.Point(69, 100)
        Me.txtXMLFile.Name = "txtXMLFile"
        Me.txtXMLFile.ReadOnly = True
        Me.txtXMLFile.Size = New System.Drawing.Size(579, 20)
        Me.txtXMLFile.TabIndex = 2
        '
        'txtF2BFile
        '
        Me.txtF2BFile.Location = New System.Drawing.Point(69, 131)
        Me.txtF2BFile.Name = "txtF2BFile"
        Me.txtF2BFile.ReadOnly = True
        Me.txtF2BFile.Size = New System.Drawing.Size(579, 20)
        Me.txtF2BFile.TabIndex = 3
        Me.txtF2BFile.WordWrap = False
        '
        'btnBrowseXML
        '
        Me.btnBrowseXML.Location = New System.Drawing.Point(654, 95)
        Me.btnBrowseXML.Name = "btnBrowseXML"
        Me.btnBrowseXML.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowseXML.TabIndex = 4
        Me.btnBrowseXML.Text = "Browse..."
        Me.ToolTip1.SetToolTip(Me.btnBrowseXML, "Select the XML file created with Evrenia")
        Me.btnBrowseXML.UseVisualStyleBackColor = True
        '
        'btnBrowseF2B
        '
        Me.btnBrowseF2B.Location = New System.Drawing.Point(654, 124)
        Me.btnBrowseF2B.Name = "btnBrowseF2B"
        Me.btnBrowseF2B.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowseF2B.TabIndex = 5
        Me.btnBrowseF2B.Text = "Browse..."
        Me.ToolTip1.SetToolTip(Me.btnBrowseF2B, "Select the F2B file creted with Evrenia")
        Me.btnBrowseF2B.UseVisualStyleBackColor = True
        '
        'btnPreProcess
        '
        Me.btnPreProcess.Enabled = False
        Me.btnPreProcess.Location = New System.Drawing.Point(654, 150)
        Me.btnPreProcess.Name = "btnPreProcess"
        Me.btnPreProcess.Size = New System.Drawing.Size(75, 23)
        Me.btnPreProcess.TabIndex = 6
        Me.btnPreProcess.Text = "PreProcess"
        Me.ToolTip1.SetToolTip(Me.btnPreProcess, "PreProcess the file to enable featues")
        Me.btnPreProcess.UseVisualStyleBackColor = True
        '
        'gbNetOptions
        '
        Me.gbNetOptions.Controls.Add(Me.chkTestpoints)
        Me.gbNetOptions.Controls.Add(Me.btnSelectOrderRefDesPrefix)
        Me.gbNetOptions.Controls.Add(Me.chkOrderRefDesPrefix)
        Me.gbNetOptions.Controls.Add(Me.btnSelectIncludeNetsOfComponents)
        Me.gbNetOptions.Controls.Add(Me.chkIncludeNetsOfComponents)
        Me.gbNetOptions.Controls.Add(Me.btnSelectExcludeNets)
        Me.gbNetOptions.Controls.Add(Me.chkExcludeNets)
        Me.gbNetOptions.Controls.Add(Me.chkVias)
        Me.gbNetOptions.Controls.Add(Me.chkPins)
        Me.gbNetOptions.Controls.Add(Me.Label7)
        Me.gbNetOptions.Controls.Add(Me.cbPreferredSide)
        Me.gbNetOptions.Controls.Add(Me.Label6)
        Me.gbNetOptions.Controls.Add(Me.cbOrder)
        Me.gbNetOptions.Controls.Add(Me.Label3)
        Me.gbNetOptions.Controls.Add(Me.nudNodeLimit)
        Me.gbNetOptions.Controls.Add(Me.chkAllNodes)
        Me.gbNetOptions.Enabled = False
        Me.gbNetOptions.Location = New System.Drawing.Point(12, 425)
        Me.gbNetOptions.Name = "gbNetOptions"
        Me.gbNetOptions.Size = New System.Drawing.Size(439, 200)
        Me.gbNetOptions.TabIndex = 40
        Me.gbNetOptions.TabStop = False
        Me.gbNetOptions.Text = "Net Options"
        '
        'chkTestpoints
        '
        Me.chkTestpoints.AutoSize = True
        Me.chkTestpoints.Checked = True
        Me.chkTestpoints.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTestpoints.Location = New System.Drawing.Point(110, 19)
        Me.chkTestpoints.Name = "chkTestpoints"
        Me.chkTestpoints.Size = New System.Drawing.Size(75, 17)
        Me.chkTestpoints.TabIndex = 57
        Me.chkTestpoints.Text = "Testpoints"
        Me.ToolTip1.SetToolTip(Me.chkTestpoints, "Check to include testpoints in the Net Sequence(s)")
        Me.chkTestpoints.UseVisualStyleBackColor = True
        '
        'btnSelectOrderRefDesPrefix
        '
        Me.btnSelectOrderRefDesPrefix.Enabled = False
        Me.btnSelectOrderRefDesPrefix.Location = New System.Drawing.Point(196, 123)
        Me.btnSelectOrderRefDesPrefix.Name = "btnSelectOrderRefDesPrefix"
        Me.btnSelectOrderRefDesPrefix.Size = New System.Drawing.Size(75, 23)
        Me.btnSelectOrderRefDesPrefix.TabIndex = 56
        Me.btnSelectOrderRefDesPrefix.Text = "Select..."
        Me.ToolTip1.SetToolTip(Me.btnSelectOrderRefDesPrefix, "Click to select components whose nets will be included")
        Me.btnSelectOrderRefDesPrefix.UseVisualStyleBackColor = True
        '
        'chkOrderRefDesPrefix
        '
        Me.chkOrderRefDesPrefix.AutoSize = True
        Me.chkOrderRefDesPrefix.Location = New System.Drawing.Point(6, 127)
        Me.chkOrderRefDesPrefix.Name = "chkOrderRefDesPrefix"
        Me.chkOrderRefDesPrefix.Size = New System.Drawing.Size(140, 17)
        Me.chkOrderRefDesPrefix.TabIndex = 55
        Me.chkOrderRefDesPrefix.Text = "Order nodes by Ref Des"
        Me.ToolTip1.SetToolTip(Me.chkOrderRefDesPrefix, "Check to include only net of selected components in Net Sequence(s)")
        Me.chkOrderRefDesPrefix.UseVisualStyleBackColor = True
        '
        'btnSelectIncludeNetsOfComponents
        '
        Me.btnSelectIncludeNetsOfComponents.Enabled = False
        Me.btnSelectIncludeNetsOfComponents.Location = New System.Drawing.Point(196, 146)
        Me.btnSelectIncludeNetsOfComponents.Name = "btnSelectIncludeNetsOfComponents"
        Me.btnSelectIncludeNetsOfComponents.Size = New System.Drawing.Size(75, 23)
        Me.btnSelectIncludeNetsOfComponents.TabIndex = 54
        Me.btnSelectIncludeNetsOfComponents.Text = "Select..."
        Me.ToolTip1.SetToolTip(Me.btnSelectIncludeNetsOfComponents, "Click to select components whose nets will be included")
        Me.btnSelectIncludeNetsOfComponents.UseVisualStyleBackColor = True
        '
        'chkIncludeNetsOfComponents
        '
        Me.chkIncludeNetsOfComponents.AutoSize = True
        Me.chkIncludeNetsOfComponents.Location = New System.Drawing.Point(6, 150)
        Me.chkIncludeNetsOfComponents.Name = "chkIncludeNetsOfComponents"
        Me.chkIncludeNetsOfComponents.Size = New System.Drawing.Size(184, 17)
        Me.chkIncludeNetsOfComponents.TabIndex = 53
        Me.chkIncludeNetsOfComponents.Text = "Include Only Nets of Components"
        Me.ToolTip1.SetToolTip(Me.chkIncludeNetsOfComponents, "Check to include only net of selected components in Net Sequence(s)")
        Me.chkIncludeNetsOfComponents.UseVisualStyleBackColor = True
        '
        'btnSelectExcludeNets
        '
        Me.btnSelectExcludeNets.Enabled = False
        Me.btnSelectExcludeNets.Location = New System.Drawing.Point(196, 169)
        Me.btnSelectExcludeNets.Name = "btnSelectExcludeNets"
        Me.btnSelectExcludeNets.Size = New System.Drawing.Size(75, 23)
        Me.btnSelectExcludeNets.TabIndex = 52
        Me.btnSelectExcludeNets.Text = "Select..."
        Me.ToolTip1.SetToolTip(Me.btnSelectExcludeNets, "Click to select nets to be excluded from Net Sequence(s)")
        Me.btnSelectExcludeNets.UseVisualStyleBackColor = True
        '
        'chkExcludeNets
        '
        Me.chkExcludeNets.AutoSize = True
        Me.chkExcludeNets.Location = New System.Drawing.Point(6, 173)
        Me.chkExcludeNets.Name = "chkExcludeNets"
        Me.chkExcludeNets.Size = New System.Drawing.Size(89, 17)
        Me.chkExcludeNets.TabIndex = 51
        Me.chkExcludeNets.Text = "Exclude Nets"
        Me.ToolTip1.SetToolTip(Me.chkExcludeNets, "Check to exclude nets from the Net Sequence(s)")
        Me.chkExcludeNets.UseVisualStyleBackColor = True
        '
        'chkVias
        '
        Me.chkVias.AutoSize = True
        Me.chkVias.Checked = True
        Me.chkVias.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkVias.Location = New System.Drawing.Point(58, 19)
        Me.chkVias.Name = "chkVias"
        Me.chkVias.Size = New System.Drawing.Size(46, 17)
        Me.chkVias.TabIndex = 48
        Me.chkVias.Text = "Vias"
        Me.ToolTip1.SetToolTip(Me.chkVias, "Check to include vias in the Net Sequence(s)")
        Me.chkVias.UseVisualStyleBackColor = True
        '
        'chkPins
        '
        Me.chkPins.AutoSize = True
        Me.chkPins.Checked = True
        Me.chkPins.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPins.Location = New System.Drawing.Point(6, 19)
        Me.chkPins.Name = "chkPins"
        Me.chkPins.Size = New System.Drawing.Size(46, 17)
        Me.chkPins.TabIndex = 47
        Me.chkPins.Text = "Pins"
        Me.ToolTip1.SetToolTip(Me.chkPins, "Check to include component pins in the Net Sequence(s)")
        Me.chkPins.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 74)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(74, 13)
        Me.Label7.TabIndex = 46
        Me.Label7.Text = "Preferred Side"
        '
        'cbPreferredSide
        '
        Me.cbPreferredSide.FormattingEnabled = True
        Me.cbPreferredSide.Items.AddRange(New Object() {"Top", "Bottom"})
        Me.cbPreferredSide.Location = New System.Drawing.Point(6, 92)
        Me.cbPreferredSide.Name = "cbPreferredSide"
        Me.cbPreferredSide.Size = New System.Drawing.Size(107, 21)
        Me.cbPreferredSide.TabIndex = 45
        Me.cbPreferredSide.Text = "Top"
        Me.ToolTip1.SetToolTip(Me.cbPreferredSide, "Select the preferred side of the board for probing nets")
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(131, 74)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(33, 13)
        Me.Label6.TabIndex = 44
        Me.Label6.Text = "Order"
        '
        'cbOrder
        '
        Me.cbOrder.FormattingEnabled = True
        Me.cbOrder.Items.AddRange(New Object() {"Testpoints->Pins->Vias", "Testpoints->Vias->Pins", "Vias->Pins->Testpoints", "Pins->Vias->Testpoints"})
        Me.cbOrder.Location = New System.Drawing.Point(134, 92)
        Me.cbOrder.Name = "cbOrder"
        Me.cbOrder.Size = New System.Drawing.Size(135, 21)
        Me.cbOrder.TabIndex = 43
        Me.cbOrder.Text = "Testpoints->Pins->Vias"
        Me.ToolTip1.SetToolTip(Me.cbOrder, "Select the priority order for probing nodes of a net")
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 44)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 13)
        Me.Label3.TabIndex = 42
        Me.Label3.Text = "Node Limit:"
        '
        'nudNodeLimit
        '
        Me.nudNodeLimit.Location = New System.Drawing.Point(72, 42)
        Me.nudNodeLimit.Maximum = New Decimal(New Integer() {2048, 0, 0, 0})
        Me.nudNodeLimit.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudNodeLimit.Name = "nudNodeLimit"
        Me.nudNodeLimit.Size = New System.Drawing.Size(123, 20)
        Me.nudNodeLimit.TabIndex = 41
        Me.ToolTip1.SetToolTip(Me.nudNodeLimit, "Select the maximum number of nodes add to each net in the Net Sequence(s)")
        Me.nudNodeLimit.Value = New Decimal(New Integer() {2048, 0, 0, 0})
        '
        'chkAllNodes
        '
        Me.chkAllNodes.AutoSize = True
        Me.chkAllNodes.Location = New System.Drawing.Point(191, 19)
        Me.chkAllNodes.Name = "chkAllNodes"
        Me.chkAllNodes.Size = New System.Drawing.Size(71, 17)
        Me.chkAllNodes.TabIndex = 40
        Me.chkAllNodes.Text = "All Nodes"
        Me.ToolTip1.SetToolTip(Me.chkAllNodes, "Check to probe all nodes of each net in the Net Sequence(s)")
        Me.chkAllNodes.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(198, 114)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(68, 13)
        Me.Label8.TabIndex = 50
        Me.Label8.Text = "Common Net"
        '
        'cbCommonNet
        '
        Me.cbCommonNet.Enabled = False
        Me.cbCommonNet.FormattingEnabled = True
        Me.cbCommonNet.Location = New System.Drawing.Point(201, 130)
        Me.cbCommonNet.Name = "cbCommonNet"
        Me.cbCommonNet.Size = New System.Drawing.Size(123, 21)
        Me.cbCommonNet.TabIndex = 49
        Me.ToolTip1.SetToolTip(Me.cbCommonNet, "Select the net be used  as common by the Access DH prober in Net Sequence(s)")
        '
        'gbComponentOptions
        '
        Me.gbComponentOptions.Controls.Add(Me.chkTestpointsAsComponents)
        Me.gbComponentOptions.Controls.Add(Me.chk2And3ToCommon)
        Me.gbComponentOptions.Controls.Add(Me.chk2And3PinToPin)
        Me.gbComponentOptions.Controls.Add(Me.chkViasAsComponents)
        Me.gbComponentOptions.Enabled = False
        Me.gbComponentOptions.Location = New System.Drawing.Point(12, 351)
        Me.gbComponentOptions.Name = "gbComponentOptions"
        Me.gbComponentOptions.Size = New System.Drawing.Size(439, 68)
        Me.gbComponentOptions.TabIndex = 41
        Me.gbComponentOptions.TabStop = False
        Me.gbComponentOptions.Text = "Component Options"
        '
        'chkTestpointsAsComponents
        '
        Me.chkTestpointsAsComponents.AutoSize = True
        Me.chkTestpointsAsComponents.Location = New System.Drawing.Point(6, 42)
        Me.chkTestpointsAsComponents.Name = "chkTestpointsAsComponents"
        Me.chkTestpointsAsComponents.Size = New System.Drawing.Size(151, 17)
        Me.chkTestpointsAsComponents.TabIndex = 35
        Me.chkTestpointsAsComponents.Text = "Testpoints as Components"
        Me.ToolTip1.SetToolTip(Me.chkTestpointsAsComponents, "Check to create a 1 pin component for each testpoint")
        Me.chkTestpointsAsComponents.UseVisualStyleBackColor = True
        '
        'chk2And3ToCommon
        '
        Me.chk2And3ToCommon.AutoSize = True
        Me.chk2And3ToCommon.Checked = True
        Me.chk2And3ToCommon.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk2And3ToCommon.Enabled = False
        Me.chk2And3ToCommon.Location = New System.Drawing.Point(172, 42)
        Me.chk2And3ToCommon.Name = "chk2And3ToCommon"
        Me.chk2And3ToCommon.Size = New System.Drawing.Size(198, 17)
        Me.chk2And3ToCommon.TabIndex = 34
        Me.chk2And3ToCommon.Text = "2 and 3 Pin Components to Common"
        Me.ToolTip1.SetToolTip(Me.chk2And3ToCommon, "Check to probe 2 and 3 pin components with respect to common with a Access DH Prob" & _
        "er")
        Me.chk2And3ToCommon.UseVisualStyleBackColor = True
        '
        'chk2And3PinToPin
        '
        Me.chk2And3PinToPin.AutoSize = True
        Me.chk2And3PinToPin.Enabled = False
        Me.chk2And3PinToPin.Location = New System.Drawing.Point(172, 19)
        Me.chk2And3PinToPin.Name = "chk2And3PinToPin"
        Me.chk2And3PinToPin.Size = New System.Drawing.Size(190, 17)
        Me.chk2And3PinToPin.TabIndex = 33
        Me.chk2And3PinToPin.Text = "2 and 3 Pin Components Pin to Pin"
        Me.ToolTip1.SetToolTip(Me.chk2And3PinToPin, "Check to probe 2 and 3 pin components across pins with a Access DH Prober")
        Me.chk2And3PinToPin.UseVisualStyleBackColor = True
        '
        'chkViasAsComponents
        '
        Me.chkViasAsComponents.AutoSize = True
        Me.chkViasAsComponents.Location = New System.Drawing.Point(6, 19)
        Me.chkViasAsComponents.Name = "chkViasAsComponents"
        Me.chkViasAsComponents.Size = New System.Drawing.Size(122, 17)
        Me.chkViasAsComponents.TabIndex = 32
        Me.chkViasAsComponents.Text = "Vias as Components"
        Me.ToolTip1.SetToolTip(Me.chkViasAsComponents, "Check to create a 1 pin component for each via")
        Me.chkViasAsComponents.UseVisualStyleBackColor = True
        '
        'gbImportOptions
        '
        Me.gbImportOptions.Controls.Add(Me.chkTwoPinProber)
        Me.gbImportOptions.Controls.Add(Me.cbCommonNodeBottom)
        Me.gbImportOptions.Controls.Add(Me.Label11)
        Me.gbImportOptions.Controls.Add(Me.cbCommonNodeTop)
        Me.gbImportOptions.Controls.Add(Me.Label10)
        Me.gbImportOptions.Controls.Add(Me.chkCommonLead)
        Me.gbImportOptions.Controls.Add(Me.btnSelectExcludeComponents)
        Me.gbImportOptions.Controls.Add(Me.chkExcludeComponents)
        Me.gbImportOptions.Controls.Add(Me.chkNetBottomSequence)
        Me.gbImportOptions.Controls.Add(Me.chkNetTopSequence)
        Me.gbImportOptions.Controls.Add(Me.chkComponentBottomSequence)
        Me.gbImportOptions.Controls.Add(Me.chkComponentTopSequence)
        Me.gbImportOptions.Controls.Add(Me.cbCommonNet)
        Me.gbImportOptions.Controls.Add(Me.Label8)
        Me.gbImportOptions.Controls.Add(Me.Label5)
        Me.gbImportOptions.Controls.Add(Me.Label4)
        Me.gbImportOptions.Controls.Add(Me.cbBottomSideSlot)
        Me.gbImportOptions.Controls.Add(Me.cbTopSideSlot)
        Me.gbImportOptions.Controls.Add(Me.chkTwoHeadedProber)
        Me.gbImportOptions.Enabled = False
        Me.gbImportOptions.Location = New System.Drawing.Point(12, 159)
        Me.gbImportOptions.Name = "gbImportOptions"
        Me.gbImportOptions.Size = New System.Drawing.Size(439, 186)
        Me.gbImportOptions.TabIndex = 42
        Me.gbImportOptions.TabStop = False
        Me.gbImportOptions.Text = "Import Options"
        '
        'cbCommonNodeBottom
        '
        Me.cbCommonNodeBottom.Enabled = False
        Me.cbCommonNodeBottom.FormattingEnabled = True
        Me.cbCommonNodeBottom.Location = New System.Drawing.Point(330, 154)
        Me.cbCommonNodeBottom.Name = "cbCommonNodeBottom"
        Me.cbCommonNodeBottom.Size = New System.Drawing.Size(103, 21)
        Me.cbCommonNodeBottom.TabIndex = 54
        Me.ToolTip1.SetToolTip(Me.cbCommonNodeBottom, "Select the net be used  as common by the Access DH prober in Net Sequence(s)")
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(327, 138)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(113, 13)
        Me.Label11.TabIndex = 53
        Me.Label11.Text = "Bottom Common Node"
        '
        'cbCommonNodeTop
        '
        Me.cbCommonNodeTop.Enabled = False
        Me.cbCommonNodeTop.FormattingEnabled = True
        Me.cbCommonNodeTop.Location = New System.Drawing.Point(330, 114)
        Me.cbCommonNodeTop.Name = "cbCommonNodeTop"
        Me.cbCommonNodeTop.Size = New System.Drawing.Size(103, 21)
        Me.cbCommonNodeTop.TabIndex = 52
        Me.ToolTip1.SetToolTip(Me.cbCommonNodeTop, "Select the net be used  as common by the Access DH prober in Net Sequence(s)")
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(327, 98)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(99, 13)
        Me.Label10.TabIndex = 51
        Me.Label10.Text = "Top Common Node"
        '
        'chkCommonLead
        '
        Me.chkCommonLead.AutoSize = True
        Me.chkCommonLead.Enabled = False
        Me.chkCommonLead.Location = New System.Drawing.Point(6, 138)
        Me.chkCommonLead.Name = "chkCommonLead"
        Me.chkCommonLead.Size = New System.Drawing.Size(119, 17)
        Me.chkCommonLead.TabIndex = 47
        Me.chkCommonLead.Text = "THP Common Lead"
        Me.ToolTip1.SetToolTip(Me.chkCommonLead, "Check if using a common lead to connect instead of the second probe")
        Me.chkCommonLead.UseVisualStyleBackColor = True
        '
        'btnSelectExcludeComponents
        '
        Me.btnSelectExcludeComponents.Enabled = False
        Me.btnSelectExcludeComponents.Location = New System.Drawing.Point(124, 157)
        Me.btnSelectExcludeComponents.Name = "btnSelectExcludeComponents"
        Me.btnSelectExcludeComponents.Size = New System.Drawing.Size(61, 23)
        Me.btnSelectExcludeComponents.TabIndex = 46
        Me.btnSelectExcludeComponents.Text = "Select..."
        Me.ToolTip1.SetToolTip(Me.btnSelectExcludeComponents, "Select the Component to be excluded from the Sequences")
        Me.btnSelectExcludeComponents.UseVisualStyleBackColor = True
        '
        'chkExcludeComponents
        '
        Me.chkExcludeComponents.AutoSize = True
        Me.chkExcludeComponents.Location = New System.Drawing.Point(5, 161)
        Me.chkExcludeComponents.Name = "chkExcludeComponents"
        Me.chkExcludeComponents.Size = New System.Drawing.Size(126, 17)
        Me.chkExcludeComponents.TabIndex = 45
        Me.chkExcludeComponents.Text = "Exclude Components"
        Me.ToolTip1.SetToolTip(Me.chkExcludeComponents, "Check to enable Excluding component from the Sequences")
        Me.chkExcludeComponents.UseVisualStyleBackColor = True
        '
        'chkNetBottomSequence
        '
        Me.chkNetBottomSequence.AutoSize = True
        Me.chkNetBottomSequence.Location = New System.Drawing.Point(6, 91)
        Me.chkNetBottomSequence.Name = "chkNetBottomSequence"
        Me.chkNetBottomSequence.Size = New System.Drawing.Size(131, 17)
        Me.chkNetBottomSequence.TabIndex = 44
        Me.chkNetBottomSequence.Text = "Net Bottom Sequence"
        Me.ToolTip1.SetToolTip(Me.chkNetBottomSequence, "Create a Bottom Side Sequence of Nets")
        Me.chkNetBottomSequence.UseVisualStyleBackColor = True
        '
        'chkNetTopSequence
        '
        Me.chkNetTopSequence.AutoSize = True
        Me.chkNetTopSequence.Location = New System.Drawing.Point(6, 67)
        Me.chkNetTopSequence.Name = "chkNetTopSequence"
        Me.chkNetTopSequence.Size = New System.Drawing.Size(117, 17)
        Me.chkNetTopSequence.TabIndex = 43
        Me.chkNetTopSequence.Text = "Net Top Sequence"
        Me.ToolTip1.SetToolTip(Me.chkNetTopSequence, "Create a Top Side Sequence of Nets")
        Me.chkNetTopSequence.UseVisualStyleBackColor = True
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
        'chkTwoHeadedProber
        '
        Me.chkTwoHeadedProber.AutoSize = True
        Me.chkTwoHeadedProber.Location = New System.Drawing.Point(6, 114)
        Me.chkTwoHeadedProber.Name = "chkTwoHeadedProber"
        Me.chkTwoHeadedProber.Size = New System.Drawing.Size(122, 17)
        Me.chkTwoHeadedProber.TabIndex = 36
        Me.chkTwoHeadedProber.Text = "Two Headed Prober"
        Me.ToolTip1.SetToolTip(Me.chkTwoHeadedProber, "Check if using an Access DH Prober to probe the Sequences")
        Me.chkTwoHeadedProber.UseVisualStyleBackColor = True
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
        Me.lbResults.Location = New System.Drawing.Point(460, 183)
        Me.lbResults.Name = "lbResults"
        Me.lbResults.Size = New System.Drawing.Size(269, 368)
        Me.lbResults.TabIndex = 45
        Me.ToolTip1.SetToolTip(Me.lbResults, "Results of the processing")
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(457, 167)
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
        Me.lblTitle.Size = New System.Drawing.Size(712, 83)
        Me.lblTitle.TabIndex = 47
        '
        'chkTwoPinProber
        '
        Me.chkTwoPinProber.AutoSize = True
        Me.chkTwoPinProber.Location = New System.Drawing.Point(201, 161)
        Me.chkTwoPinProber.Name = "chkTwoPinProber"
        Me.chkTwoPinProber.Size = New System.Drawing.Size(99, 17)
        Me.chkTwoPinProber.TabIndex = 55
        Me.chkTwoPinProber.Text = "Two Pin Prober"
        Me.ToolTip1.SetToolTip(Me.chkTwoPinProber, "Check if using an Access DH Prober to probe the Sequences")
        Me.chkTwoPinProber.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(741, 637)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.lbResults)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnProcess)
        Me.Controls.Add(Me.gbImportOptions)
        Me.Controls.Add(Me.gbComponentOptions)
        Me.Controls.Add(Me.gbNetOptions)
        Me.Controls.Add(Me.btnPreProcess)
        Me.Controls.Add(Me.btnBrowseF2B)
        Me.Controls.Add(Me.btnBrowseXML)
        Me.Controls.Add(Me.txtF2BFile)
        Me.Controls.Add(Me.txtXMLFile)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmMain"
        Me.Text = "Dorrovel XML Import"
        Me.gbNetOptions.ResumeLayout(False)
        Me.gbNetOptions.PerformLayout()
        CType(Me.nudNodeLimit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbComponentOptions.ResumeLayout(False)
        Me.gbComponentOptions.PerformLayout()
        Me.gbImportOptions.ResumeLayout(False)
        Me.gbImportOptions.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtXMLFile As System.Windows.Forms.TextBox
    Friend WithEvents txtF2BFile As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseXML As System.Windows.Forms.Button
    Friend WithEvents btnBrowseF2B As System.Windows.Forms.Button
    Friend WithEvents btnPreProcess As System.Windows.Forms.Button
    Friend WithEvents gbNetOptions As System.Windows.Forms.GroupBox
    Friend WithEvents btnSelectIncludeNetsOfComponents As System.Windows.Forms.Button
    Friend WithEvents chkIncludeNetsOfComponents As System.Windows.Forms.CheckBox
    Friend WithEvents btnSelectExcludeNets As System.Windows.Forms.Button
    Friend WithEvents chkExcludeNets As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cbCommonNet As System.Windows.Forms.ComboBox
    Friend WithEvents chkVias As System.Windows.Forms.CheckBox
    Friend WithEvents chkPins As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cbPreferredSide As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cbOrder As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents nudNodeLimit As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkAllNodes As System.Windows.Forms.CheckBox
    Friend WithEvents gbComponentOptions As System.Windows.Forms.GroupBox
    Friend WithEvents chk2And3ToCommon As System.Windows.Forms.CheckBox
    Friend WithEvents chk2And3PinToPin As System.Windows.Forms.CheckBox
    Friend WithEvents chkViasAsComponents As System.Windows.Forms.CheckBox
    Friend WithEvents gbImportOptions As System.Windows.Forms.GroupBox
    Friend WithEvents btnSelectExcludeComponents As System.Windows.Forms.Button
    Friend WithEvents chkExcludeComponents As System.Windows.Forms.CheckBox
    Friend WithEvents chkNetBottomSequence As System.Windows.Forms.CheckBox
    Friend WithEvents chkNetTopSequence As System.Windows.Forms.CheckBox
    Friend WithEvents chkComponentBottomSequence As System.Windows.Forms.CheckBox
    Friend WithEvents chkComponentTopSequence As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cbBottomSideSlot As System.Windows.Forms.ComboBox
    Friend WithEvents cbTopSideSlot As System.Windows.Forms.ComboBox
    Friend WithEvents chkTwoHeadedProber As System.Windows.Forms.CheckBox
    Friend WithEvents btnProcess As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lbResults As System.Windows.Forms.ListBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents chkCommonLead As System.Windows.Forms.CheckBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents btnSelectOrderRefDesPrefix As System.Windows.Forms.Button
    Friend WithEvents chkOrderRefDesPrefix As System.Windows.Forms.CheckBox
    Friend WithEvents chkTestpoints As System.Windows.Forms.CheckBox
    Friend WithEvents chkTestpointsAsComponents As System.Windows.Forms.CheckBox
    Friend WithEvents cbCommonNodeTop As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cbCommonNodeBottom As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents chkTwoPinProber As System.Windows.Forms.CheckBox
End Class
