Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Imports System.IO.Compression
Imports DorrovelAppDLL.ProberClass
Imports DorrovelAppDLL.CamControlClass
Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports System.Diagnostics
Imports System.Windows.Forms
Imports System.Text
Imports DevExpress.XtraReports.UI
Imports DevExpress.Data
Imports DevExpress.Export
Imports DevExpress.XtraPrinting
Imports DevExpress.Utils

Partial Public Class FormProber
    Inherits System.Windows.Forms.Form
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()

        Dim resources As ComponentResourceManager = New ComponentResourceManager(GetType(FormProber))
        rbOffsetProbeLeft.Name = "rbOffsetProbeLeft"
        rbOffsetProbeLeft.Size = New System.Drawing.Size(60, 16)
        rbOffsetProbeLeft.TabIndex = 0
        rbOffsetProbeLeft.Text = "Z2"
        ToolTip.SetToolTip(rbOffsetProbeLeft, "Activates Z2 Camera/Probe")
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.btnZHomeOffset)
        Me.GroupBox14.Controls.Add(Me.btnZUpOffset)
        Me.GroupBox14.Controls.Add(Me.btnZDownOffset)
        Me.GroupBox14.Controls.Add(Me.cboZTravelOffset)
        Me.GroupBox14.Location = New System.Drawing.Point(77, 0)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(73, 62)
        Me.GroupBox14.TabIndex = 12
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "Z"

        '
        'cboZTravelOffset
        '
        Me.cboZTravelOffset.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboZTravelOffset.Location = New System.Drawing.Point(4, 36)
        Me.cboZTravelOffset.Name = "cboZTravelOffset"
        Me.cboZTravelOffset.Size = New System.Drawing.Size(65, 21)
        Me.cboZTravelOffset.TabIndex = 3
        ToolTip.SetToolTip(Me.cboZTravelOffset, "Select Z Travel Distance")
        '
        'GroupBox13
        '
        GroupBox13.Controls.Add(Me.Label11)
        Me.GroupBox13.Controls.Add(Me.txtMouseYOffset)
        GroupBox13.Controls.Add(Me.Label12)
        Me.GroupBox13.Controls.Add(Me.txtMouseXOffset)
        GroupBox13.Location = New System.Drawing.Point(3, 157)
        GroupBox13.Name = "GroupBox13"
        GroupBox13.Size = New System.Drawing.Size(69, 58)
        GroupBox13.TabIndex = 14
        GroupBox13.TabStop = False
        GroupBox13.Text = "Mouse"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(4, 40)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(14, 14)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "Y:"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(3, 17)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(14, 14)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "X:"
        '
        'gbSlot
        '
        gbSlot.Controls.Add(Me.cboSlot)
        gbSlot.Location = New System.Drawing.Point(3, 99)
        gbSlot.Name = "gbSlot"
        gbSlot.Size = New System.Drawing.Size(69, 46)
        gbSlot.TabIndex = 13
        gbSlot.TabStop = False
        gbSlot.Text = "Slot"

        '
        'GroupBox10
        '
        GroupBox10.Controls.Add(Me.txtZOffset2)
        GroupBox10.Controls.Add(Me.txtYOffset2)
        GroupBox10.Controls.Add(Me.txtXOffset2)
        GroupBox10.Controls.Add(Me.Label34)
        GroupBox10.Controls.Add(Me.txtZOffset)
        GroupBox10.Controls.Add(Me.Label30)
        GroupBox10.Controls.Add(Me.txtYOffset)
        GroupBox10.Controls.Add(Me.Label31)
        GroupBox10.Controls.Add(Me.txtXOffset)
        GroupBox10.Location = New System.Drawing.Point(6, 221)
        GroupBox10.Name = "GroupBox10"
        GroupBox10.Size = New System.Drawing.Size(124, 80)
        GroupBox10.TabIndex = 16
        GroupBox10.TabStop = False
        GroupBox10.Text = "Offset"

        '
        'txtZOffset2
        '
        Me.txtZOffset2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZOffset2.Location = New System.Drawing.Point(69, 55)
        Me.txtZOffset2.Name = "txtZOffset2"
        Me.txtZOffset2.ReadOnly = True
        Me.txtZOffset2.Size = New System.Drawing.Size(48, 20)
        Me.txtZOffset2.TabIndex = 8
        Me.txtZOffset2.Text = "0"
        ToolTip.SetToolTip(Me.txtZOffset2, "Displays the Z Offset (Z Difference from standard slot distance).")
        '
        'txtYOffset2
        '
        Me.txtYOffset2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtYOffset2.Location = New System.Drawing.Point(69, 34)
        Me.txtYOffset2.Name = "txtYOffset2"
        Me.txtYOffset2.ReadOnly = True
        Me.txtYOffset2.Size = New System.Drawing.Size(48, 20)
        Me.txtYOffset2.TabIndex = 7
        Me.txtYOffset2.Text = "0"
        ToolTip.SetToolTip(Me.txtYOffset2, "Displays the Y Offset (Y Distance between probe and camera)")
        '
        'txtXOffset2
        '
        Me.txtXOffset2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtXOffset2.Location = New System.Drawing.Point(69, 13)
        Me.txtXOffset2.Name = "txtXOffset2"
        Me.txtXOffset2.ReadOnly = True
        Me.txtXOffset2.Size = New System.Drawing.Size(48, 20)
        Me.txtXOffset2.TabIndex = 6
        Me.txtXOffset2.Text = "0"
        ToolTip.SetToolTip(Me.txtXOffset2, "Displays the X Offset (X Distance between probe and camera)")
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(4, 60)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(14, 14)
        Me.Label34.TabIndex = 2
        Me.Label34.Text = "Z"
        '
        'Label30
        '
        Label30.Location = New System.Drawing.Point(4, 40)
        Label30.Name = "Label30"
        Label30.Size = New System.Drawing.Size(14, 14)
        Label30.TabIndex = 1
        Label30.Text = "Y:"
        '
        'Label31
        '
        Label31.Location = New System.Drawing.Point(3, 17)
        Label31.Name = "Label31"
        Label31.Size = New System.Drawing.Size(14, 14)
        Label31.TabIndex = 0
        Label31.Text = "X:"
        '
        'gbOffsetMode
        '
        gbOffsetMode.Controls.Add(Me.btnOffsetZ1Image)
        gbOffsetMode.Controls.Add(Me.cboMode)
        gbOffsetMode.Controls.Add(Me.btnSetOffset)
        gbOffsetMode.Controls.Add(Me.btnSaveOffset)
        gbOffsetMode.Location = New System.Drawing.Point(151, 0)
        gbOffsetMode.Name = "gbOffsetMode"
        gbOffsetMode.Size = New System.Drawing.Size(70, 124)
        gbOffsetMode.TabIndex = 15
        gbOffsetMode.TabStop = False
        gbOffsetMode.Text = "Mode"
        '
        'btnOffsetZ1Image
        '
        btnOffsetZ1Image.Location = New System.Drawing.Point(3, 94)
        btnOffsetZ1Image.Name = "btnOffsetZ1Image"
        btnOffsetZ1Image.Size = New System.Drawing.Size(65, 20)
        btnOffsetZ1Image.TabIndex = 23
        btnOffsetZ1Image.Text = "Z1 &Image"
        ToolTip.SetToolTip(btnOffsetZ1Image, "Displays the Z1 camera image after set when offsetting an Access DH.")
        btnOffsetZ1Image.UseVisualStyleBackColor = True
        btnOffsetZ1Image.Visible = False
        '
        'cboMode
        '
        cboMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cboMode.Items.AddRange(New Object() {"Camera", "Prober"})
        cboMode.Location = New System.Drawing.Point(3, 15)
        cboMode.Name = "cboMode"
        cboMode.Size = New System.Drawing.Size(65, 21)
        cboMode.TabIndex = 0
        ToolTip.SetToolTip(cboMode, "Select Camera or Probe mode")
        '
        'btnZHomeProbe
        '
        btnZHomeProbe.BackColor = System.Drawing.SystemColors.ControlLightLight
        btnZHomeProbe.Image = CType(resources.GetObject("btnZHomeProbe.Image"), System.Drawing.Image)
        btnZHomeProbe.Location = New System.Drawing.Point(27, 13)
        btnZHomeProbe.Name = "btnZHomeProbe"
        btnZHomeProbe.Size = New System.Drawing.Size(21, 21)
        btnZHomeProbe.TabIndex = 1
        btnZHomeProbe.Tag = "Home"
        ToolTip.SetToolTip(btnZHomeProbe, "Moves the probe all the way up and initializes the home position.")
        btnZHomeProbe.UseVisualStyleBackColor = False
        '
        'txtStoredSeqZUp
        '
        txtStoredSeqZUp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        txtStoredSeqZUp.Location = New System.Drawing.Point(11, 19)
        txtStoredSeqZUp.Name = "txtStoredSeqZUp"
        txtStoredSeqZUp.ReadOnly = True
        txtStoredSeqZUp.Size = New System.Drawing.Size(59, 20)
        txtStoredSeqZUp.TabIndex = 1
        ToolTip.SetToolTip(txtStoredSeqZUp, "Displays the current Up position for the Sequence")
        '
        'btnSaveSeqZUp
        '
        btnSaveSeqZUp.Location = New System.Drawing.Point(133, 17)
        btnSaveSeqZUp.Name = "btnSaveSeqZUp"
        btnSaveSeqZUp.Size = New System.Drawing.Size(57, 21)
        btnSaveSeqZUp.TabIndex = 2
        btnSaveSeqZUp.Text = "&Save"
        ToolTip.SetToolTip(btnSaveSeqZUp, "Sets the Sequence Up position to the current Z position")
        '
        'btnMoveCompNetUp
        '
        btnMoveCompNetUp.Location = New System.Drawing.Point(79, 17)
        btnMoveCompNetUp.Name = "btnMoveCompNetUp"
        btnMoveCompNetUp.Size = New System.Drawing.Size(48, 21)
        btnMoveCompNetUp.TabIndex = 0
        btnMoveCompNetUp.Text = "&Move"
        ToolTip.SetToolTip(btnMoveCompNetUp, "Moves to the probe to the Component Up position")
        '
        'txtStoredCompZUp
        '
        txtStoredCompZUp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        txtStoredCompZUp.Location = New System.Drawing.Point(8, 19)
        txtStoredCompZUp.Name = "txtStoredCompZUp"
        txtStoredCompZUp.ReadOnly = True
        txtStoredCompZUp.Size = New System.Drawing.Size(59, 20)
        txtStoredCompZUp.TabIndex = 1
        ToolTip.SetToolTip(txtStoredCompZUp, "Displays the current Up position for the Component from the database")
        '
        'btnSaveCompZUp
        '
        btnSaveCompZUp.Location = New System.Drawing.Point(133, 17)
        btnSaveCompZUp.Name = "btnSaveCompZUp"
        btnSaveCompZUp.Size = New System.Drawing.Size(57, 21)
        btnSaveCompZUp.TabIndex = 2
        btnSaveCompZUp.Text = "S&ave"
        ToolTip.SetToolTip(btnSaveCompZUp, "Sets the Up for the component to the current position")
        '
        'btnCancel
        '
        btnCancel.Enabled = False
        btnCancel.Location = New System.Drawing.Point(110, 226)
        btnCancel.Name = "btnCancel"
        btnCancel.Size = New System.Drawing.Size(59, 21)
        btnCancel.TabIndex = 4
        btnCancel.Text = "C&ancel"
        ToolTip.SetToolTip(btnCancel, "Cancels the Check mode and lifts the probe")
        '
        'cboPinHeight
        '
        cboPinHeight.Location = New System.Drawing.Point(10, 172)
        cboPinHeight.Name = "cboPinHeight"
        cboPinHeight.Size = New System.Drawing.Size(159, 21)
        cboPinHeight.TabIndex = 0
        cboPinHeight.Text = "<Select>"
        ToolTip.SetToolTip(cboPinHeight, "Selects the pin use when setting the down position. Moves the probe tip to the p" & _
        "in")
        '
        'txtStoredPinZDown
        '
        txtStoredPinZDown.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        txtStoredPinZDown.Location = New System.Drawing.Point(8, 19)
        txtStoredPinZDown.Name = "txtStoredPinZDown"
        txtStoredPinZDown.ReadOnly = True
        txtStoredPinZDown.Size = New System.Drawing.Size(59, 20)
        txtStoredPinZDown.TabIndex = 1
        ToolTip.SetToolTip(txtStoredPinZDown, "Displays the current Z Down position for the Pin from the database")
        '
        'btnSavePinZDown
        '
        btnSavePinZDown.Location = New System.Drawing.Point(133, 19)
        btnSavePinZDown.Name = "btnSavePinZDown"
        btnSavePinZDown.Size = New System.Drawing.Size(57, 21)
        btnSavePinZDown.TabIndex = 2
        btnSavePinZDown.Text = "Sa&ve"
        ToolTip.SetToolTip(btnSavePinZDown, "Sets the Down for the pin to the current Z position")
        '
        'btnSaveAllPinZDown
        '
        btnSaveAllPinZDown.Location = New System.Drawing.Point(133, 19)
        btnSaveAllPinZDown.Name = "btnSaveAllPinZDown"
        btnSaveAllPinZDown.Size = New System.Drawing.Size(57, 21)
        btnSaveAllPinZDown.TabIndex = 5
        btnSaveAllPinZDown.Text = "Save"
        ToolTip.SetToolTip(btnSaveAllPinZDown, "Sets the Z Down position for all the pins of the current component/net to the cu" & _
        "rrent Z position")
        '
        'btnPinCheck
        '
        btnPinCheck.Location = New System.Drawing.Point(110, 199)
        btnPinCheck.Name = "btnPinCheck"
        btnPinCheck.Size = New System.Drawing.Size(59, 21)
        btnPinCheck.TabIndex = 3
        btnPinCheck.Text = "&Check"
        ToolTip.SetToolTip(btnPinCheck, resources.GetString("btnPinCheck.ToolTip"))
        '
        'chkLiveCamera
        '
        chkLiveCamera.Location = New System.Drawing.Point(6, 6)
        chkLiveCamera.Name = "chkLiveCamera"
        chkLiveCamera.Size = New System.Drawing.Size(50, 17)
        chkLiveCamera.TabIndex = 13
        chkLiveCamera.Text = "Live"
        ToolTip.SetToolTip(chkLiveCamera, "Check box that controls Live Camera Image")
        '
        'cboAlign
        '
        cboAlign.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cboAlign.Location = New System.Drawing.Point(9, 11)
        cboAlign.Name = "cboAlign"
        cboAlign.Size = New System.Drawing.Size(125, 21)
        cboAlign.TabIndex = 0
        ToolTip.SetToolTip(cboAlign, "Selects Alignment Point 1 or 2")
        '
        'cboRealign
        '
        cboRealign.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cboRealign.Location = New System.Drawing.Point(9, 11)
        cboRealign.Name = "cboRealign"
        cboRealign.Size = New System.Drawing.Size(125, 21)
        cboRealign.TabIndex = 0
        ToolTip.SetToolTip(cboRealign, "Selects Alignment Point 1 or 2")
        '
        'chkYLimit
        '
        chkYLimit.Location = New System.Drawing.Point(72, 32)
        chkYLimit.Name = "chkYLimit"
        chkYLimit.Size = New System.Drawing.Size(57, 22)
        chkYLimit.TabIndex = 3
        chkYLimit.Text = "Y Limit"
        ToolTip.SetToolTip(chkYLimit, "Check box that controls the Y Limit switch")
        '
        'chkXLimit
        '
        chkXLimit.Location = New System.Drawing.Point(72, 16)
        chkXLimit.Name = "chkXLimit"
        chkXLimit.Size = New System.Drawing.Size(58, 16)
        chkXLimit.TabIndex = 1
        chkXLimit.Text = "X Limit"
        ToolTip.SetToolTip(chkXLimit, "Check box that controls the X Limit switch")
        '
        'chkYMotor
        '
        chkYMotor.Location = New System.Drawing.Point(8, 32)
        chkYMotor.Name = "chkYMotor"
        chkYMotor.Size = New System.Drawing.Size(64, 24)
        chkYMotor.TabIndex = 2
        chkYMotor.Text = "Y Motor"
        ToolTip.SetToolTip(chkYMotor, "Check box that controls the Y Motor power")
        '
        'btnHomeCamera
        '
        btnHomeCamera.BackColor = System.Drawing.SystemColors.ControlLightLight
        btnHomeCamera.Image = CType(resources.GetObject("btnHomeCamera.Image"), System.Drawing.Image)
        btnHomeCamera.Location = New System.Drawing.Point(31, 30)
        btnHomeCamera.Name = "btnHomeCamera"
        btnHomeCamera.Size = New System.Drawing.Size(23, 21)
        btnHomeCamera.TabIndex = 4
        btnHomeCamera.Tag = "Home"
        ToolTip.SetToolTip(btnHomeCamera, "Move the camera to the back right corner of the Prober")
        btnHomeCamera.UseVisualStyleBackColor = False
        '
        'btnBackLeftCamera
        '
        btnBackLeftCamera.BackColor = System.Drawing.SystemColors.ControlLightLight
        btnBackLeftCamera.Image = CType(resources.GetObject("btnBackLeftCamera.Image"), System.Drawing.Image)
        btnBackLeftCamera.Location = New System.Drawing.Point(6, 6)
        btnBackLeftCamera.Name = "btnBackLeftCamera"
        btnBackLeftCamera.Size = New System.Drawing.Size(23, 21)
        btnBackLeftCamera.TabIndex = 0
        btnBackLeftCamera.Tag = "Back Left"
        ToolTip.SetToolTip(btnBackLeftCamera, "Move the camera towards the back and left the XY distance")
        btnBackLeftCamera.UseVisualStyleBackColor = False
        '
        'btnForwardCamera
        '
        btnForwardCamera.BackColor = System.Drawing.SystemColors.ControlLightLight
        btnForwardCamera.Image = CType(resources.GetObject("btnForwardCamera.Image"), System.Drawing.Image)
        btnForwardCamera.Location = New System.Drawing.Point(31, 54)
        btnForwardCamera.Name = "btnForwardCamera"
        btnForwardCamera.Size = New System.Drawing.Size(23, 21)
        btnForwardCamera.TabIndex = 7
        btnForwardCamera.Tag = "Forward"
        ToolTip.SetToolTip(btnForwardCamera, "Move the camera towards the front the XY travel distance")
        btnForwardCamera.UseVisualStyleBackColor = False
        '
        'btnForwardLeftCamera
        '
        btnForwardLeftCamera.BackColor = System.Drawing.SystemColors.ControlLightLight
        btnForwardLeftCamera.Image = CType(resources.GetObject("btnForwardLeftCamera.Image"), System.Drawing.Image)
        btnForwardLeftCamera.Location = New System.Drawing.Point(6, 54)
        btnForwardLeftCamera.Name = "btnForwardLeftCamera"
        btnForwardLeftCamera.Size = New System.Drawing.Size(23, 21)
        btnForwardLeftCamera.TabIndex = 6
        btnForwardLeftCamera.Tag = "Forward Left"
        ToolTip.SetToolTip(btnForwardLeftCamera, "Move the camera towards the front and left the XY travel distance")
        btnForwardLeftCamera.UseVisualStyleBackColor = False
        '
        'btnLeftCamera
        '
        btnLeftCamera.BackColor = System.Drawing.SystemColors.ControlLightLight
        btnLeftCamera.Image = CType(resources.GetObject("btnLeftCamera.Image"), System.Drawing.Image)
        btnLeftCamera.Location = New System.Drawing.Point(6, 30)
        btnLeftCamera.Name = "btnLeftCamera"
        btnLeftCamera.Size = New System.Drawing.Size(23, 21)
        btnLeftCamera.TabIndex = 3
        btnLeftCamera.Tag = "Left"
        ToolTip.SetToolTip(btnLeftCamera, "Move the camera towards the left the XY travel distance")
        btnLeftCamera.UseVisualStyleBackColor = False
        '
        'btnBackCamera
        '
        btnBackCamera.BackColor = System.Drawing.SystemColors.ControlLightLight
        btnBackCamera.Image = CType(resources.GetObject("btnBackCamera.Image"), System.Drawing.Image)
        btnBackCamera.Location = New System.Drawing.Point(31, 6)
        btnBackCamera.Name = "btnBackCamera"
        btnBackCamera.Size = New System.Drawing.Size(23, 21)
        btnBackCamera.TabIndex = 1
        btnBackCamera.Tag = "Back"
        ToolTip.SetToolTip(btnBackCamera, "the camera towards the back the XY travel distance")
        btnBackCamera.UseVisualStyleBackColor = False
        '
        'btnForwardRightCamera
        '
        btnForwardRightCamera.BackColor = System.Drawing.SystemColors.ControlLightLight
        btnForwardRightCamera.Image = CType(resources.GetObject("btnForwardRightCamera.Image"), System.Drawing.Image)
        btnForwardRightCamera.Location = New System.Drawing.Point(56, 54)
        btnForwardRightCamera.Name = "btnForwardRightCamera"
        btnForwardRightCamera.Size = New System.Drawing.Size(23, 21)
        btnForwardRightCamera.TabIndex = 8
        btnForwardRightCamera.Tag = "Forward Right"
        ToolTip.SetToolTip(btnForwardRightCamera, "Move the camera towards the front and right the XY travel distance")
        btnForwardRightCamera.UseVisualStyleBackColor = False
        '
        'btnRightCamera
        '
        btnRightCamera.BackColor = System.Drawing.SystemColors.ControlLightLight
        btnRightCamera.Image = CType(resources.GetObject("btnRightCamera.Image"), System.Drawing.Image)
        btnRightCamera.Location = New System.Drawing.Point(56, 30)
        btnRightCamera.Name = "btnRightCamera"
        btnRightCamera.Size = New System.Drawing.Size(23, 21)
        btnRightCamera.TabIndex = 5
        btnRightCamera.Tag = "Right"
        ToolTip.SetToolTip(btnRightCamera, "Move the camera towards the right the XY travel distance")
        btnRightCamera.UseVisualStyleBackColor = False
        '
        'btnBackRightCamera
        '
        btnBackRightCamera.BackColor = System.Drawing.SystemColors.ControlLightLight
        btnBackRightCamera.Image = CType(resources.GetObject("btnBackRightCamera.Image"), System.Drawing.Image)
        btnBackRightCamera.Location = New System.Drawing.Point(56, 6)
        btnBackRightCamera.Name = "btnBackRightCamera"
        btnBackRightCamera.Size = New System.Drawing.Size(23, 21)
        btnBackRightCamera.TabIndex = 2
        btnBackRightCamera.Tag = "Back Right"
        ToolTip.SetToolTip(btnBackRightCamera, "the camera towards the back and right the XY travel distance")
        btnBackRightCamera.UseVisualStyleBackColor = False
        '
        'btnZUpProbe
        '
        btnZUpProbe.BackColor = System.Drawing.SystemColors.ControlLightLight
        btnZUpProbe.Image = CType(resources.GetObject("btnZUpProbe.Image"), System.Drawing.Image)
        btnZUpProbe.Location = New System.Drawing.Point(4, 13)
        btnZUpProbe.Name = "btnZUpProbe"
        btnZUpProbe.Size = New System.Drawing.Size(21, 21)
        btnZUpProbe.TabIndex = 0
        btnZUpProbe.Tag = "Up"
        ToolTip.SetToolTip(btnZUpProbe, "Moves the probe up the Travel distance")
        btnZUpProbe.UseVisualStyleBackColor = False
        '
        'btnZDownProbe
        '
        btnZDownProbe.BackColor = System.Drawing.SystemColors.ControlLightLight
        btnZDownProbe.Image = CType(resources.GetObject("btnZDownProbe.Image"), System.Drawing.Image)
        btnZDownProbe.Location = New System.Drawing.Point(50, 13)
        btnZDownProbe.Name = "btnZDownProbe"
        btnZDownProbe.Size = New System.Drawing.Size(21, 21)
        btnZDownProbe.TabIndex = 2
        btnZDownProbe.Tag = "Down"
        ToolTip.SetToolTip(btnZDownProbe, "Moves the probe down the Travel distance")
        btnZDownProbe.UseVisualStyleBackColor = False
        '
        'txtZPosProber
        '
        txtZPosProber.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        txtZPosProber.Location = New System.Drawing.Point(4, 87)
        txtZPosProber.Name = "txtZPosProber"
        txtZPosProber.ReadOnly = True
        txtZPosProber.Size = New System.Drawing.Size(67, 20)
        txtZPosProber.TabIndex = 6
        ToolTip.SetToolTip(txtZPosProber, "Displays the current Z position.")
        '
        'cboProbeSlot
        '
        cboProbeSlot.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cboProbeSlot.Location = New System.Drawing.Point(4, 13)
        cboProbeSlot.Name = "cboProbeSlot"
        cboProbeSlot.Size = New System.Drawing.Size(67, 21)
        cboProbeSlot.TabIndex = 0
        ToolTip.SetToolTip(cboProbeSlot, "Select the slot from the list of the available slots for the selected Prober")
        '
        'chkZLimit
        '
        chkZLimit.Location = New System.Drawing.Point(8, 40)
        chkZLimit.Name = "chkZLimit"
        chkZLimit.Size = New System.Drawing.Size(72, 24)
        chkZLimit.TabIndex = 1
        chkZLimit.Text = "Z &Limit"
        ToolTip.SetToolTip(chkZLimit, "Check box that controls the Z Limit switch")
        '
        'chkZMotor
        '
        chkZMotor.Location = New System.Drawing.Point(8, 16)
        chkZMotor.Name = "chkZMotor"
        chkZMotor.Size = New System.Drawing.Size(72, 24)
        chkZMotor.TabIndex = 0
        chkZMotor.Text = "&Z Motor"
        ToolTip.SetToolTip(chkZMotor, "Check box that controls the Z Motor power")
        '
        'cboZTravelTeachHeight
        '
        cboZTravelTeachHeight.Location = New System.Drawing.Point(10, 62)
        cboZTravelTeachHeight.Name = "cboZTravelTeachHeight"
        cboZTravelTeachHeight.Size = New System.Drawing.Size(67, 21)
        cboZTravelTeachHeight.TabIndex = 7
        ToolTip.SetToolTip(cboZTravelTeachHeight, "Set the probe up and down travel distance in the Units of Measure set in options." & _
        "")
        '
        'cboZTravelProber
        '
        cboZTravelProber.Location = New System.Drawing.Point(4, 52)
        cboZTravelProber.Name = "cboZTravelProber"
        cboZTravelProber.Size = New System.Drawing.Size(67, 21)
        cboZTravelProber.TabIndex = 8
        ToolTip.SetToolTip(cboZTravelProber, "Select the probe up and down travel distance in the Units of Measure set in opti" & _
        "ons.")
        '
        'btnMovePinDown
        '
        btnMovePinDown.Location = New System.Drawing.Point(79, 19)
        btnMovePinDown.Name = "btnMovePinDown"
        btnMovePinDown.Size = New System.Drawing.Size(48, 21)
        btnMovePinDown.TabIndex = 6
        btnMovePinDown.Text = "&Move"
        ToolTip.SetToolTip(btnMovePinDown, "Moves to the probe to the Pin Down position.")
        '
        'btnMoveSequenceUp
        '
        btnMoveSequenceUp.Location = New System.Drawing.Point(79, 17)
        btnMoveSequenceUp.Name = "btnMoveSequenceUp"
        btnMoveSequenceUp.Size = New System.Drawing.Size(48, 21)
        btnMoveSequenceUp.TabIndex = 3
        btnMoveSequenceUp.Text = "&Move"
        ToolTip.SetToolTip(btnMoveSequenceUp, "Moves to the probe to the current Sequence Up position")
        '
        'btnTeachSetNet
        '
        btnTeachSetNet.Location = New System.Drawing.Point(53, 43)
        btnTeachSetNet.Name = "btnTeachSetNet"
        btnTeachSetNet.Size = New System.Drawing.Size(51, 23)
        btnTeachSetNet.TabIndex = 2
        btnTeachSetNet.Text = "Set Net"
        ToolTip.SetToolTip(btnTeachSetNet, "Set the appropriate Top Pin or Bottom Pin of the Net to the current Teach Pin.")
        btnTeachSetNet.UseVisualStyleBackColor = True
        btnTeachSetNet.Visible = False
        '
        'btnTeachNextComponent
        '
        btnTeachNextComponent.Location = New System.Drawing.Point(156, 152)
        btnTeachNextComponent.Name = "btnTeachNextComponent"
        btnTeachNextComponent.Size = New System.Drawing.Size(60, 25)
        btnTeachNextComponent.TabIndex = 18
        btnTeachNextComponent.Text = "Comp >"
        ToolTip.SetToolTip(btnTeachNextComponent, "Select the next component of the sequence and pin 1.")
        btnTeachNextComponent.UseVisualStyleBackColor = True
        '
        'btnImageDisplay100
        '
        btnImageDisplay100.Location = New System.Drawing.Point(9, 115)
        btnImageDisplay100.Name = "btnImageDisplay100"
        btnImageDisplay100.Size = New System.Drawing.Size(125, 21)
        btnImageDisplay100.TabIndex = 15
        btnImageDisplay100.Text = "Image Display 100%"
        ToolTip.SetToolTip(btnImageDisplay100, "Undocks the prober pane and sets its size so that the camera image is a pixel ma" & _
        "tch to the camera resolution.")
        '
        'btnHeightReset
        '
        btnHeightReset.Location = New System.Drawing.Point(10, 226)
        btnHeightReset.Name = "btnHeightReset"
        btnHeightReset.Size = New System.Drawing.Size(94, 21)
        btnHeightReset.TabIndex = 41
        btnHeightReset.Text = "&Reset"
        ToolTip.SetToolTip(btnHeightReset, "Resets all of the Z coordinates for the sequence to 0")
        '
        'btnMoveSequenceDown
        '
        btnMoveSequenceDown.Location = New System.Drawing.Point(79, 17)
        btnMoveSequenceDown.Name = "btnMoveSequenceDown"
        btnMoveSequenceDown.Size = New System.Drawing.Size(48, 21)
        btnMoveSequenceDown.TabIndex = 3
        btnMoveSequenceDown.Text = "&Move"
        ToolTip.SetToolTip(btnMoveSequenceDown, "Moves to the probe to the current Sequence Down position")
        '
        'txtStoredSeqZDown
        '
        txtStoredSeqZDown.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        txtStoredSeqZDown.Location = New System.Drawing.Point(11, 19)
        txtStoredSeqZDown.Name = "txtStoredSeqZDown"
        txtStoredSeqZDown.ReadOnly = True
        txtStoredSeqZDown.Size = New System.Drawing.Size(59, 20)
        txtStoredSeqZDown.TabIndex = 1
        ToolTip.SetToolTip(txtStoredSeqZDown, "Displays the current Down position for the Sequence")
        '
        'btnSaveSeqZDown
        '
        btnSaveSeqZDown.Location = New System.Drawing.Point(133, 17)
        btnSaveSeqZDown.Name = "btnSaveSeqZDown"
        btnSaveSeqZDown.Size = New System.Drawing.Size(57, 21)
        btnSaveSeqZDown.TabIndex = 2
        btnSaveSeqZDown.Text = "&Save"
        ToolTip.SetToolTip(btnSaveSeqZDown, "Sets the Sequence Down position to the current Z position")
        '
        'txtTravelTeach1
        '
        txtTravelTeach1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        txtTravelTeach1.Location = New System.Drawing.Point(22, 14)
        txtTravelTeach1.Name = "txtTravelTeach1"
        txtTravelTeach1.Size = New System.Drawing.Size(48, 20)
        txtTravelTeach1.TabIndex = 19
        ToolTip.SetToolTip(txtTravelTeach1, "Set the distance the camera will travel in the X (left/right) and Y (back/forwar" & _
        "d) directions. ")
        '
        'rbTravelTeach2
        '
        rbTravelTeach2.AutoSize = True
        rbTravelTeach2.Location = New System.Drawing.Point(4, 38)
        rbTravelTeach2.Name = "rbTravelTeach2"
        rbTravelTeach2.Size = New System.Drawing.Size(14, 13)
        rbTravelTeach2.TabIndex = 21
        ToolTip.SetToolTip(rbTravelTeach2, "Selects the bottom travel distance for the X (left/right) and Y (back/forward) d" & _
        "irections.")
        rbTravelTeach2.UseVisualStyleBackColor = True
        '
        'rbTravelTeach1
        '
        rbTravelTeach1.AutoSize = True
        rbTravelTeach1.Checked = True
        rbTravelTeach1.Location = New System.Drawing.Point(4, 16)
        rbTravelTeach1.Name = "rbTravelTeach1"
        rbTravelTeach1.Size = New System.Drawing.Size(14, 13)
        rbTravelTeach1.TabIndex = 20
        rbTravelTeach1.TabStop = True
        ToolTip.SetToolTip(rbTravelTeach1, "Selects the top travel distance for the X (left/right) and Y (back/forward) dire" & _
        "ctions.")
        rbTravelTeach1.UseVisualStyleBackColor = True
        '
        'btnClearCompUp
        '
        btnClearCompUp.Location = New System.Drawing.Point(10, 199)
        btnClearCompUp.Name = "btnClearCompUp"
        btnClearCompUp.Size = New System.Drawing.Size(96, 21)
        btnClearCompUp.TabIndex = 45
        btnClearCompUp.Text = "C&lear Comp Up"
        ToolTip.SetToolTip(btnClearCompUp, "Clears all the Component Z Up positions of the Sequence.")
        '
        'btnTeachImage100Percent
        '
        btnTeachImage100Percent.Location = New System.Drawing.Point(79, 152)
        btnTeachImage100Percent.Name = "btnTeachImage100Percent"
        btnTeachImage100Percent.Size = New System.Drawing.Size(50, 25)
        btnTeachImage100Percent.TabIndex = 21
        btnTeachImage100Percent.Text = "100%"
        ToolTip.SetToolTip(btnTeachImage100Percent, "Undocks the prober pane and sets its size so that the camera image is a native re" & _
        "solution.")
        '
        'rbTeachHeightRight
        '
        rbTeachHeightRight.Checked = True
        rbTeachHeightRight.Location = New System.Drawing.Point(6, 17)
        rbTeachHeightRight.Name = "rbTeachHeightRight"
        rbTeachHeightRight.Size = New System.Drawing.Size(52, 20)
        rbTeachHeightRight.TabIndex = 1
        rbTeachHeightRight.TabStop = True
        rbTeachHeightRight.Text = "Z1"
        ToolTip.SetToolTip(rbTeachHeightRight, "Selects the Z1 Head for movement")
        '
        'rbTeachHeightLeft
        '
        rbTeachHeightLeft.Location = New System.Drawing.Point(6, 39)
        rbTeachHeightLeft.Name = "rbTeachHeightLeft"
        rbTeachHeightLeft.Size = New System.Drawing.Size(52, 20)
        rbTeachHeightLeft.TabIndex = 0
        rbTeachHeightLeft.Text = "Z2"
        ToolTip.SetToolTip(rbTeachHeightLeft, "Selects the Z2 Head for movement")
        '
        'rbTeachProbeRight
        '
        rbTeachProbeRight.Checked = True
        rbTeachProbeRight.ForeColor = System.Drawing.Color.DeepSkyBlue
        rbTeachProbeRight.Location = New System.Drawing.Point(6, 15)
        rbTeachProbeRight.Name = "rbTeachProbeRight"
        rbTeachProbeRight.Size = New System.Drawing.Size(38, 16)
        rbTeachProbeRight.TabIndex = 1
        rbTeachProbeRight.TabStop = True
        rbTeachProbeRight.Text = "&Z1"
        ToolTip.SetToolTip(rbTeachProbeRight, "Activates Z1 Camera")
        '
        'rbTeachProbeLeft
        '
        rbTeachProbeLeft.ForeColor = System.Drawing.Color.Orange
        rbTeachProbeLeft.Location = New System.Drawing.Point(6, 33)
        rbTeachProbeLeft.Name = "rbTeachProbeLeft"
        rbTeachProbeLeft.Size = New System.Drawing.Size(38, 16)
        rbTeachProbeLeft.TabIndex = 0
        rbTeachProbeLeft.Text = "&Z2"
        ToolTip.SetToolTip(rbTeachProbeLeft, "Activates Z2 Camera")
        '
        'cboCommonPin2
        '
        cboCommonPin2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cboCommonPin2.FormattingEnabled = True
        cboCommonPin2.Items.AddRange(New Object() {"0", "1", "2", "3", "4"})
        cboCommonPin2.Location = New System.Drawing.Point(148, 133)
        cboCommonPin2.Name = "cboCommonPin2"
        cboCommonPin2.Size = New System.Drawing.Size(44, 21)
        cboCommonPin2.TabIndex = 21
        ToolTip.SetToolTip(cboCommonPin2, "Activates a Prober Common banana jack")
        '
        'cboCommonPin1
        '
        cboCommonPin1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cboCommonPin1.FormattingEnabled = True
        cboCommonPin1.Items.AddRange(New Object() {"0", "1", "2", "3", "4"})
        cboCommonPin1.Location = New System.Drawing.Point(85, 133)
        cboCommonPin1.Name = "cboCommonPin1"
        cboCommonPin1.Size = New System.Drawing.Size(45, 21)
        cboCommonPin1.TabIndex = 20
        ToolTip.SetToolTip(cboCommonPin1, "Activates a Prober Common banana jack")
        '
        'rbCameraProbeRight
        '
        rbCameraProbeRight.Checked = True
        rbCameraProbeRight.Location = New System.Drawing.Point(6, 15)
        rbCameraProbeRight.Name = "rbCameraProbeRight"
        rbCameraProbeRight.Size = New System.Drawing.Size(63, 16)
        rbCameraProbeRight.TabIndex = 1
        rbCameraProbeRight.TabStop = True
        rbCameraProbeRight.Text = "Z1"
        ToolTip.SetToolTip(rbCameraProbeRight, "Selects the Z1 Head for movement")
        '
        'rbCameraProbeLeft
        '
        rbCameraProbeLeft.Location = New System.Drawing.Point(6, 34)
        rbCameraProbeLeft.Name = "rbCameraProbeLeft"
        rbCameraProbeLeft.Size = New System.Drawing.Size(65, 16)
        rbCameraProbeLeft.TabIndex = 0
        rbCameraProbeLeft.Text = "Z2"
        ToolTip.SetToolTip(rbCameraProbeLeft, "Selects the Z2 Head for movement")
        '
        'rbProbeProbeRight
        '
        rbProbeProbeRight.Checked = True
        rbProbeProbeRight.Location = New System.Drawing.Point(8, 21)
        rbProbeProbeRight.Name = "rbProbeProbeRight"
        rbProbeProbeRight.Size = New System.Drawing.Size(69, 16)
        rbProbeProbeRight.TabIndex = 1
        rbProbeProbeRight.TabStop = True
        rbProbeProbeRight.Text = "Z1"
        ToolTip.SetToolTip(rbProbeProbeRight, "Selects the Z1 Head for movement")
        '
        'rbProbeProbeLeft
        '
        rbProbeProbeLeft.Location = New System.Drawing.Point(8, 43)
        rbProbeProbeLeft.Name = "rbProbeProbeLeft"
        rbProbeProbeLeft.Size = New System.Drawing.Size(69, 16)
        rbProbeProbeLeft.TabIndex = 0
        rbProbeProbeLeft.Text = "Z2"
        ToolTip.SetToolTip(rbProbeProbeLeft, "Selects the Z2 Head for movement")
        '
        'rbTeachCommon
        '
        rbTeachCommon.AutoSize = True
        rbTeachCommon.Location = New System.Drawing.Point(6, 31)
        rbTeachCommon.Name = "rbTeachCommon"
        rbTeachCommon.Size = New System.Drawing.Size(66, 17)
        rbTeachCommon.TabIndex = 1
        rbTeachCommon.TabStop = True
        rbTeachCommon.Text = "&Common"
        ToolTip.SetToolTip(rbTeachCommon, "Connects Tracker common to the selected probe")
        rbTeachCommon.UseVisualStyleBackColor = True
        '
        'rbTeachSignal
        '
        rbTeachSignal.AutoSize = True
        rbTeachSignal.Location = New System.Drawing.Point(6, 12)
        rbTeachSignal.Name = "rbTeachSignal"
        rbTeachSignal.Size = New System.Drawing.Size(54, 17)
        rbTeachSignal.TabIndex = 0
        rbTeachSignal.TabStop = True
        rbTeachSignal.Text = "Si&gnal"
        ToolTip.SetToolTip(rbTeachSignal, "Connects Tracker signal to the selected probe")
        rbTeachSignal.UseVisualStyleBackColor = True
        '
        'rbTeachHeightBoth
        '
        rbTeachHeightBoth.Location = New System.Drawing.Point(6, 60)
        rbTeachHeightBoth.Name = "rbTeachHeightBoth"
        rbTeachHeightBoth.Size = New System.Drawing.Size(52, 22)
        rbTeachHeightBoth.TabIndex = 0
        rbTeachHeightBoth.Text = "&Both"
        ToolTip.SetToolTip(rbTeachHeightBoth, "Selects both Z1 and Z2 heads for movement")
        '
        'txtZ2Pos
        '
        txtZ2Pos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        txtZ2Pos.Location = New System.Drawing.Point(7, 127)
        txtZ2Pos.Name = "txtZ2Pos"
        txtZ2Pos.ReadOnly = True
        txtZ2Pos.Size = New System.Drawing.Size(67, 20)
        txtZ2Pos.TabIndex = 8
        ToolTip.SetToolTip(txtZ2Pos, "Displays the current Z position")
        '
        'btnAutoAlignCopyInfo
        '
        btnAutoAlignCopyInfo.Location = New System.Drawing.Point(9, 85)
        btnAutoAlignCopyInfo.Name = "btnAutoAlignCopyInfo"
        btnAutoAlignCopyInfo.Size = New System.Drawing.Size(125, 21)
        btnAutoAlignCopyInfo.TabIndex = 14
        btnAutoAlignCopyInfo.Text = "Copy Auto Align Info"
        ToolTip.SetToolTip(btnAutoAlignCopyInfo, "Copies the Auto Align Info to the clipboard for sending to Dorrovel tech Support.")
        '
        'btnCameraImage100Percent
        '
        btnCameraImage100Percent.Location = New System.Drawing.Point(151, 82)
        btnCameraImage100Percent.Name = "btnCameraImage100Percent"
        btnCameraImage100Percent.Size = New System.Drawing.Size(57, 21)
        btnCameraImage100Percent.TabIndex = 22
        btnCameraImage100Percent.Text = "100%"
        ToolTip.SetToolTip(btnCameraImage100Percent, "Undocks the prober pane and sets its size so that the camera image is a native re" & _
        "solution.")
        '
        'btnTeach0SetNetPin
        '
        btnTeach0SetNetPin.Location = New System.Drawing.Point(110, 43)
        btnTeach0SetNetPin.Name = "btnTeach0SetNetPin"
        btnTeach0SetNetPin.Size = New System.Drawing.Size(20, 23)
        btnTeach0SetNetPin.TabIndex = 3
        btnTeach0SetNetPin.Text = "0"
        ToolTip.SetToolTip(btnTeach0SetNetPin, "Set the appropriate Top Pin or Bottom Pin of the Net to 0. Causing the pin to not" & _
        " be scanned.")
        btnTeach0SetNetPin.UseVisualStyleBackColor = True
        '
        'chkTeachPinIncrement
        '
        chkTeachPinIncrement.AutoSize = True
        chkTeachPinIncrement.Location = New System.Drawing.Point(7, 73)
        chkTeachPinIncrement.Name = "chkTeachPinIncrement"
        chkTeachPinIncrement.Size = New System.Drawing.Size(73, 17)
        chkTeachPinIncrement.TabIndex = 4
        chkTeachPinIncrement.Text = "Increment"
        ToolTip.SetToolTip(chkTeachPinIncrement, "Increment the Pin Number when Save is clicked.")
        chkTeachPinIncrement.UseVisualStyleBackColor = True
        '
        'lstAutoAlign
        '
        lstAutoAlign.FormattingEnabled = True
        lstAutoAlign.Location = New System.Drawing.Point(9, 49)
        lstAutoAlign.Name = "lstAutoAlign"
        lstAutoAlign.Size = New System.Drawing.Size(124, 30)
        lstAutoAlign.TabIndex = 13
        ToolTip.SetToolTip(lstAutoAlign, "Shows the auto Align steps for debug purposes.")
        '
        'chkZ1Signal
        '
        chkZ1Signal.AutoSize = True
        chkZ1Signal.Location = New System.Drawing.Point(7, 65)
        chkZ1Signal.Name = "chkZ1Signal"
        chkZ1Signal.Size = New System.Drawing.Size(71, 17)
        chkZ1Signal.TabIndex = 51
        chkZ1Signal.Text = "Z1 Signal"
        ToolTip.SetToolTip(chkZ1Signal, "Checked connects the Tracker signal to the Z1 probe. Unchecked connects the Trac" & _
        "ker signal to the Z2 probe.")
        chkZ1Signal.UseVisualStyleBackColor = True
        '
        'chkChannelA
        '
        chkChannelA.AutoSize = True
        chkChannelA.Location = New System.Drawing.Point(84, 65)
        chkChannelA.Name = "chkChannelA"
        chkChannelA.Size = New System.Drawing.Size(75, 17)
        chkChannelA.TabIndex = 51
        chkChannelA.Text = "Channel A"
        ToolTip.SetToolTip(chkChannelA, "Checked connects the Tracker Channel A signal to the probe with the Tracker signa" & _
        "l connected. Unchecked connects the Tracker Channel B signal to the probe with t" & _
        "he Tracker signal connected.")
        chkChannelA.UseVisualStyleBackColor = True
        '
        'chkInternalTracker
        '
        chkInternalTracker.AutoSize = True
        chkInternalTracker.Location = New System.Drawing.Point(165, 65)
        chkInternalTracker.Name = "chkInternalTracker"
        chkInternalTracker.Size = New System.Drawing.Size(101, 17)
        chkInternalTracker.TabIndex = 51
        chkInternalTracker.Text = "Internal Tracker"
        ToolTip.SetToolTip(chkInternalTracker, "Checked connects the Internal (Access Tracker) to the probe probes. Unchecked con" & _
        "nects the external Tracker connections to the Prober probes.")
        chkInternalTracker.UseVisualStyleBackColor = True
        '
        'chkProbe5VDrive4
        '
        chkProbe5VDrive4.AutoSize = True
        chkProbe5VDrive4.Location = New System.Drawing.Point(187, 42)
        chkProbe5VDrive4.Name = "chkProbe5VDrive4"
        chkProbe5VDrive4.Size = New System.Drawing.Size(48, 17)
        chkProbe5VDrive4.TabIndex = 50
        chkProbe5VDrive4.Text = "5V 4"
        ToolTip.SetToolTip(chkProbe5VDrive4, "Activates 5V Drive 4 signal for the selected Probe")
        chkProbe5VDrive4.UseVisualStyleBackColor = True
        '
        'chkProbe5VDrive3
        '
        chkProbe5VDrive3.AutoSize = True
        chkProbe5VDrive3.Location = New System.Drawing.Point(127, 42)
        chkProbe5VDrive3.Name = "chkProbe5VDrive3"
        chkProbe5VDrive3.Size = New System.Drawing.Size(48, 17)
        chkProbe5VDrive3.TabIndex = 49
        chkProbe5VDrive3.Text = "5V 3"
        ToolTip.SetToolTip(chkProbe5VDrive3, "Activates 5V Drive 3 signal for the selected Probe")
        chkProbe5VDrive3.UseVisualStyleBackColor = True
        '
        'chkProbe5VDrive2
        '
        chkProbe5VDrive2.AutoSize = True
        chkProbe5VDrive2.Location = New System.Drawing.Point(67, 42)
        chkProbe5VDrive2.Name = "chkProbe5VDrive2"
        chkProbe5VDrive2.Size = New System.Drawing.Size(48, 17)
        chkProbe5VDrive2.TabIndex = 48
        chkProbe5VDrive2.Text = "5V 2"
        ToolTip.SetToolTip(chkProbe5VDrive2, "Activates 5V Drive 2 signal for the selected Probe")
        chkProbe5VDrive2.UseVisualStyleBackColor = True
        '
        'chkProbe5VDrive1
        '
        chkProbe5VDrive1.AutoSize = True
        chkProbe5VDrive1.Location = New System.Drawing.Point(7, 42)
        chkProbe5VDrive1.Name = "chkProbe5VDrive1"
        chkProbe5VDrive1.Size = New System.Drawing.Size(48, 17)
        chkProbe5VDrive1.TabIndex = 47
        chkProbe5VDrive1.Text = "5V 1"
        ToolTip.SetToolTip(chkProbe5VDrive1, "Activates 5V Drive 1 signal for the selected Probe")
        chkProbe5VDrive1.UseVisualStyleBackColor = True
        '
        'chkProbe24VDrive3
        '
        chkProbe24VDrive3.AutoSize = True
        chkProbe24VDrive3.Location = New System.Drawing.Point(127, 19)
        chkProbe24VDrive3.Name = "chkProbe24VDrive3"
        chkProbe24VDrive3.Size = New System.Drawing.Size(54, 17)
        chkProbe24VDrive3.TabIndex = 46
        chkProbe24VDrive3.Text = "24V 3"
        ToolTip.SetToolTip(chkProbe24VDrive3, "Activates 24V Drive 3 signal for the selected Probe")
        chkProbe24VDrive3.UseVisualStyleBackColor = True
        '
        'chkProbe24VDrive2
        '
        chkProbe24VDrive2.AutoSize = True
        chkProbe24VDrive2.Location = New System.Drawing.Point(67, 19)
        chkProbe24VDrive2.Name = "chkProbe24VDrive2"
        chkProbe24VDrive2.Size = New System.Drawing.Size(54, 17)
        chkProbe24VDrive2.TabIndex = 45
        chkProbe24VDrive2.Text = "24V 2"
        ToolTip.SetToolTip(chkProbe24VDrive2, "Activates 24V Drive 2 signal for the selected Probe")
        chkProbe24VDrive2.UseVisualStyleBackColor = True
        '
        'chkProbe24VDrive1
        '
        chkProbe24VDrive1.AutoSize = True
        chkProbe24VDrive1.Location = New System.Drawing.Point(7, 19)
        chkProbe24VDrive1.Name = "chkProbe24VDrive1"
        chkProbe24VDrive1.Size = New System.Drawing.Size(54, 17)
        chkProbe24VDrive1.TabIndex = 44
        chkProbe24VDrive1.Text = "24V 1"
        ToolTip.SetToolTip(chkProbe24VDrive1, "Activates 24V Drive 1 signal for the selected Probe")
        chkProbe24VDrive1.UseVisualStyleBackColor = True
        '
        'chkProbeAir
        '
        chkProbeAir.AutoSize = True
        chkProbeAir.Location = New System.Drawing.Point(187, 19)
        chkProbeAir.Name = "chkProbeAir"
        chkProbeAir.Size = New System.Drawing.Size(54, 17)
        chkProbeAir.TabIndex = 43
        chkProbeAir.Text = "24V 4"
        ToolTip.SetToolTip(chkProbeAir, "Activates 24V Drive 4 signal for the selected Probe")
        chkProbeAir.UseVisualStyleBackColor = True
        chkProbeAir.Visible = False
        '
        'chkSameZ
        '
        chkSameZ.AutoSize = True
        chkSameZ.Location = New System.Drawing.Point(79, 213)
        chkSameZ.Name = "chkSameZ"
        chkSameZ.Size = New System.Drawing.Size(63, 17)
        chkSameZ.TabIndex = 23
        chkSameZ.Text = "Same Z"
        ToolTip.SetToolTip(chkSameZ, "Do not set Z1 when clicking Comp/Net> if checked.")
        chkSameZ.UseVisualStyleBackColor = True
        chkSameZ.Visible = False
        '
        'btnDFKProperties
        '
        btnDFKProperties.Location = New System.Drawing.Point(138, 58)
        btnDFKProperties.Name = "btnDFKProperties"
        btnDFKProperties.Size = New System.Drawing.Size(72, 20)
        btnDFKProperties.TabIndex = 24
        btnDFKProperties.Text = "Properties"
        ToolTip.SetToolTip(btnDFKProperties, "Allows setting of the DFK Camera properties for the selected camera.")
        btnDFKProperties.UseVisualStyleBackColor = True
        '
        'btnDFKSettings
        '
        btnDFKSettings.Location = New System.Drawing.Point(138, 82)
        btnDFKSettings.Name = "btnDFKSettings"
        btnDFKSettings.Size = New System.Drawing.Size(72, 20)
        btnDFKSettings.TabIndex = 23
        btnDFKSettings.Text = "Settings"
        ToolTip.SetToolTip(btnDFKSettings, "Allows setting of the DFK Camera settings for the selected camera.")
        btnDFKSettings.UseVisualStyleBackColor = True
        '
        'btnCameraLoad
        '
        btnCameraLoad.Location = New System.Drawing.Point(138, 6)
        btnCameraLoad.Name = "btnCameraLoad"
        btnCameraLoad.Size = New System.Drawing.Size(72, 20)
        btnCameraLoad.TabIndex = 28
        btnCameraLoad.Text = "Load"
        ToolTip.SetToolTip(btnCameraLoad, "Loads the settings of the selected camera")
        btnCameraLoad.UseVisualStyleBackColor = True
        '
        'btnCameraSave
        '
        btnCameraSave.Location = New System.Drawing.Point(138, 32)
        btnCameraSave.Name = "btnCameraSave"
        btnCameraSave.Size = New System.Drawing.Size(72, 20)
        btnCameraSave.TabIndex = 29
        btnCameraSave.Text = "Save"
        ToolTip.SetToolTip(btnCameraSave, "Saves the settings of the selected camera")
        btnCameraSave.UseVisualStyleBackColor = True
        '
        'btnCameraAutoFocus
        '
        btnCameraAutoFocus.Location = New System.Drawing.Point(79, 36)
        btnCameraAutoFocus.Name = "btnCameraAutoFocus"
        btnCameraAutoFocus.Size = New System.Drawing.Size(42, 20)
        btnCameraAutoFocus.TabIndex = 25
        btnCameraAutoFocus.Text = "Auto"
    End Sub

End Class
