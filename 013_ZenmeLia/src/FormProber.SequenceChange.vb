Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.ControlChars
Imports System.ComponentModel
Imports DevExpress.XtraReports.UI
Imports System.Drawing.Drawing2D
Imports DevExpress.XtraRichEdit.API.Native
Imports DevExpress.RichEdit.Export
Imports System.Drawing.Printing
Imports System.Runtime.Remoting
Imports DevExpress.XtraReports.Parameters
Imports ZenmeLia.XtraReportPadView
Imports System.Drawing

Partial Public Class FormProber
    Inherits System.Windows.Forms.Form

#Region "Variables"

    'Global Event

#End Region

#Region "Form Events"

    ''' <summary>
    ''' Runs on a board sequence change: it clears alignment, loads limits and the slot, picks the
    ''' starting tab, loads stored alignments, sets the net buttons and, on a DH2 prober, opens
    ''' instrument connections from the sequence row's flags.
    ''' </summary>
    Public Sub HandleSequenceChange()
        Try
            Dim sldrRow As DataRow = Nothing

            ' Cleared first so that values from the previous sequence are gone before any of the
            ' new limits, offsets or alignments are read.
            ClearAlignment()

            ' A live prober supplies all ten limits; without one, six of them come from the
            ' options array.
            If g_Prober IsNot Nothing Then

                cXOffsetMin = g_Prober.GetXOffsetMinimum
                cXOffsetMax = g_Prober.GetXOffsetMaximum
                cYOffsetMin = g_Prober.GetYOffsetMinimum
                cYOffsetMax = g_Prober.GetYOffsetMaximum
                cXOffsetMin2 = g_Prober.GetXOffset2Minimum
                cXOffsetMax2 = g_Prober.GetXOffset2Maximum
                cYOffsetMin2 = g_Prober.GetYOffset2Minimum
                cYOffsetMax2 = g_Prober.GetYOffset2Maximum
                cZOffsetMin = g_Prober.GetZOffsetMinimum
                cZOffsetMax = g_Prober.GetZOffsetMaximum

            Else
                ' The options array holds the limits in the order X min, X max, Y min, Y max, Z
                ' min, Z max at indices 0 to 5.
                cXOffsetMin = ConvertToDouble(g_OptProber(0))
                cXOffsetMax = ConvertToDouble(g_OptProber(1))
                cYOffsetMin = ConvertToDouble(g_OptProber(2))
                cYOffsetMax = ConvertToDouble(g_OptProber(3))
                cZOffsetMin = ConvertToDouble(g_OptProber(4))
                cZOffsetMax = ConvertToDouble(g_OptProber(5))
            End If

            ' With no sequence or no id there is no row, so the slot falls back to "Middle" on a
            ' two-pin prober or "None" otherwise, and the offset is read for that slot name with
            ' 0.
            If g_Sequence Is Nothing OrElse g_Sequence.GetId Is Nothing Then

                If IsTwoPin() Then
                    cboSlot.Text = "Middle"
                Else
                    cboSlot.Text = "None"
                End If
                sldrRow = Nothing
                GetRegOffsetForOffsetTab(cboSlot.Text, 0)
            Else
                ' A found row sets both the teach and acquire slot combos from its Slot column,
                ' and the registration offset then comes from the sequence rather than from the
                ' slot name.
                g_Sequence.GetCurrentDataRow(sldrRow)

                If sldrRow IsNot Nothing Then
                    cboSlot.Text = ConvertToString(sldrRow.Item("Slot"))
                    cboAcquireSlot.Text = ConvertToString(sldrRow.Item("Slot"))
                    GetRegOffsetForSequence(True)
                Else
                    cboSlot.Text = "None"
                    GetRegOffsetForOffsetTab(cboSlot.Text, 0)
                End If
            End If


            ' Runs after the slot and offset are set, so the camera focus follows the new
            ' sequence.
            UpdateCameraFocus()

            ' An existing offset sends the user to the Alignment tab; otherwise the Offset tab
            ' opens so an offset can be taught first.
            If HaveOffset() Then
                TabControl.SelectedIndex = Tabs.Alignment
            Else
                TabControl.SelectedIndex = Tabs.Offset
            End If

            m_bBoardPrompt = True

            ' The row is fetched again whenever g_Sequence exists, so the alignment block below
            ' depends only on this second lookup.
            If g_Sequence IsNot Nothing Then
                g_Sequence.GetCurrentDataRow(sldrRow)
            End If

            'init alignment info
            If sldrRow IsNot Nothing Then
                Dim bIsTopSideSel As Boolean
                ' Any Side value other than "Top", empty included, loads the bottom-side
                ' alignments.
                If ConvertToString(sldrRow.Item("Side")) = "Top" Then
                    bIsTopSideSel = True
                Else
                    bIsTopSideSel = False
                End If

                'alignment - sequence x-y
                g_Dorrovel.GetSequenceAlignments(bIsTopSideSel, False, 1, m_AlignStoredXY.Align1X, _
                                 m_AlignStoredXY.Align1Y, m_AlignStoredXY.Align1Img, _
                                 m_AlignStoredXY.Align1ROIX, m_AlignStoredXY.Align1ROIY, _
                                 m_AlignStoredXY.Align1Score, m_AlignStoredXY.Align1MinimumContrast, m_AlignStoredXY.Align1SubPixel, False)
                ' The four calls differ only in the Z flag (False for XY, True for Z) and the
                ' point number 1 or 2, and each fills the matching fields of its structure: image,
                ' ROI, score, minimum contrast and sub-pixel setting.
                g_Dorrovel.GetSequenceAlignments(bIsTopSideSel, False, 2, m_AlignStoredXY.Align2X, _
                                 m_AlignStoredXY.Align2Y, m_AlignStoredXY.Align2Img, _
                                 m_AlignStoredXY.Align2ROIX, m_AlignStoredXY.Align2ROIY, _
                                 m_AlignStoredXY.Align2Score, m_AlignStoredXY.Align2MinimumContrast, m_AlignStoredXY.Align2SubPixel, False)

                'alignment - sequence z
                g_Dorrovel.GetSequenceAlignments(bIsTopSideSel, True, 1, m_AlignStoredZ.Align1X, _
                                 m_AlignStoredZ.Align1Y, m_AlignStoredZ.Align1Img, _
                                 m_AlignStoredZ.Align1ROIX, m_AlignStoredZ.Align1ROIY, _
                                 m_AlignStoredZ.Align1Score, m_AlignStoredZ.Align1MinimumContrast, m_AlignStoredZ.Align1SubPixel, False)

                g_Dorrovel.GetSequenceAlignments(bIsTopSideSel, True, 2, m_AlignStoredZ.Align2X, _
                                 m_AlignStoredZ.Align2Y, m_AlignStoredZ.Align2Img, _
                                 m_AlignStoredZ.Align2ROIX, m_AlignStoredZ.Align2ROIY, _
                                 m_AlignStoredZ.Align2Score, m_AlignStoredZ.Align2MinimumContrast, m_AlignStoredZ.Align2SubPixel, False)

                ' A "Components" sequence hides both net-setting buttons and every other type
                ' shows them; InitTeachTab applies the same rule.
                If ConvertToString(sldrRow.Item("Type")) = "Components" Then
                    btnTeachSetNet.Visible = False
                    btnTeach0SetNetPin.Visible = False
                Else
                    btnTeachSetNet.Visible = True
                    btnTeach0SetNetPin.Visible = True
                End If


                ' Connections are set only when a prober exists and it is a DH2; otherwise no
                ' connection call is made.
                If g_Prober IsNot Nothing AndAlso IsDH2() Then
                    'the prober is a dh2, start connection
                    Dim bOSC As Boolean = False
                    Dim bDMM As Boolean = False
                    Dim bTracker As Boolean = False

                    ' The tracker flag takes precedence: when it is set, the external slots are
                    ' not looked at and the OSC and DMM flags stay False.
                    If ConvertToBoolean(sldrRow.Item("EnableTracker")) Then
                        bTracker = True
                        bOSC = False
                        bDMM = False
                    ElseIf g_External IsNot Nothing Then
                        ' Slots 1 to 4 are checked in order and each enabled slot overwrites both
                        ' flags, so the last enabled slot decides them; for example slot 1 as
                        ' "OSC" and slot 3 as "DMM" end with bOSC False and bDMM True. With no
                        ' g_External both stay False.
                        If ConvertToBoolean(sldrRow.Item("EnableExternal1")) Then
                            If g_External.GetConnectionType(1) = "OSC" Then
                                bOSC = True
                            Else
                                bOSC = False
                            End If
                            If g_External.GetConnectionType(1) = "DMM" Then
                                bDMM = True
                            Else
                                bDMM = False
                            End If
                        End If

                        If ConvertToBoolean(sldrRow.Item("EnableExternal2")) Then
                            If g_External.GetConnectionType(2) = "OSC" Then
                                bOSC = True
                            Else
                                bOSC = False
                            End If
                            If g_External.GetConnectionType(2) = "DMM" Then
                                bDMM = True
                            Else
                                bDMM = False
                            End If
                        End If

                        If ConvertToBoolean(sldrRow.Item("EnableExternal3")) Then
                            If g_External.GetConnectionType(3) = "OSC" Then
                                bOSC = True
                            Else
                                bOSC = False
                            End If
                            If g_External.GetConnectionType(3) = "DMM" Then
                                bDMM = True
                            Else
                                bDMM = False
                            End If
                        End If

                        If ConvertToBoolean(sldrRow.Item("EnableExternal4")) Then
                            If g_External.GetConnectionType(4) = "OSC" Then
                                bOSC = True
                            Else
                                bOSC = False
                            End If
                            If g_External.GetConnectionType(4) = "DMM" Then
                                bDMM = True
                            Else
                                bDMM = False
                            End If
                        End If

                    End If


                    ' A failing result is only shown as a critical message; the method carries on
                    ' and nothing is retried.
                    Dim ecliRet As TaltaRio.Prober.ProberError = g_Prober.TrackerConnection(bTracker, True, True, False, False, bDMM, bOSC, False, False)
                    If ecliRet <> TaltaRio.Prober.ProberError.ProberNoError Then
                        DisplayMessage(g_Prober.ErrorMessage(ecliRet), MsgBoxStyle.Critical, "Set Connections", True)
                    End If

                End If

            End If

            sldrRow = Nothing
        Catch ex As Exception
            ' Any exception stops the remaining steps, so later fields, such as the Z alignments
            ' or the board prompt flag, can be left from the previous sequence.
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the teach pin and group combos and refills them only when the teach tab is enabled;
    ''' both set buttons are left disabled by this method.
    ''' </summary>
    Private Sub SetTeachPins()
        Try
            cboPin.Items.Clear()
            cboPin.Text = "<Select>"
            ' Forces a repaint so "<Select>" shows at once, before the possibly slower pin load.
            cboPin.Update()
            cboGroup.Items.Clear()
            cboGroup.Text = Nothing

            ' With the tab disabled the combos stay empty and no database query runs.
            If tabTeach.Enabled = True Then
                LoadPinsGroupSize()
            End If

            btnSetPin.Enabled = False
            btnSetGroup.Enabled = False
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Prepares the teach tab for the current sequence row: clears and reloads pins, sets the net
    ''' buttons and next-item caption, and chooses the probe side, which may move the machine.
    ''' </summary>
    Private Sub InitTeachTab()
        Dim drComponent As DataRow = Nothing

        Try
            g_Dorrovel.SetStatusMessage("Init Teach Tab...", False)
            SetTeachPins()

            If g_Sequence IsNot Nothing Then
                g_Sequence.GetCurrentDataRow(drComponent)
            Else
                drComponent = Nothing
            End If

            ' Without a current sequence row nothing past the pin reset is done.
            If drComponent Is Nothing Then
                Exit Sub
            End If

            If ConvertToString(drComponent.Item("Type")) = "Components" Then
                btnTeachSetNet.Visible = False
                btnTeach0SetNetPin.Visible = False
                ' The caption tells the user whether the next-item button steps through components
                ' or nets.
                btnTeachNextComponent.Text = "Comp >"
            Else
                btnTeachSetNet.Visible = True
                btnTeach0SetNetPin.Visible = True
                btnTeachNextComponent.Text = "Net >"
            End If

            ' Stepping is blocked on the last component so the button can't move past the end.
            If g_Dorrovel.IsLastComponent() Then
                btnTeachNextComponent.Enabled = False
            Else
                btnTeachNextComponent.Enabled = True
            End If

            ' On a two-head prober the XY scan is homed before any probe side is chosen.
            If IsTwoHeadProber() Then
                DoScanXYHome()

                ' Because the left block below runs afterwards, when both sides are enabled the
                ' left radio ends up checked.
                If Not CBool(g_OptHardware(Options.Right)) Then 'right side is disabled.
                    rbTeachProbeRight.Enabled = False
                    rbTeachProbeLeft.Checked = True
                Else 'if the right side is enabled.
                    rbTeachProbeRight.Enabled = True
                    rbTeachProbeRight.Checked = True

                    If Not CBool(g_OptHardware(Options.Left)) AndAlso IsDH2() Then 'if right is enabled and left is disabled.
                        'the x move is a longer distance than the z move when going from the left to the right and vertical wand, 
                        'do the x move first. also don't prompt user to put the board on the optional spindle.
                        ChangeProbeRight(Tabs.Teach, True, False)
                    End If
                End If

                ' A disabled left side forces the right radio on, whichever side the block above
                ' chose.
                If Not CBool(g_OptHardware(Options.Left)) Then 'left is disabled.
                    rbTeachProbeLeft.Enabled = False
                    rbTeachProbeRight.Checked = True

                Else 'if the left is enabled
                    rbTeachProbeLeft.Enabled = True
                    rbTeachProbeLeft.Checked = True

                    If IsDH2() Then 'in a DH2 we reduce movements with the high z and the carriage isn't moved on the optional axis.
                        'the machine goes to the left probe that the radio shows.
                        ChangeProbeLeft(Tabs.Teach, True, False)
                    End If

                End If

            Else
                ' A single-head two-pin prober enables both sides and starts on the right; every
                ' single-head prober then changes to the right probe.
                If IsTwoPin() Then
                    rbTeachProbeLeft.Enabled = True
                    rbTeachProbeRight.Enabled = True
                    rbTeachProbeRight.Checked = True
                End If
                ChangeProbeRight(Tabs.Teach, True, False)
            End If

            drComponent = Nothing
        Catch ex As Exception
            DisplayException(ex)
        End Try

        g_Dorrovel.SetStatusMessage("", False)
    End Sub

    ''' <summary>
    ''' Fills the pin combo with "PinNumber [Name]" entries for the current component, then derives
    ''' a default group size from the package type and the pin count.
    ''' </summary>
    Public Sub LoadPinsGroupSize()

        Dim i As Integer
        Dim k As Integer
        Dim iGroupSize As Integer = 0
        Dim drPart As DataRow = Nothing

        Try

            cboPin.Items.Clear()
            cboPin.Text = "<Select>"

            ' Every early exit leaves the pin combo cleared and showing "<Select>", and the group
            ' combo untouched.
            If g_Component Is Nothing Then
                Exit Sub
            End If

            If g_Pin Is Nothing Then
                Exit Sub
            End If

            ' An id of "0" is treated the same as no component.
            If g_Component.GetId Is Nothing = True Or g_Component.GetId = "0" Then
                Exit Sub
            End If

            g_Component.GetCurrentDataRow(drPart)

            If drPart Is Nothing Then
                Exit Sub
            End If

            lblTeachCompNet.Text = drPart.Item("Name").ToString

            ' The pin count comes from the part's NumberOfPins column, not from the number of rows
            ' the query returns, so the two can differ.
            k = ConvertToInteger(drPart.Item("NumberOfPins"))

            Dim lCompNetId As Long
            ' A non-numeric id exits here, so only a parsed Long is put into the query text.
            If Not Long.TryParse(g_Component.GetId, lCompNetId) Then
                Exit Sub
            End If

            ' Pins are listed in PinNumber order; a row with number 3 and name VCC is shown as "3
            ' [VCC]".
            Dim sStmt As String = "SELECT Pins.Name, Pins.PinNumber FROM Pins, Components WHERE Pins.CompNetId = Components.CompNetId AND Components.CompNetId = " & lCompNetId & " ORDER BY Pins.PinNumber"
            Dim table As New DataTable

            'get information for particular component
            g_Pin.ExecuteQuery(sStmt, table)

            If table Is Nothing Then
                DisplayMessage("No pins were found.", MsgBoxStyle.Information, "Realign Save", False)
                Exit Sub
            End If

            For Each drRow As DataRow In table.Rows

                cboPin.Items.Add(ConvertToString(drRow.Item("PinNumber")) & " [" & ConvertToString(drRow.Item("Name")) & "]")

            Next

            ' The table is needed only to fill the combo, so it is released once the items are
            ' added.
            table.Clear()
            table.Dispose()

            ' For 16 pins, BOTH, DIP and DIP 2X give 8, FRONT, SIP and SIP 2X give 16, MULTI and
            ' MULTISIP give 4, and PROBE and SWITCH give 1; an unlisted package keeps 0.
            Dim packageType As String = ConvertToString(drPart.Item("Package"))
            Select Case UCase(packageType)
                Case "BOTH"
                    iGroupSize = ConvertToInteger(ConvertToInteger(k) / 2)
                Case "DIP"
                    iGroupSize = ConvertToInteger(ConvertToInteger(k) / 2)
                Case "DIP 2X"
                    iGroupSize = ConvertToInteger(ConvertToInteger(k) / 2)
                Case "FRONT"
                    iGroupSize = ConvertToInteger(k)
                Case "SIP"
                    iGroupSize = ConvertToInteger(k)
                Case "SIP 2X"
                    iGroupSize = ConvertToInteger(k)
                Case "MULTI"
                    iGroupSize = ConvertToInteger(ConvertToInteger(k) / 4)
                Case "PROBE"
                    iGroupSize = 1
                Case "SWITCH"
                    iGroupSize = 1
                Case "MULTISIP"
                    iGroupSize = ConvertToInteger(ConvertToInteger(k) / 4)
            End Select

            cboGroup.Items.Clear()

            ' Offers sizes 2 to k; with fewer than 2 pins the loop adds nothing and the list stays
            ' empty.
            For i = 2 To k
                cboGroup.Items.Add(ConvertToString(i))
            Next i

            ' The default is shown as text even when it isn't one of the listed items, such as 0
            ' or 1.
            cboGroup.Text = ConvertToString(iGroupSize)

            ' Group size can't be chosen for parts with fewer than 3 pins or while pin increment
            ' is checked; for example a 2-pin part always disables the box.
            If k < 3 Or chkTeachPinIncrement.CheckState = CheckState.Checked Then
                gbGroupSize.Enabled = False
            Else
                gbGroupSize.Enabled = True
            End If

            drPart = Nothing

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Every form resize rescales only the image of the tab now selected.
    ''' </summary>
    Private Sub frmProber_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        Try
            AdjustImageSize()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Picks the panel, image and crosshair lines of the selected tab, then sizes the panel to the
    ''' largest area that keeps the camera image's aspect ratio inside the form, less a 10-pixel
    ''' margin.
    ''' </summary>
    Private Sub AdjustImageSize()
        Try
            Dim pPanel As Panel = Nothing
            Dim pPic As PictureBox = Nothing
            Dim lHorizontalLine As PictureBox = Nothing
            Dim lVerticalLine As PictureBox = Nothing

            Select Case TabControl.SelectedIndex
                Case Tabs.Alignment
                    pPanel = panelAlign
                    pPic = picAlign
                    lHorizontalLine = picAlignHorizontalLine
                    lVerticalLine = picAlignVerticalLine
                Case Tabs.Teach
                    pPanel = PanelTeach
                    pPic = picTeach
                    lHorizontalLine = picTeachHorizontalLine
                    lVerticalLine = picTeachVerticalLine
                ' The Pins and Statistics tabs show no image, so nothing is resized.
                Case Tabs.Pins
                    Exit Sub
                Case Tabs.Offset
                    pPanel = panelOffset
                    pPic = picOffset
                    lHorizontalLine = picOffsetHorizontalLine
                    lVerticalLine = picOffsetVerticalLine
                Case Tabs.Panel
                    pPanel = PanelPanelize
                    pPic = picPanelize
                    lHorizontalLine = picPanelHorizontalLine
                    lVerticalLine = picPanelVerticalLine
                Case Tabs.Realign
                    pPanel = PanelRealign
                    pPic = picRealign
                    lHorizontalLine = picRealignHorizontalLine
                    lVerticalLine = picRealignVerticalLine
                Case Tabs.Statistics
                    Exit Sub
                Case Tabs.Camera
                    pPanel = PanelCamera
                    pPic = picCamera
                    lHorizontalLine = picCameraHorizontalLine
                    lVerticalLine = picCameraVerticalLine
                Case Tabs.Acquire
                    ' With the acquire panel disabled no controls are picked, and the check below
                    ' ends the method.
                    If pnlAcquire.Enabled = True Then
                        pPanel = panelAcquire
                        pPic = picAcquire
                        lHorizontalLine = picAcquireHorizontalLine
                        lVerticalLine = picAcquireVerticalLine
                    End If
            End Select

            If pPanel Is Nothing Or lHorizontalLine Is Nothing Or lVerticalLine Is Nothing Then
                Exit Sub
            End If

            ' Space from the panel's top-left corner to the form's client edges, less 10 pixels on
            ' the right and bottom.
            Dim w As Integer = ClientRectangle.Width - pPanel.Left - 10
            Dim h As Integer = ClientRectangle.Height - pPanel.Top - 10
            Dim iWidth As Integer
            Dim iHeight As Integer
            ' The camera image's width and height are returned through the two ByRef variables.
            GetImageSize(iWidth, iHeight)

            'keep image aspect ratio
            Dim ratio As Double = iHeight / iWidth
            Dim sNewSize As Size
            ' Width-limited when the scaled height fits: 800 by 640 of space with a 640x480 image
            ' (ratio 0.75) gives 800x600; 1000 by 600 of space gives 750 > 600, so the height is
            ' limited and the size is 800x600.
            If w * ratio <= h Then
                sNewSize.Width = w
                sNewSize.Height = ConvertToInteger(ConvertToDouble(sNewSize.Width) * ratio)
            ElseIf w * ratio > h Then
                sNewSize.Height = h
                sNewSize.Width = ConvertToInteger(ConvertToDouble(sNewSize.Height) / ratio)
            End If

            ' Setting ClientSize resizes the panel's inner area; the crosshair positions are then
            ' taken from this new size.
            pPanel.ClientSize = sNewSize

            AdjustRedLines(pPanel, lHorizontalLine, lVerticalLine, pPic)

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stretches the 1-pixel horizontal and vertical lines across the panel's client area and puts
    ''' them at its midpoints, giving a centred crosshair.
    ''' </summary>
    Private Sub AdjustRedLines(ByVal pPanel As Panel, ByVal lHorizontalLine As PictureBox, ByVal lVerticalLine As PictureBox, ByVal pPic As PictureBox)
        Try
            If pPanel Is Nothing Or lHorizontalLine Is Nothing Or lVerticalLine Is Nothing Then
                Exit Sub
            End If

            ' For an 800x600 client area the horizontal line is 800 wide at top 300, and the
            ' vertical line is 600 high at left 400.
            lHorizontalLine.Width = pPanel.ClientSize.Width
            lHorizontalLine.Top = ConvertToInteger(ConvertToDouble(pPanel.ClientSize.Height) / 2)
            lHorizontalLine.Height = 1
            lHorizontalLine.Left = 0

            lVerticalLine.Height = pPanel.ClientSize.Height
            lVerticalLine.Left = ConvertToInteger(ConvertToDouble(pPanel.ClientSize.Width) / 2)
            lVerticalLine.Width = 1
            lVerticalLine.Top = 0
        Catch ex As Exception
            DisplayException(ex)
        End Try


    End Sub


    ''' <summary>
    ''' Forwards typed characters to CtrlKeyPressed subscribers only while the Control key is held.
    ''' </summary>
    Private Sub FormProber_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Try
            ' ModifierKeys reads the keyboard state at the moment of the event, since
            ' KeyPressEventArgs carries only the character.
            If (Control.ModifierKeys And Keys.Control) = Keys.Control Then
                RaiseEvent CtrlKeyPressed(AscW(e.KeyChar))
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

