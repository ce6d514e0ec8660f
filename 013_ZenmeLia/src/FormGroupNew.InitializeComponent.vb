Partial Public Class FormGroupNew
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lst1 = New System.Windows.Forms.ListBox()
        Me.lst2 = New System.Windows.Forms.ListBox()
        Me.txt1 = New System.Windows.Forms.TextBox()
        Me.txt2 = New System.Windows.Forms.TextBox()
        Me.btnUpdatePinsRanges = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.lblTxt1 = New System.Windows.Forms.Label()
        Me.lblTxt2 = New System.Windows.Forms.Label()
        Me.gbPinSettings = New System.Windows.Forms.GroupBox()
        Me.chkPause = New System.Windows.Forms.CheckBox()
        Me.chkZ1Image = New System.Windows.Forms.CheckBox()
        Me.chkGetImage = New System.Windows.Forms.CheckBox()
        Me.chkZ1Signal = New System.Windows.Forms.CheckBox()
        Me.chkUniquePin = New System.Windows.Forms.CheckBox()
        Me.chkScanPin = New System.Windows.Forms.CheckBox()
        Me.chkRelayNumber = New System.Windows.Forms.CheckBox()
        Me.chkPulse = New System.Windows.Forms.CheckBox()
        Me.chkCorectionSteps = New System.Windows.Forms.CheckBox()
        Me.chkChannel = New System.Windows.Forms.CheckBox()
        Me.gbRangeSettings = New System.Windows.Forms.GroupBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TrackerPage = New System.Windows.Forms.TabPage()
        Me.chkTolerance = New System.Windows.Forms.CheckBox()
        Me.chkProberCommon2 = New System.Windows.Forms.CheckBox()
        Me.chkProberCommon1 = New System.Windows.Forms.CheckBox()
        Me.chkMaxSample = New System.Windows.Forms.CheckBox()
        Me.chkFilter = New System.Windows.Forms.CheckBox()
        Me.chkCommonPin2 = New System.Windows.Forms.CheckBox()
        Me.chkCommonPin1 = New System.Windows.Forms.CheckBox()
        Me.chkDrain = New System.Windows.Forms.CheckBox()
        Me.ImagePage = New System.Windows.Forms.TabPage()
        Me.chkSubPixel = New System.Windows.Forms.CheckBox()
        Me.chkMinimumContrast = New System.Windows.Forms.CheckBox()
        Me.chkScore = New System.Windows.Forms.CheckBox()
        Me.chkROIY = New System.Windows.Forms.CheckBox()
        Me.chkROIX = New System.Windows.Forms.CheckBox()
        Me.chkCropY = New System.Windows.Forms.CheckBox()
        Me.chkCropX = New System.Windows.Forms.CheckBox()
        Me.TwoHeadedProberPage = New System.Windows.Forms.TabPage()
        Me.chkZ1TrackerConnection = New System.Windows.Forms.CheckBox()
        Me.chkZ2TrackerConnection = New System.Windows.Forms.CheckBox()
        Me.chkZ224VDrive3 = New System.Windows.Forms.CheckBox()
        Me.chkZ224VDrive2 = New System.Windows.Forms.CheckBox()
        Me.chkZ224VDrive1 = New System.Windows.Forms.CheckBox()
        Me.chkZ124VDrive3 = New System.Windows.Forms.CheckBox()
        Me.chkZ124VDrive2 = New System.Windows.Forms.CheckBox()
        Me.chkZ124VDrive1 = New System.Windows.Forms.CheckBox()
        Me.chkZ25VDrive4 = New System.Windows.Forms.CheckBox()
        Me.chkZ25VDrive3 = New System.Windows.Forms.CheckBox()
        Me.chkZ25VDrive2 = New System.Windows.Forms.CheckBox()
        Me.chkZ25VDrive1 = New System.Windows.Forms.CheckBox()
        Me.chkZ15VDrive4 = New System.Windows.Forms.CheckBox()
        Me.chkZ15VDrive3 = New System.Windows.Forms.CheckBox()
        Me.chkZ15VDrive2 = New System.Windows.Forms.CheckBox()
        Me.chkZ15VDrive1 = New System.Windows.Forms.CheckBox()
        Me.chkAir2 = New System.Windows.Forms.CheckBox()
        Me.chkAir1 = New System.Windows.Forms.CheckBox()
        Me.ExternalPage = New System.Windows.Forms.TabPage()
        Me.chkNegTolerance = New System.Windows.Forms.CheckBox()
        Me.chkPosTolerance = New System.Windows.Forms.CheckBox()
        Me.chkSetting5 = New System.Windows.Forms.CheckBox()
        Me.chkSetting4 = New System.Windows.Forms.CheckBox()
        Me.chkSetting3 = New System.Windows.Forms.CheckBox()
        Me.chkSetting2 = New System.Windows.Forms.CheckBox()
        Me.chkSetting1 = New System.Windows.Forms.CheckBox()
        Me.chkSetting0 = New System.Windows.Forms.CheckBox()
        Me.chkText5 = New System.Windows.Forms.CheckBox()
        Me.chkText4 = New System.Windows.Forms.CheckBox()
        Me.chkText3 = New System.Windows.Forms.CheckBox()
        Me.chkText2 = New System.Windows.Forms.CheckBox()
        Me.chkText1 = New System.Windows.Forms.CheckBox()
        Me.chkText0 = New System.Windows.Forms.CheckBox()
        Me.chkBoolean5 = New System.Windows.Forms.CheckBox()
        Me.chkBoolean4 = New System.Windows.Forms.CheckBox()
        Me.chkBoolean3 = New System.Windows.Forms.CheckBox()
        Me.chkBoolean2 = New System.Windows.Forms.CheckBox()
        Me.chkBoolean1 = New System.Windows.Forms.CheckBox()
        Me.chkBoolean0 = New System.Windows.Forms.CheckBox()
        Me.chkTester = New System.Windows.Forms.CheckBox()
        Me.chkDelay = New System.Windows.Forms.CheckBox()
        Me.lblLst1 = New System.Windows.Forms.Label()
        Me.lblLst2 = New System.Windows.Forms.Label()
        Me.lblTxt3 = New System.Windows.Forms.Label()
        Me.txt3 = New System.Windows.Forms.TextBox()
        Me.chkUpdateAllSequences = New System.Windows.Forms.CheckBox()
        Me.chkRanges = New System.Windows.Forms.CheckBox()
        Me.lblTxt4 = New System.Windows.Forms.Label()
        Me.txt4 = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkEnable = New System.Windows.Forms.CheckBox()
        Me.gbPinSettings.SuspendLayout()
        Me.gbRangeSettings.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TrackerPage.SuspendLayout()
        Me.ImagePage.SuspendLayout()
        Me.TwoHeadedProberPage.SuspendLayout()
        Me.ExternalPage.SuspendLayout()
        Me.SuspendLayout()
        '
        'lst1
        '
        Me.lst1.Location = New System.Drawing.Point(13, 60)
        Me.lst1.Name = "lst1"
        Me.lst1.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lst1.Size = New System.Drawing.Size(179, 134)
        Me.lst1.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.lst1, "A list of components with the same number of pins or nets for selection to update" & _
        "")
        '
        'lst2
        '
        Me.lst2.Location = New System.Drawing.Point(13, 223)
        Me.lst2.Name = "lst2"
        Me.lst2.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lst2.Size = New System.Drawing.Size(180, 147)
        Me.lst2.TabIndex = 16
        Me.ToolTip1.SetToolTip(Me.lst2, "The pins of the component or Top Pin, Bottom Pin, All Pins, or Both Pins for sele" & _
        "ction to update")
        '
        'txt1
        '
        Me.txt1.Location = New System.Drawing.Point(91, 11)
        Me.txt1.Name = "txt1"
        Me.txt1.ReadOnly = True
        Me.txt1.Size = New System.Drawing.Size(112, 20)
        Me.txt1.TabIndex = 17
        Me.ToolTip1.SetToolTip(Me.txt1, "The name of the current component/net")
        '
        'txt2
        '
        Me.txt2.Location = New System.Drawing.Point(252, 12)
        Me.txt2.Name = "txt2"
        Me.txt2.ReadOnly = True
        Me.txt2.Size = New System.Drawing.Size(84, 20)
        Me.txt2.TabIndex = 18
        Me.ToolTip1.SetToolTip(Me.txt2, "Pin name and number of the current pin ")
        '
        'btnUpdatePinsRanges
        '
        Me.btnUpdatePinsRanges.Location = New System.Drawing.Point(14, 387)
        Me.btnUpdatePinsRanges.Name = "btnUpdatePinsRanges"
        Me.btnUpdatePinsRanges.Size = New System.Drawing.Size(105, 39)
        Me.btnUpdatePinsRanges.TabIndex = 19
        Me.btnUpdatePinsRanges.Text = "&Update Pins/Ranges"
        Me.ToolTip1.SetToolTip(Me.btnUpdatePinsRanges, "Updates the Pins and ranges based on the Components/Nets and Pins selected. Chang" & _
        "ing the values selected with the check boxes.")
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(135, 387)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(105, 39)
        Me.btnClose.TabIndex = 20
        Me.btnClose.Text = "&Close"
        Me.ToolTip1.SetToolTip(Me.btnClose, "Closes this dialog")
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(256, 387)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(105, 39)
        Me.btnHelp.TabIndex = 21
        Me.btnHelp.Text = "&Help"
        Me.ToolTip1.SetToolTip(Me.btnHelp, "Displays help for this dialog")
        '
        'lblTxt1
        '
        Me.lblTxt1.Location = New System.Drawing.Point(13, 16)
        Me.lblTxt1.Name = "lblTxt1"
        Me.lblTxt1.Size = New System.Drawing.Size(72, 16)
        Me.lblTxt1.TabIndex = 22
        Me.lblTxt1.Text = "Component:"
        '
        'lblTxt2
        '
        Me.lblTxt2.Location = New System.Drawing.Point(213, 17)
        Me.lblTxt2.Name = "lblTxt2"
        Me.lblTxt2.Size = New System.Drawing.Size(36, 14)
        Me.lblTxt2.TabIndex = 23
        Me.lblTxt2.Text = "Pin:"
        '
        'gbPinSettings
        '
        Me.gbPinSettings.Controls.Add(Me.chkPause)
        Me.gbPinSettings.Controls.Add(Me.chkZ1Image)
        Me.gbPinSettings.Controls.Add(Me.chkGetImage)
        Me.gbPinSettings.Controls.Add(Me.chkZ1Signal)
        Me.gbPinSettings.Controls.Add(Me.chkUniquePin)
        Me.gbPinSettings.Controls.Add(Me.chkScanPin)
        Me.gbPinSettings.Controls.Add(Me.chkRelayNumber)
        Me.gbPinSettings.Controls.Add(Me.chkPulse)
        Me.gbPinSettings.Controls.Add(Me.chkCorectionSteps)
        Me.gbPinSettings.Controls.Add(Me.chkChannel)
        Me.gbPinSettings.Location = New System.Drawing.Point(210, 65)
        Me.gbPinSettings.Name = "gbPinSettings"
        Me.gbPinSettings.Size = New System.Drawing.Size(142, 271)
        Me.gbPinSettings.TabIndex = 24
        Me.gbPinSettings.TabStop = False
        Me.gbPinSettings.Text = "Pin Settings To Change"
        '
        'chkPause
        '
        Me.chkPause.AutoSize = True
        Me.chkPause.Location = New System.Drawing.Point(19, 238)
        Me.chkPause.Name = "chkPause"
        Me.chkPause.Size = New System.Drawing.Size(56, 17)
        Me.chkPause.TabIndex = 15
        Me.chkPause.Text = "Pause"
        Me.ToolTip1.SetToolTip(Me.chkPause, "Check to update the Z1 Image of the pins")
        Me.chkPause.UseVisualStyleBackColor = True
        '
        'chkZ1Image
        '
        Me.chkZ1Image.AutoSize = True
        Me.chkZ1Image.Location = New System.Drawing.Point(19, 215)
        Me.chkZ1Image.Name = "chkZ1Image"
        Me.chkZ1Image.Size = New System.Drawing.Size(71, 17)
        Me.chkZ1Image.TabIndex = 14
        Me.chkZ1Image.Text = "Z1 Image"
        Me.ToolTip1.SetToolTip(Me.chkZ1Image, "Check to update the Z1 Image of the pins")
        Me.chkZ1Image.UseVisualStyleBackColor = True
        Me.chkZ1Image.Visible = False
        '
        'chkGetImage
        '
        Me.chkGetImage.AutoSize = True
        Me.chkGetImage.Location = New System.Drawing.Point(19, 192)
        Me.chkGetImage.Name = "chkGetImage"
        Me.chkGetImage.Size = New System.Drawing.Size(75, 17)
        Me.chkGetImage.TabIndex = 13
        Me.chkGetImage.Text = "Get Image"
        Me.ToolTip1.SetToolTip(Me.chkGetImage, "Check to update the Get Image of the pins")
        Me.chkGetImage.UseVisualStyleBackColor = True
        Me.chkGetImage.Visible = False
        '
        'chkZ1Signal
        '
        Me.chkZ1Signal.Location = New System.Drawing.Point(19, 165)
        Me.chkZ1Signal.Name = "chkZ1Signal"
        Me.chkZ1Signal.Size = New System.Drawing.Size(108, 20)
        Me.chkZ1Signal.TabIndex = 12
        Me.chkZ1Signal.Text = "Z1 Signal"
        Me.ToolTip1.SetToolTip(Me.chkZ1Signal, "Check to update the Z1 Signal of the pins")
        '
        'chkUniquePin
        '
        Me.chkUniquePin.Location = New System.Drawing.Point(19, 139)
        Me.chkUniquePin.Name = "chkUniquePin"
        Me.chkUniquePin.Size = New System.Drawing.Size(108, 20)
        Me.chkUniquePin.TabIndex = 11
        Me.chkUniquePin.Text = "Unique Pin"
        Me.ToolTip1.SetToolTip(Me.chkUniquePin, "Check to update the unique pin of the pins")
        Me.chkUniquePin.Visible = False
        '
        'chkScanPin
        '
        Me.chkScanPin.Location = New System.Drawing.Point(19, 116)
        Me.chkScanPin.Name = "chkScanPin"
        Me.chkScanPin.Size = New System.Drawing.Size(108, 17)
        Me.chkScanPin.TabIndex = 10
        Me.chkScanPin.Text = "Scan Pin"
        Me.ToolTip1.SetToolTip(Me.chkScanPin, "Check to update the scan pin of the pins")
        '
        'chkRelayNumber
        '
        Me.chkRelayNumber.Location = New System.Drawing.Point(19, 92)
        Me.chkRelayNumber.Name = "chkRelayNumber"
        Me.chkRelayNumber.Size = New System.Drawing.Size(108, 18)
        Me.chkRelayNumber.TabIndex = 9
        Me.chkRelayNumber.Text = "Relay Number"
        Me.ToolTip1.SetToolTip(Me.chkRelayNumber, "Check to update the relay number of the pins")
        '
        'chkPulse
        '
        Me.chkPulse.Location = New System.Drawing.Point(19, 69)
        Me.chkPulse.Name = "chkPulse"
        Me.chkPulse.Size = New System.Drawing.Size(108, 17)
        Me.chkPulse.TabIndex = 8
        Me.chkPulse.Text = "Pulse"
        Me.ToolTip1.SetToolTip(Me.chkPulse, "to update the pulse settings of the pins")
        '
        'chkCorectionSteps
        '
        Me.chkCorectionSteps.Location = New System.Drawing.Point(19, 46)
        Me.chkCorectionSteps.Name = "chkCorectionSteps"
        Me.chkCorectionSteps.Size = New System.Drawing.Size(108, 17)
        Me.chkCorectionSteps.TabIndex = 7
        Me.chkCorectionSteps.Text = "Correction Steps"
        Me.ToolTip1.SetToolTip(Me.chkCorectionSteps, "Check to update the correction steps of the pins")
        '
        'chkChannel
        '
        Me.chkChannel.Location = New System.Drawing.Point(19, 23)
        Me.chkChannel.Name = "chkChannel"
        Me.chkChannel.Size = New System.Drawing.Size(108, 17)
        Me.chkChannel.TabIndex = 6
        Me.chkChannel.Text = "Channel"
        Me.ToolTip1.SetToolTip(Me.chkChannel, "Check to update the channel of the pins")
        '
        'gbRangeSettings
        '
        Me.gbRangeSettings.Controls.Add(Me.chkEnable)
        Me.gbRangeSettings.Controls.Add(Me.TabControl1)
        Me.gbRangeSettings.Controls.Add(Me.chkTester)
        Me.gbRangeSettings.Controls.Add(Me.chkDelay)
        Me.gbRangeSettings.Location = New System.Drawing.Point(363, 65)
        Me.gbRangeSettings.Name = "gbRangeSettings"
        Me.gbRangeSettings.Size = New System.Drawing.Size(320, 313)
        Me.gbRangeSettings.TabIndex = 25
        Me.gbRangeSettings.TabStop = False
        Me.gbRangeSettings.Text = "Range Settings (All) To Change"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TrackerPage)
        Me.TabControl1.Controls.Add(Me.ImagePage)
        Me.TabControl1.Controls.Add(Me.TwoHeadedProberPage)
        Me.TabControl1.Controls.Add(Me.ExternalPage)
        Me.TabControl1.Location = New System.Drawing.Point(6, 69)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(308, 244)
        Me.TabControl1.TabIndex = 34
        '
        'TrackerPage
        '
        Me.TrackerPage.Controls.Add(Me.chkTolerance)
        Me.TrackerPage.Controls.Add(Me.chkProberCommon2)
        Me.TrackerPage.Controls.Add(Me.chkProberCommon1)
        Me.TrackerPage.Controls.Add(Me.chkMaxSample)
        Me.TrackerPage.Controls.Add(Me.chkFilter)
        Me.TrackerPage.Controls.Add(Me.chkCommonPin2)
        Me.TrackerPage.Controls.Add(Me.chkCommonPin1)
        Me.TrackerPage.Controls.Add(Me.chkDrain)
        Me.TrackerPage.Location = New System.Drawing.Point(4, 22)
        Me.TrackerPage.Name = "TrackerPage"
        Me.TrackerPage.Padding = New System.Windows.Forms.Padding(3)
        Me.TrackerPage.Size = New System.Drawing.Size(300, 218)
        Me.TrackerPage.TabIndex = 0
        Me.TrackerPage.Text = "Tracker"
        Me.TrackerPage.UseVisualStyleBackColor = True
        '
        'chkTolerance
        '
        Me.chkTolerance.Location = New System.Drawing.Point(6, 147)
        Me.chkTolerance.Name = "chkTolerance"
        Me.chkTolerance.Size = New System.Drawing.Size(108, 16)
        Me.chkTolerance.TabIndex = 42
        Me.chkTolerance.Text = "Tolerance"
        Me.ToolTip1.SetToolTip(Me.chkTolerance, "Check to update the tolerance of all ranges of the pins")
        '
        'chkProberCommon2
        '
        Me.chkProberCommon2.Location = New System.Drawing.Point(6, 122)
        Me.chkProberCommon2.Name = "chkProberCommon2"
        Me.chkProberCommon2.Size = New System.Drawing.Size(115, 19)
        Me.chkProberCommon2.TabIndex = 41
        Me.chkProberCommon2.Text = "Prober Common 2"
        Me.ToolTip1.SetToolTip(Me.chkProberCommon2, "Prober Common 2")
        '
        'chkProberCommon1
        '
        Me.chkProberCommon1.Location = New System.Drawing.Point(6, 99)
        Me.chkProberCommon1.Name = "chkProberCommon1"
        Me.chkProberCommon1.Size = New System.Drawing.Size(115, 19)
        Me.chkProberCommon1.TabIndex = 40
        Me.chkProberCommon1.Text = "Prober Common 1"
        Me.ToolTip1.SetToolTip(Me.chkProberCommon1, "Prober Common 1")
        '
        'chkMaxSample
        '
        Me.chkMaxSample.Location = New System.Drawing.Point(6, 76)
        Me.chkMaxSample.Name = "chkMaxSample"
        Me.chkMaxSample.Size = New System.Drawing.Size(108, 17)
        Me.chkMaxSample.TabIndex = 39
        Me.chkMaxSample.Text = "Max Sample"
        Me.ToolTip1.SetToolTip(Me.chkMaxSample, "Check to update the max sample of all ranges of the pins")
        '
        'chkFilter
        '
        Me.chkFilter.Location = New System.Drawing.Point(6, 53)
        Me.chkFilter.Name = "chkFilter"
        Me.chkFilter.Size = New System.Drawing.Size(108, 17)
        Me.chkFilter.TabIndex = 38
        Me.chkFilter.Text = "Filter"
        Me.ToolTip1.SetToolTip(Me.chkFilter, "Check to update the filter of all ranges of the pins")
        '
        'chkCommonPin2
        '
        Me.chkCommonPin2.Location = New System.Drawing.Point(6, 30)
        Me.chkCommonPin2.Name = "chkCommonPin2"
        Me.chkCommonPin2.Size = New System.Drawing.Size(108, 17)
        Me.chkCommonPin2.TabIndex = 37
        Me.chkCommonPin2.Text = "Common Pin 2"
        Me.ToolTip1.SetToolTip(Me.chkCommonPin2, "Check to update the common pin 2 of all ranges of the pins")
        '
        'chkCommonPin1
        '
        Me.chkCommonPin1.Location = New System.Drawing.Point(6, 7)
        Me.chkCommonPin1.Name = "chkCommonPin1"
        Me.chkCommonPin1.Size = New System.Drawing.Size(108, 17)
        Me.chkCommonPin1.TabIndex = 36
        Me.chkCommonPin1.Text = "Common Pin 1"
        Me.ToolTip1.SetToolTip(Me.chkCommonPin1, "Check to update the common pin 1 of all ranges of the pins")
        '
        'chkDrain
        '
        Me.chkDrain.AutoSize = True
        Me.chkDrain.Location = New System.Drawing.Point(6, 169)
        Me.chkDrain.Name = "chkDrain"
        Me.chkDrain.Size = New System.Drawing.Size(51, 17)
        Me.chkDrain.TabIndex = 35
        Me.chkDrain.Text = "Drain"
        Me.ToolTip1.SetToolTip(Me.chkDrain, "Check to update the drain of all ranges of the pins")
        Me.chkDrain.UseVisualStyleBackColor = True
        '
        'ImagePage
        '
        Me.ImagePage.Controls.Add(Me.chkSubPixel)
        Me.ImagePage.Controls.Add(Me.chkMinimumContrast)
        Me.ImagePage.Controls.Add(Me.chkScore)
        Me.ImagePage.Controls.Add(Me.chkROIY)
        Me.ImagePage.Controls.Add(Me.chkROIX)
        Me.ImagePage.Controls.Add(Me.chkCropY)
        Me.ImagePage.Controls.Add(Me.chkCropX)
        Me.ImagePage.Location = New System.Drawing.Point(4, 22)
        Me.ImagePage.Name = "ImagePage"
        Me.ImagePage.Size = New System.Drawing.Size(300, 218)
        Me.ImagePage.TabIndex = 3
        Me.ImagePage.Text = "Image"
        Me.ImagePage.UseVisualStyleBackColor = True
        '
        'chkSubPixel
        '
        Me.chkSubPixel.AutoSize = True
        Me.chkSubPixel.Location = New System.Drawing.Point(17, 154)
        Me.chkSubPixel.Name = "chkSubPixel"
        Me.chkSubPixel.Size = New System.Drawing.Size(70, 17)
        Me.chkSubPixel.TabIndex = 6
        Me.chkSubPixel.Text = "Sub Pixel"
        Me.ToolTip1.SetToolTip(Me.chkSubPixel, "Check to update the Sub Pixel of all the ranges of the pins")
        Me.chkSubPixel.UseVisualStyleBackColor = True
        '
        'chkMinimumContrast
        '
        Me.chkMinimumContrast.AutoSize = True
        Me.chkMinimumContrast.Location = New System.Drawing.Point(17, 131)
        Me.chkMinimumContrast.Name = "chkMinimumContrast"
        Me.chkMinimumContrast.Size = New System.Drawing.Size(109, 17)
        Me.chkMinimumContrast.TabIndex = 5
        Me.chkMinimumContrast.Text = "Minimum Contrast"
        Me.ToolTip1.SetToolTip(Me.chkMinimumContrast, "Check to update the Minimum Contrast of all the ranges of the pins")
        Me.chkMinimumContrast.UseVisualStyleBackColor = True
        '
        'chkScore
        '
        Me.chkScore.AutoSize = True
        Me.chkScore.Location = New System.Drawing.Point(17, 108)
        Me.chkScore.Name = "chkScore"
        Me.chkScore.Size = New System.Drawing.Size(98, 17)
        Me.chkScore.TabIndex = 4
        Me.chkScore.Text = "Minimum Score"
        Me.ToolTip1.SetToolTip(Me.chkScore, "Check to update the Score of all the ranges of the pins")
        Me.chkScore.UseVisualStyleBackColor = True
        '
        'chkROIY
        '
        Me.chkROIY.AutoSize = True
        Me.chkROIY.Location = New System.Drawing.Point(17, 85)
        Me.chkROIY.Name = "chkROIY"
        Me.chkROIY.Size = New System.Drawing.Size(55, 17)
        Me.chkROIY.TabIndex = 3
        Me.chkROIY.Text = "ROI Y"
        Me.ToolTip1.SetToolTip(Me.chkROIY, "Check to update the ROI Y of all the rannges of the pins")
        Me.chkROIY.UseVisualStyleBackColor = True
        '
        'chkROIX
        '
        Me.chkROIX.AutoSize = True
        Me.chkROIX.Location = New System.Drawing.Point(17, 62)
        Me.chkROIX.Name = "chkROIX"
        Me.chkROIX.Size = New System.Drawing.Size(55, 17)
        Me.chkROIX.TabIndex = 2
        Me.chkROIX.Text = "ROI X"
        Me.ToolTip1.SetToolTip(Me.chkROIX, "check to update the ROI X of all the ranges of the pins")
        Me.chkROIX.UseVisualStyleBackColor = True
        '
        'chkCropY
        '
        Me.chkCropY.AutoSize = True
        Me.chkCropY.Location = New System.Drawing.Point(17, 39)
        Me.chkCropY.Name = "chkCropY"
        Me.chkCropY.Size = New System.Drawing.Size(58, 17)
        Me.chkCropY.TabIndex = 1
        Me.chkCropY.Text = "Crop Y"
        Me.ToolTip1.SetToolTip(Me.chkCropY, "Check to update the Crop Y of all the ranges of the pins")
        Me.chkCropY.UseVisualStyleBackColor = True
        '
        'chkCropX
        '
        Me.chkCropX.AutoSize = True
        Me.chkCropX.Location = New System.Drawing.Point(17, 16)
        Me.chkCropX.Name = "chkCropX"
        Me.chkCropX.Size = New System.Drawing.Size(58, 17)
        Me.chkCropX.TabIndex = 0
        Me.chkCropX.Text = "Crop X"
        Me.ToolTip1.SetToolTip(Me.chkCropX, "Check to update the Crop X of all the ranges of the pins")
        Me.chkCropX.UseVisualStyleBackColor = True
        '
        'TwoHeadedProberPage
        '
        Me.TwoHeadedProberPage.Controls.Add(Me.chkZ1TrackerConnection)
        Me.TwoHeadedProberPage.Controls.Add(Me.chkZ2TrackerConnection)
        Me.TwoHeadedProberPage.Controls.Add(Me.chkZ224VDrive3)
        Me.TwoHeadedProberPage.Controls.Add(Me.chkZ224VDrive2)
        Me.TwoHeadedProberPage.Controls.Add(Me.chkZ224VDrive1)
        Me.TwoHeadedProberPage.Controls.Add(Me.chkZ124VDrive3)
        Me.TwoHeadedProberPage.Controls.Add(Me.chkZ124VDrive2)
        Me.TwoHeadedProberPage.Controls.Add(Me.chkZ124VDrive1)
        Me.TwoHeadedProberPage.Controls.Add(Me.chkZ25VDrive4)
        Me.TwoHeadedProberPage.Controls.Add(Me.chkZ25VDrive3)
        Me.TwoHeadedProberPage.Controls.Add(Me.chkZ25VDrive2)
        Me.TwoHeadedProberPage.Controls.Add(Me.chkZ25VDrive1)
        Me.TwoHeadedProberPage.Controls.Add(Me.chkZ15VDrive4)
        Me.TwoHeadedProberPage.Controls.Add(Me.chkZ15VDrive3)
        Me.TwoHeadedProberPage.Controls.Add(Me.chkZ15VDrive2)
        Me.TwoHeadedProberPage.Controls.Add(Me.chkZ15VDrive1)
        Me.TwoHeadedProberPage.Controls.Add(Me.chkAir2)
        Me.TwoHeadedProberPage.Controls.Add(Me.chkAir1)
        Me.TwoHeadedProberPage.Location = New System.Drawing.Point(4, 22)
        Me.TwoHeadedProberPage.Name = "TwoHeadedProberPage"
        Me.TwoHeadedProberPage.Padding = New System.Windows.Forms.Padding(3)
        Me.TwoHeadedProberPage.Size = New System.Drawing.Size(300, 218)
        Me.TwoHeadedProberPage.TabIndex = 1
        Me.TwoHeadedProberPage.Text = "Access DH/DH2"
        Me.TwoHeadedProberPage.UseVisualStyleBackColor = True
        '
        'chkZ1TrackerConnection
        '
        Me.chkZ1TrackerConnection.AutoSize = True
        Me.chkZ1TrackerConnection.Location = New System.Drawing.Point(6, 167)
        Me.chkZ1TrackerConnection.Name = "chkZ1TrackerConnection"
        Me.chkZ1TrackerConnection.Size = New System.Drawing.Size(136, 17)
        Me.chkZ1TrackerConnection.TabIndex = 24
        Me.chkZ1TrackerConnection.Text = "Z1 Tracker Connection"
        Me.ToolTip1.SetToolTip(Me.chkZ1TrackerConnection, "Check to update the Z1 Tracker Connection of all ranges of the pins")
        Me.chkZ1TrackerConnection.UseVisualStyleBackColor = True
        Me.chkZ1TrackerConnection.Visible = False
        '
        'chkZ2TrackerConnection
        '
        Me.chkZ2TrackerConnection.AutoSize = True
        Me.chkZ2TrackerConnection.Location = New System.Drawing.Point(6, 190)
        Me.chkZ2TrackerConnection.Name = "chkZ2TrackerConnection"
        Me.chkZ2TrackerConnection.Size = New System.Drawing.Size(136, 17)
        Me.chkZ2TrackerConnection.TabIndex = 23
        Me.chkZ2TrackerConnection.Text = "Z2 Tracker Connection"
        Me.ToolTip1.SetToolTip(Me.chkZ2TrackerConnection, "Check to update the Z2 Tracker Connection of all ranges of the pins")
        Me.chkZ2TrackerConnection.UseVisualStyleBackColor = True
        Me.chkZ2TrackerConnection.Visible = False
        '
        'chkZ224VDrive3
        '
        Me.chkZ224VDrive3.AutoSize = True
        Me.chkZ224VDrive3.Location = New System.Drawing.Point(178, 52)
        Me.chkZ224VDrive3.Name = "chkZ224VDrive3"
        Me.chkZ224VDrive3.Size = New System.Drawing.Size(98, 17)
        Me.chkZ224VDrive3.TabIndex = 15
        Me.chkZ224VDrive3.Text = "Z2 24V Drive 3"
        Me.ToolTip1.SetToolTip(Me.chkZ224VDrive3, "Check to update the Z2 24V Drive 3 of all ranges of the pins")
        Me.chkZ224VDrive3.UseVisualStyleBackColor = True
        '
        'chkZ224VDrive2
        '
        Me.chkZ224VDrive2.AutoSize = True
        Me.chkZ224VDrive2.Location = New System.Drawing.Point(178, 29)
        Me.chkZ224VDrive2.Name = "chkZ224VDrive2"
        Me.chkZ224VDrive2.Size = New System.Drawing.Size(98, 17)
        Me.chkZ224VDrive2.TabIndex = 14
        Me.chkZ224VDrive2.Text = "Z2 24V Drive 2"
        Me.ToolTip1.SetToolTip(Me.chkZ224VDrive2, "Check to update the Z2 24V Drive 2 of all ranges of the pins")
        Me.chkZ224VDrive2.UseVisualStyleBackColor = True
        '
        'chkZ224VDrive1
        '
        Me.chkZ224VDrive1.AutoSize = True
        Me.chkZ224VDrive1.Location = New System.Drawing.Point(178, 6)
        Me.chkZ224VDrive1.Name = "chkZ224VDrive1"
        Me.chkZ224VDrive1.Size = New System.Drawing.Size(98, 17)
        Me.chkZ224VDrive1.TabIndex = 13
        Me.chkZ224VDrive1.Text = "Z2 24V Drive 1"
        Me.ToolTip1.SetToolTip(Me.chkZ224VDrive1, "Check to update the Z2 24V Drive 1 of all ranges of the pins")
        Me.chkZ224VDrive1.UseVisualStyleBackColor = True
        '
        'chkZ124VDrive3
        '
        Me.chkZ124VDrive3.AutoSize = True
        Me.chkZ124VDrive3.Location = New System.Drawing.Point(6, 52)
        Me.chkZ124VDrive3.Name = "chkZ124VDrive3"
        Me.chkZ124VDrive3.Size = New System.Drawing.Size(98, 17)
        Me.chkZ124VDrive3.TabIndex = 12
        Me.chkZ124VDrive3.Text = "Z1 24V Drive 3"
        Me.ToolTip1.SetToolTip(Me.chkZ124VDrive3, "Check to update the Z1 24V Drive 3 of all ranges of the pins")
        Me.chkZ124VDrive3.UseVisualStyleBackColor = True
        '
        'chkZ124VDrive2
        '
        Me.chkZ124VDrive2.AutoSize = True
        Me.chkZ124VDrive2.Location = New System.Drawing.Point(6, 29)
        Me.chkZ124VDrive2.Name = "chkZ124VDrive2"
        Me.chkZ124VDrive2.Size = New System.Drawing.Size(98, 17)
        Me.chkZ124VDrive2.TabIndex = 11
        Me.chkZ124VDrive2.Text = "Z1 24V Drive 2"
        Me.ToolTip1.SetToolTip(Me.chkZ124VDrive2, "Check to update the Z1 24V Drive 2 of all ranges of the pins")
        Me.chkZ124VDrive2.UseVisualStyleBackColor = True
        '
        'chkZ124VDrive1
        '
        Me.chkZ124VDrive1.AutoSize = True
        Me.chkZ124VDrive1.Location = New System.Drawing.Point(6, 6)
        Me.chkZ124VDrive1.Name = "chkZ124VDrive1"
        Me.chkZ124VDrive1.Size = New System.Drawing.Size(98, 17)
        Me.chkZ124VDrive1.TabIndex = 10
        Me.chkZ124VDrive1.Text = "Z1 24V Drive 1"
        Me.ToolTip1.SetToolTip(Me.chkZ124VDrive1, "Check to update the Z1 24V Drive 1 of all ranges of the pins")
        Me.chkZ124VDrive1.UseVisualStyleBackColor = True
        '
        'chkZ25VDrive4
        '
        Me.chkZ25VDrive4.AutoSize = True
        Me.chkZ25VDrive4.Location = New System.Drawing.Point(178, 144)
        Me.chkZ25VDrive4.Name = "chkZ25VDrive4"
        Me.chkZ25VDrive4.Size = New System.Drawing.Size(92, 17)
        Me.chkZ25VDrive4.TabIndex = 9
        Me.chkZ25VDrive4.Text = "Z2 5V Drive 4"
        Me.ToolTip1.SetToolTip(Me.chkZ25VDrive4, "Check to update the Z2 5V Drive 4 of all ranges of the pins")
        Me.chkZ25VDrive4.UseVisualStyleBackColor = True
        '
        'chkZ25VDrive3
        '
        Me.chkZ25VDrive3.AutoSize = True
        Me.chkZ25VDrive3.Location = New System.Drawing.Point(178, 121)
        Me.chkZ25VDrive3.Name = "chkZ25VDrive3"
        Me.chkZ25VDrive3.Size = New System.Drawing.Size(92, 17)
        Me.chkZ25VDrive3.TabIndex = 8
        Me.chkZ25VDrive3.Text = "Z2 5V Drive 3"
        Me.ToolTip1.SetToolTip(Me.chkZ25VDrive3, "Check to update the Z2 5V Drive 3 of all ranges of the pins")
        Me.chkZ25VDrive3.UseVisualStyleBackColor = True
        '
        'chkZ25VDrive2
        '
        Me.chkZ25VDrive2.AutoSize = True
        Me.chkZ25VDrive2.Location = New System.Drawing.Point(178, 98)
        Me.chkZ25VDrive2.Name = "chkZ25VDrive2"
        Me.chkZ25VDrive2.Size = New System.Drawing.Size(92, 17)
        Me.chkZ25VDrive2.TabIndex = 7
        Me.chkZ25VDrive2.Text = "Z2 5V Drive 2"
        Me.ToolTip1.SetToolTip(Me.chkZ25VDrive2, "Check to update the Z2 5V Drive 2 of all ranges of the pins")
        Me.chkZ25VDrive2.UseVisualStyleBackColor = True
        '
        'chkZ25VDrive1
        '
        Me.chkZ25VDrive1.AutoSize = True
        Me.chkZ25VDrive1.Location = New System.Drawing.Point(178, 75)
        Me.chkZ25VDrive1.Name = "chkZ25VDrive1"
        Me.chkZ25VDrive1.Size = New System.Drawing.Size(92, 17)
        Me.chkZ25VDrive1.TabIndex = 6
        Me.chkZ25VDrive1.Text = "Z2 5V Drive 1"
        Me.ToolTip1.SetToolTip(Me.chkZ25VDrive1, "Check to update the Z2 5V Drive 1 of all ranges of the pins")
        Me.chkZ25VDrive1.UseVisualStyleBackColor = True
        '
        'chkZ15VDrive4
        '
        Me.chkZ15VDrive4.AutoSize = True
        Me.chkZ15VDrive4.Location = New System.Drawing.Point(6, 144)
        Me.chkZ15VDrive4.Name = "chkZ15VDrive4"
        Me.chkZ15VDrive4.Size = New System.Drawing.Size(92, 17)
        Me.chkZ15VDrive4.TabIndex = 5
        Me.chkZ15VDrive4.Text = "Z1 5V Drive 4"
        Me.ToolTip1.SetToolTip(Me.chkZ15VDrive4, "Check to update the Z1 5V Drive 4 of all ranges of the pins")
        Me.chkZ15VDrive4.UseVisualStyleBackColor = True
        '
        'chkZ15VDrive3
        '
        Me.chkZ15VDrive3.AutoSize = True
        Me.chkZ15VDrive3.Location = New System.Drawing.Point(6, 121)
        Me.chkZ15VDrive3.Name = "chkZ15VDrive3"
        Me.chkZ15VDrive3.Size = New System.Drawing.Size(92, 17)
        Me.chkZ15VDrive3.TabIndex = 4
        Me.chkZ15VDrive3.Text = "Z1 5V Drive 3"
        Me.ToolTip1.SetToolTip(Me.chkZ15VDrive3, "Check to update the Z1 5V Drive 3 of all ranges of the pins")
        Me.chkZ15VDrive3.UseVisualStyleBackColor = True
        '
        'chkZ15VDrive2
        '
        Me.chkZ15VDrive2.AutoSize = True
        Me.chkZ15VDrive2.Location = New System.Drawing.Point(6, 98)
        Me.chkZ15VDrive2.Name = "chkZ15VDrive2"
        Me.chkZ15VDrive2.Size = New System.Drawing.Size(92, 17)
        Me.chkZ15VDrive2.TabIndex = 3
        Me.chkZ15VDrive2.Text = "Z1 5V Drive 2"
        Me.ToolTip1.SetToolTip(Me.chkZ15VDrive2, "Check to update the Z1 5V Drive 2of all ranges of the pins")
        Me.chkZ15VDrive2.UseVisualStyleBackColor = True
        '
        'chkZ15VDrive1
        '
        Me.chkZ15VDrive1.AutoSize = True
        Me.chkZ15VDrive1.Location = New System.Drawing.Point(6, 75)
        Me.chkZ15VDrive1.Name = "chkZ15VDrive1"
        Me.chkZ15VDrive1.Size = New System.Drawing.Size(92, 17)
        Me.chkZ15VDrive1.TabIndex = 2
        Me.chkZ15VDrive1.Text = "Z1 5V Drive 1"
        Me.ToolTip1.SetToolTip(Me.chkZ15VDrive1, "Check to update the Z1 5V Drive 1 of all ranges of the pins")
        Me.chkZ15VDrive1.UseVisualStyleBackColor = True
        '
        'chkAir2
        '
        Me.chkAir2.AutoSize = True
        Me.chkAir2.Location = New System.Drawing.Point(178, 190)
        Me.chkAir2.Name = "chkAir2"
        Me.chkAir2.Size = New System.Drawing.Size(47, 17)
        Me.chkAir2.TabIndex = 1
        Me.chkAir2.Text = "Air 2"
        Me.ToolTip1.SetToolTip(Me.chkAir2, "Check to update the Air 2 of all ranges of the pins")
        Me.chkAir2.UseVisualStyleBackColor = True
        Me.chkAir2.Visible = False
        '
        'chkAir1
        '
        Me.chkAir1.AutoSize = True
        Me.chkAir1.Location = New System.Drawing.Point(178, 167)
        Me.chkAir1.Name = "chkAir1"
        Me.chkAir1.Size = New System.Drawing.Size(47, 17)
        Me.chkAir1.TabIndex = 0
        Me.chkAir1.Text = "Air 1"
        Me.ToolTip1.SetToolTip(Me.chkAir1, "Check to update the Air 1 of all ranges of the pins")
        Me.chkAir1.UseVisualStyleBackColor = True
        Me.chkAir1.Visible = False
        '
        'ExternalPage
        '
        Me.ExternalPage.Controls.Add(Me.chkNegTolerance)
        Me.ExternalPage.Controls.Add(Me.chkPosTolerance)
        Me.ExternalPage.Controls.Add(Me.chkSetting5)
        Me.ExternalPage.Controls.Add(Me.chkSetting4)
        Me.ExternalPage.Controls.Add(Me.chkSetting3)
        Me.ExternalPage.Controls.Add(Me.chkSetting2)
        Me.ExternalPage.Controls.Add(Me.chkSetting1)
        Me.ExternalPage.Controls.Add(Me.chkSetting0)
        Me.ExternalPage.Controls.Add(Me.chkText5)
        Me.ExternalPage.Controls.Add(Me.chkText4)
        Me.ExternalPage.Controls.Add(Me.chkText3)
        Me.ExternalPage.Controls.Add(Me.chkText2)
        Me.ExternalPage.Controls.Add(Me.chkText1)
        Me.ExternalPage.Controls.Add(Me.chkText0)
        Me.ExternalPage.Controls.Add(Me.chkBoolean5)
        Me.ExternalPage.Controls.Add(Me.chkBoolean4)
        Me.ExternalPage.Controls.Add(Me.chkBoolean3)
        Me.ExternalPage.Controls.Add(Me.chkBoolean2)
        Me.ExternalPage.Controls.Add(Me.chkBoolean1)
        Me.ExternalPage.Controls.Add(Me.chkBoolean0)
        Me.ExternalPage.Location = New System.Drawing.Point(4, 22)
        Me.ExternalPage.Name = "ExternalPage"
        Me.ExternalPage.Size = New System.Drawing.Size(300, 218)
        Me.ExternalPage.TabIndex = 2
        Me.ExternalPage.Text = "External"
        Me.ExternalPage.UseVisualStyleBackColor = True
        '
        'chkNegTolerance
        '
        Me.chkNegTolerance.AutoSize = True
        Me.chkNegTolerance.Location = New System.Drawing.Point(101, 15)
        Me.chkNegTolerance.Name = "chkNegTolerance"
        Me.chkNegTolerance.Size = New System.Drawing.Size(80, 17)
        Me.chkNegTolerance.TabIndex = 47
        Me.chkNegTolerance.Text = "- Tolerance"
        Me.chkNegTolerance.UseVisualStyleBackColor = True
        '
        'chkPosTolerance
        '
        Me.chkPosTolerance.AutoSize = True
        Me.chkPosTolerance.Location = New System.Drawing.Point(3, 15)
        Me.chkPosTolerance.Name = "chkPosTolerance"
        Me.chkPosTolerance.Size = New System.Drawing.Size(83, 17)
        Me.chkPosTolerance.TabIndex = 46
        Me.chkPosTolerance.Text = "+ Tolerance"
        Me.chkPosTolerance.UseVisualStyleBackColor = True
        '
        'chkSetting5
        '
        Me.chkSetting5.AutoSize = True
        Me.chkSetting5.Location = New System.Drawing.Point(3, 180)
        Me.chkSetting5.Name = "chkSetting5"
        Me.chkSetting5.Size = New System.Drawing.Size(65, 17)
        Me.chkSetting5.TabIndex = 45
        Me.chkSetting5.Text = "Setting5"
        Me.chkSetting5.UseVisualStyleBackColor = True
        '
        'chkSetting4
        '
        Me.chkSetting4.AutoSize = True
        Me.chkSetting4.Location = New System.Drawing.Point(3, 153)
        Me.chkSetting4.Name = "chkSetting4"
        Me.chkSetting4.Size = New System.Drawing.Size(65, 17)
        Me.chkSetting4.TabIndex = 44
        Me.chkSetting4.Text = "Setting4"
        Me.chkSetting4.UseVisualStyleBackColor = True
        '
        'chkSetting3
        '
        Me.chkSetting3.AutoSize = True
        Me.chkSetting3.Location = New System.Drawing.Point(3, 126)
        Me.chkSetting3.Name = "chkSetting3"
        Me.chkSetting3.Size = New System.Drawing.Size(65, 17)
        Me.chkSetting3.TabIndex = 43
        Me.chkSetting3.Text = "Setting3"
        Me.chkSetting3.UseVisualStyleBackColor = True
        '
        'chkSetting2
        '
        Me.chkSetting2.AutoSize = True
        Me.chkSetting2.Location = New System.Drawing.Point(3, 99)
        Me.chkSetting2.Name = "chkSetting2"
        Me.chkSetting2.Size = New System.Drawing.Size(65, 17)
        Me.chkSetting2.TabIndex = 42
        Me.chkSetting2.Text = "Setting2"
        Me.chkSetting2.UseVisualStyleBackColor = True
        '
        'chkSetting1
        '
        Me.chkSetting1.AutoSize = True
        Me.chkSetting1.Location = New System.Drawing.Point(3, 72)
        Me.chkSetting1.Name = "chkSetting1"
        Me.chkSetting1.Size = New System.Drawing.Size(65, 17)
        Me.chkSetting1.TabIndex = 41
        Me.chkSetting1.Text = "Setting1"
        Me.chkSetting1.UseVisualStyleBackColor = True
        '
        'chkSetting0
        '
        Me.chkSetting0.AutoSize = True
        Me.chkSetting0.Location = New System.Drawing.Point(3, 45)
        Me.chkSetting0.Name = "chkSetting0"
        Me.chkSetting0.Size = New System.Drawing.Size(65, 17)
        Me.chkSetting0.TabIndex = 40
        Me.chkSetting0.Text = "Setting0"
        Me.chkSetting0.UseVisualStyleBackColor = True
        '
        'chkText5
        '
        Me.chkText5.AutoSize = True
        Me.chkText5.Location = New System.Drawing.Point(101, 180)
        Me.chkText5.Name = "chkText5"
        Me.chkText5.Size = New System.Drawing.Size(53, 17)
        Me.chkText5.TabIndex = 39
        Me.chkText5.Text = "Text5"
        Me.chkText5.UseVisualStyleBackColor = True
        '
        'chkText4
        '
        Me.chkText4.AutoSize = True
        Me.chkText4.Location = New System.Drawing.Point(101, 153)
        Me.chkText4.Name = "chkText4"
        Me.chkText4.Size = New System.Drawing.Size(53, 17)
        Me.chkText4.TabIndex = 38
        Me.chkText4.Text = "Text4"
        Me.chkText4.UseVisualStyleBackColor = True
        '
        'chkText3
        '
        Me.chkText3.AutoSize = True
        Me.chkText3.Location = New System.Drawing.Point(101, 126)
        Me.chkText3.Name = "chkText3"
        Me.chkText3.Size = New System.Drawing.Size(53, 17)
        Me.chkText3.TabIndex = 37
        Me.chkText3.Text = "Text3"
        Me.chkText3.UseVisualStyleBackColor = True
        '
        'chkText2
        '
        Me.chkText2.AutoSize = True
        Me.chkText2.Location = New System.Drawing.Point(101, 99)
        Me.chkText2.Name = "chkText2"
        Me.chkText2.Size = New System.Drawing.Size(53, 17)
        Me.chkText2.TabIndex = 36
        Me.chkText2.Text = "Text2"
        Me.chkText2.UseVisualStyleBackColor = True
        '
        'chkText1
        '
        Me.chkText1.AutoSize = True
        Me.chkText1.Location = New System.Drawing.Point(101, 72)
        Me.chkText1.Name = "chkText1"
        Me.chkText1.Size = New System.Drawing.Size(53, 17)
        Me.chkText1.TabIndex = 35
        Me.chkText1.Text = "Text1"
        Me.chkText1.UseVisualStyleBackColor = True
        '
        'chkText0
        '
        Me.chkText0.AutoSize = True
        Me.chkText0.Location = New System.Drawing.Point(101, 45)
        Me.chkText0.Name = "chkText0"
        Me.chkText0.Size = New System.Drawing.Size(53, 17)
        Me.chkText0.TabIndex = 34
        Me.chkText0.Text = "Text0"
        Me.chkText0.UseVisualStyleBackColor = True
        '
        'chkBoolean5
        '
        Me.chkBoolean5.AutoSize = True
        Me.chkBoolean5.Location = New System.Drawing.Point(212, 180)
        Me.chkBoolean5.Name = "chkBoolean5"
        Me.chkBoolean5.Size = New System.Drawing.Size(71, 17)
        Me.chkBoolean5.TabIndex = 29
        Me.chkBoolean5.Text = "Boolean5"
        Me.chkBoolean5.UseVisualStyleBackColor = True
        '
        'chkBoolean4
        '
        Me.chkBoolean4.AutoSize = True
        Me.chkBoolean4.Location = New System.Drawing.Point(212, 153)
        Me.chkBoolean4.Name = "chkBoolean4"
        Me.chkBoolean4.Size = New System.Drawing.Size(71, 17)
        Me.chkBoolean4.TabIndex = 28
        Me.chkBoolean4.Text = "Boolean4"
        Me.chkBoolean4.UseVisualStyleBackColor = True
        '
        'chkBoolean3
        '
        Me.chkBoolean3.AutoSize = True
        Me.chkBoolean3.Location = New System.Drawing.Point(212, 126)
        Me.chkBoolean3.Name = "chkBoolean3"
        Me.chkBoolean3.Size = New System.Drawing.Size(71, 17)
        Me.chkBoolean3.TabIndex = 27
        Me.chkBoolean3.Text = "Boolean3"
        Me.chkBoolean3.UseVisualStyleBackColor = True
        '
        'chkBoolean2
        '
        Me.chkBoolean2.AutoSize = True
        Me.chkBoolean2.Location = New System.Drawing.Point(212, 99)
        Me.chkBoolean2.Name = "chkBoolean2"
        Me.chkBoolean2.Size = New System.Drawing.Size(71, 17)
        Me.chkBoolean2.TabIndex = 26
        Me.chkBoolean2.Text = "Boolean2"
        Me.chkBoolean2.UseVisualStyleBackColor = True
        '
        'chkBoolean1
        '
        Me.chkBoolean1.AutoSize = True
        Me.chkBoolean1.Location = New System.Drawing.Point(212, 72)
        Me.chkBoolean1.Name = "chkBoolean1"
        Me.chkBoolean1.Size = New System.Drawing.Size(71, 17)
        Me.chkBoolean1.TabIndex = 25
        Me.chkBoolean1.Text = "Boolean1"
        Me.chkBoolean1.UseVisualStyleBackColor = True
        '
        'chkBoolean0
        '
        Me.chkBoolean0.AutoSize = True
        Me.chkBoolean0.Location = New System.Drawing.Point(212, 45)
        Me.chkBoolean0.Name = "chkBoolean0"
        Me.chkBoolean0.Size = New System.Drawing.Size(71, 17)
        Me.chkBoolean0.TabIndex = 24
        Me.chkBoolean0.Text = "Boolean0"
        Me.chkBoolean0.UseVisualStyleBackColor = True
        '
        'chkTester
        '
        Me.chkTester.Location = New System.Drawing.Point(6, 40)
        Me.chkTester.Name = "chkTester"
        Me.chkTester.Size = New System.Drawing.Size(108, 17)
        Me.chkTester.TabIndex = 17
        Me.chkTester.Text = "Tester"
        Me.ToolTip1.SetToolTip(Me.chkTester, "Check to update the delay of all ranges of the pins")
        '
        'chkDelay
        '
        Me.chkDelay.Location = New System.Drawing.Point(6, 23)
        Me.chkDelay.Name = "chkDelay"
        Me.chkDelay.Size = New System.Drawing.Size(108, 17)
        Me.chkDelay.TabIndex = 16
        Me.chkDelay.Text = "Delay"
        Me.ToolTip1.SetToolTip(Me.chkDelay, "Check to update the delay of all ranges of the pins")
        '
        'lblLst1
        '
        Me.lblLst1.Location = New System.Drawing.Point(13, 41)
        Me.lblLst1.Name = "lblLst1"
        Me.lblLst1.Size = New System.Drawing.Size(178, 16)
        Me.lblLst1.TabIndex = 26
        Me.lblLst1.Text = "Components (Same Number Pins)"
        '
        'lblLst2
        '
        Me.lblLst2.Location = New System.Drawing.Point(13, 205)
        Me.lblLst2.Name = "lblLst2"
        Me.lblLst2.Size = New System.Drawing.Size(180, 15)
        Me.lblLst2.TabIndex = 27
        Me.lblLst2.Text = "Pins"
        '
        'lblTxt3
        '
        Me.lblTxt3.Location = New System.Drawing.Point(344, 16)
        Me.lblTxt3.Name = "lblTxt3"
        Me.lblTxt3.Size = New System.Drawing.Size(39, 14)
        Me.lblTxt3.TabIndex = 29
        Me.lblTxt3.Text = "Net:"
        '
        'txt3
        '
        Me.txt3.Location = New System.Drawing.Point(384, 11)
        Me.txt3.Name = "txt3"
        Me.txt3.ReadOnly = True
        Me.txt3.Size = New System.Drawing.Size(299, 20)
        Me.txt3.TabIndex = 28
        Me.ToolTip1.SetToolTip(Me.txt3, "The net name of the current pin")
        '
        'chkUpdateAllSequences
        '
        Me.chkUpdateAllSequences.Location = New System.Drawing.Point(217, 363)
        Me.chkUpdateAllSequences.Name = "chkUpdateAllSequences"
        Me.chkUpdateAllSequences.Size = New System.Drawing.Size(136, 15)
        Me.chkUpdateAllSequences.TabIndex = 30
        Me.chkUpdateAllSequences.Text = "Update All Sequences"
        Me.ToolTip1.SetToolTip(Me.chkUpdateAllSequences, "Check to update Pins and ranges of all sequences")
        '
        'chkRanges
        '
        Me.chkRanges.Location = New System.Drawing.Point(217, 342)
        Me.chkRanges.Name = "chkRanges"
        Me.chkRanges.Size = New System.Drawing.Size(140, 15)
        Me.chkRanges.TabIndex = 31
        Me.chkRanges.Text = "Replace Ranges"
        Me.ToolTip1.SetToolTip(Me.chkRanges, "Check to replace the ranges of the pins")
        '
        'lblTxt4
        '
        Me.lblTxt4.Location = New System.Drawing.Point(205, 41)
        Me.lblTxt4.Name = "lblTxt4"
        Me.lblTxt4.Size = New System.Drawing.Size(49, 16)
        Me.lblTxt4.TabIndex = 32
        Me.lblTxt4.Text = "Range:"
        '
        'txt4
        '
        Me.txt4.Location = New System.Drawing.Point(260, 39)
        Me.txt4.Name = "txt4"
        Me.txt4.ReadOnly = True
        Me.txt4.Size = New System.Drawing.Size(423, 20)
        Me.txt4.TabIndex = 33
        Me.ToolTip1.SetToolTip(Me.txt4, "The current range")
        '
        'chkEnable
        '
        Me.chkEnable.Location = New System.Drawing.Point(120, 23)
        Me.chkEnable.Name = "chkEnable"
        Me.chkEnable.Size = New System.Drawing.Size(108, 17)
        Me.chkEnable.TabIndex = 35
        Me.chkEnable.Text = "Enable"
        Me.ToolTip1.SetToolTip(Me.chkEnable, "Check to update the delay of all ranges of the pins")
        '
        'FormGroupNew
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(688, 438)
        Me.Controls.Add(Me.txt4)
        Me.Controls.Add(Me.txt3)
        Me.Controls.Add(Me.txt2)
        Me.Controls.Add(Me.txt1)
        Me.Controls.Add(Me.lblTxt4)
        Me.Controls.Add(Me.chkRanges)
        Me.Controls.Add(Me.chkUpdateAllSequences)
        Me.Controls.Add(Me.lblTxt3)
        Me.Controls.Add(Me.lblLst2)
        Me.Controls.Add(Me.lblLst1)
        Me.Controls.Add(Me.gbRangeSettings)
        Me.Controls.Add(Me.gbPinSettings)
        Me.Controls.Add(Me.lblTxt2)
        Me.Controls.Add(Me.lblTxt1)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnUpdatePinsRanges)
        Me.Controls.Add(Me.lst2)
        Me.Controls.Add(Me.lst1)
        Me.Name = "FormGroupNew"
        Me.Text = "Pin Group Edit (Component)"
        Me.gbPinSettings.ResumeLayout(False)
        Me.gbPinSettings.PerformLayout()
        Me.gbRangeSettings.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TrackerPage.ResumeLayout(False)
        Me.TrackerPage.PerformLayout()
        Me.ImagePage.ResumeLayout(False)
        Me.ImagePage.PerformLayout()
        Me.TwoHeadedProberPage.ResumeLayout(False)
        Me.TwoHeadedProberPage.PerformLayout()
        Me.ExternalPage.ResumeLayout(False)
        Me.ExternalPage.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

End Sub
#End Region
End Class