#End Region

#Region "Subs and Functions"

    ''' <summary>
    ''' Shows live X, Y, Z and second-Z values in the current tab's text boxes; a Nothing argument
    ''' leaves its box unchanged, and X and Y are corrected for the tracker offset in camera mode.
    ''' </summary>
    Private Sub DisplayXYZPosition(ByVal sx As String, ByVal sy As String, ByVal sz As String, ByVal sz2 As String, ByVal iCamera As Integer)
        Try
            ' A tab with no text-box entry, or an index outside the array, shows no position.
            If m_TabSel < m_TextBoxes.GetLowerBound(0) Or m_TabSel > m_TextBoxes.GetUpperBound(0) Then
                Exit Sub
            End If

            ' The offset is converted to microns before it is subtracted, so sx is handled as a
            ' micron value.
            If sx IsNot Nothing Then
                Dim dX As Double = StringToDouble(sx)
                'remove tracker x offset when in microscope mode.
                If g_bCameraMode Then
                    ' On a two-head prober the X offset is removed only for camera 0; single-head
                    ' probers always remove it.
                    If IsTwoHeadProber() Then
                        If iCamera = 0 Then
                            dX -= StringToDouble(g_Dorrovel.ConvertUOM(m_XYZOffset.XOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                        End If
                    Else
                        dX -= StringToDouble(g_Dorrovel.ConvertUOM(m_XYZOffset.XOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                    End If
                End If

                ' The corrected value is stored even when the tab has no X box.
                m_dTextPositionX = dX

                If m_TextBoxes(m_TabSel).TextBoxXPos IsNot Nothing Then
                    m_TextBoxes(m_TabSel).TextBoxXPos.Text = DoubleToString(dX)
                End If

            End If

            If sy IsNot Nothing Then
                Dim dY As Double = StringToDouble(sy)
                'remove tracker y offset when in microscope mode, unless there is an optional head.
                If g_bCameraMode Then
                    ' Two-head probers keep the raw Y; only single-head probers subtract the Y
                    ' offset.
                    If Not IsTwoHeadProber() Then
                        dY -= StringToDouble(g_Dorrovel.ConvertUOM(m_XYZOffset.YOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                    End If

                End If

                m_dTextPositionY = dY

                If m_TextBoxes(m_TabSel).TextBoxYPos IsNot Nothing Then
                    m_TextBoxes(m_TabSel).TextBoxYPos.Text = DoubleToString(dY)
                End If

            End If


            ' Z is shown as received, with no offset correction or number formatting.
            If m_TextBoxes(m_TabSel).TextBoxZPos IsNot Nothing And sz IsNot Nothing Then
                m_TextBoxes(m_TabSel).TextBoxZPos.Text = sz
            End If

            If sz2 IsNot Nothing Then
                If m_TextBoxes(m_TabSel).TextBoxZ2Pos IsNot Nothing Then
                    m_TextBoxes(m_TabSel).TextBoxZ2Pos.Text = sz2
                Else
                    ' With no Z2 box, a non-zero second Z replaces a zero first Z; for example sz
                    ' "0" and sz2 "125.5" show "125.5" in the Z box.
                    If Val(sz) = 0 And Not Val(sz2) = 0 Then
                        If m_TextBoxes(m_TabSel).TextBoxZPos IsNot Nothing Then
                            m_TextBoxes(m_TabSel).TextBoxZPos.Text = sz2
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub


#End Region

End Class
