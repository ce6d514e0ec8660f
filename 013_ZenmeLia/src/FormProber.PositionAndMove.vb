Option Strict Off
Option Explicit On

Imports HWVDBConvert
Imports HWVDBDatabase
Imports System.Data.SqlClient
Imports TrackerClass
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports DevExpress.Printing.Core
Imports DevExpress.XtraReports.UserDesigner
Imports DorrovelAppDLL.RTCASS
Imports DevExpress.RichEdit.Model
Imports DevExpress.XtraRichEdit.Model
Imports DorrovelCompress


Partial Public Class FormProber
    Inherits System.Windows.Forms.Form

#Region "XY Movement"

    ''' <summary>
    ''' Returns dX and dY in microns, plus the raw step from the active travel box. If a hardware
    ''' query fails, the method returns early with dX set to NaN, and the other outputs keep the
    ''' values the caller passed in. Exceptions are displayed and leave the outputs partly
    ''' filled.
    ''' </summary>
    Private Sub GetXYPosition(ByRef dX As Double, ByRef dY As Double, ByRef dTravel As Double, ByVal bZ1 As Boolean)
        Dim X1 As Double = 0
        Dim X2 As Double = 0
        Dim Y1 As Double = 0
        Dim Y2 As Double = 0

        Try

            ' With bZ1 False, the position always comes from the hardware, whatever tab is
            ' selected. A two-pin prober reports the first head and any other reports the second.
            ' With no prober the position is 0,0.
            If bZ1 = False Then
                If g_Prober IsNot Nothing Then
                    ' A single query returns both heads' XY, so one call serves either head.
                    If (g_Prober.QueryXYXY(X1, Y1, X2, Y2) <> TaltaRio.Prober.ProberError.perrSUCCESS) Then dX = Double.NaN : Return
                    If IsTwoPin() Then
                        dX = X1
                        dY = Y1
                    Else
                        dX = X2
                        dY = Y2
                    End If
                Else
                    dX = 0
                    dY = 0
                End If
                ' Hardware values are in the display unit. They are turned into microns so MoveXY
                ' can add the step in microns, and MoveXY converts the target back before moving.
                dX = StringToDouble(g_Dorrovel.ConvertUOM(dX, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                dY = StringToDouble(g_Dorrovel.ConvertUOM(dY, g_Dorrovel.m_UnitOfMeasure, "Microns"))
            ElseIf m_TabSel = 0 Then
                If g_Prober IsNot Nothing Then
                    If (g_Prober.QueryXYXY(X1, Y1, X2, Y2) <> TaltaRio.Prober.ProberError.perrSUCCESS) Then dX = Double.NaN : Return
                    If IsTwoHeadProber() Then
                        If bZ1 = True Then
                            If Not rbOffsetProbeLeft.Checked Then
                                dX = X1
                                dY = Y1
                            Else
                                dX = X2
                                dY = Y2
                            End If
                        Else
                            dX = X2
                            dY = Y2
                        End If
                    Else
                        dX = X1
                        dY = Y1
                    End If
                Else
                    dX = 0
                    dY = 0
                End If

                dX = StringToDouble(g_Dorrovel.ConvertUOM(dX, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                dY = StringToDouble(g_Dorrovel.ConvertUOM(dY, g_Dorrovel.m_UnitOfMeasure, "Microns"))

            Else
                ' On other tabs the typed positions are parsed without any unit conversion, so
                ' they enter the micron arithmetic exactly as typed. A missing box leaves that
                ' coordinate unchanged.
                If Not m_TextBoxes(m_TabSel).TextBoxXPos Is Nothing Then
                    dX = StringToDouble(m_TextBoxes(m_TabSel).TextBoxXPos.Text)
                End If
                If Not m_TextBoxes(m_TabSel).TextBoxYPos Is Nothing Then
                    dY = StringToDouble(m_TextBoxes(m_TabSel).TextBoxYPos.Text)
                End If
                ' In camera mode the configured offset is added to the typed point. A two-head
                ' prober adds only the X offset, and only when camera 0 is active. A single-head
                ' prober adds both X and Y offsets.
                If m_TabSel <> 0 And g_bCameraMode = True Then
                    If IsTwoHeadProber() Then
                        If GetCamera() = 0 Then
                            dX += StringToDouble(g_Dorrovel.ConvertUOM(m_XYZOffset.XOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                        End If
                    Else
                        dX += StringToDouble(g_Dorrovel.ConvertUOM(m_XYZOffset.XOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                        dY += StringToDouble(g_Dorrovel.ConvertUOM(m_XYZOffset.YOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                    End If
                End If
            End If

            ' Travel box selection by tab. Tab 2 follows rbTravelTeach2, tab 4 follows
            ' rbAcquireXYTravel2, and all other tabs use TextBoxTravel. Empty text leaves dTravel
            ' as passed in. Travel is parsed as typed, with no unit conversion.
            If m_TabSel = 2 Then
                If rbTravelTeach2.Checked Then
                    If (Not m_TextBoxes(m_TabSel).TextBoxTravel2 Is Nothing) And _
                        (m_TextBoxes(m_TabSel).TextBoxTravel2.Text <> "") Then
                        dTravel = StringToDouble(m_TextBoxes(m_TabSel).TextBoxTravel2.Text)
                    End If
                Else
                    If (Not m_TextBoxes(m_TabSel).TextBoxTravel Is Nothing) And _
                        (m_TextBoxes(m_TabSel).TextBoxTravel.Text <> "") Then
                        dTravel = StringToDouble(m_TextBoxes(m_TabSel).TextBoxTravel.Text)
                    End If
                End If
            ElseIf m_TabSel = 4 Then
                If rbAcquireXYTravel2.Checked Then
                    If (Not m_TextBoxes(m_TabSel).TextBoxTravel2 Is Nothing) And _
                        (m_TextBoxes(m_TabSel).TextBoxTravel2.Text <> "") Then
                        dTravel = StringToDouble(m_TextBoxes(m_TabSel).TextBoxTravel2.Text)
                    End If
                Else
                    If (Not m_TextBoxes(m_TabSel).TextBoxTravel Is Nothing) And _
                        (m_TextBoxes(m_TabSel).TextBoxTravel.Text <> "") Then
                        dTravel = StringToDouble(m_TextBoxes(m_TabSel).TextBoxTravel.Text)
                    End If
                End If
            Else
                If (Not m_TextBoxes(m_TabSel).TextBoxTravel Is Nothing) And _
                     (m_TextBoxes(m_TabSel).TextBoxTravel.Text <> "") Then
                    dTravel = StringToDouble(m_TextBoxes(m_TabSel).TextBoxTravel.Text)
                End If
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

#End Region

#Region "Z Movement"

    ''' <summary>
    ''' Returns Z positions and the Z step for the current tab. dZ2 is written only on some paths;
    ''' otherwise it keeps the caller's value, which defaults to 0. A failed hardware query returns
    ''' early with the outputs untouched, and exceptions are displayed.
    ''' </summary>
    Private Sub GetZPosition(ByRef dZ As Double, ByRef dTravel As Double, Optional ByRef dZ2 As Double = 0)
        Dim Z1 As Double = 0
        Dim Z2 As Double = 0

        Try
            ' Tab 0 reads the hardware. The first head is used unless the left offset button is
            ' checked. With left checked, a two-pin prober still reports the first head and clears
            ' dZ2, and other probers report the second head's Z in dZ.
            If m_TabSel = 0 Then
                If g_Prober IsNot Nothing Then
                    If (g_Prober.QueryZZ(Z1, Z2) <> TaltaRio.Prober.ProberError.perrSUCCESS) Then Return
                    If rbOffsetProbeLeft.Checked = False Then
                        dZ = Z1
                    ElseIf IsTwoPin() Then
                        dZ = Z1
                        dZ2 = 0
                    Else
                        dZ = Z2
                    End If
                Else
                    dZ = 0
                End If
                ' Only dZ is converted to microns on this path. dZ2 is not.
                dZ = ConvertToDouble(g_Dorrovel.ConvertUOM(dZ, g_Dorrovel.m_UnitOfMeasure, "Microns"))
            ElseIf m_TabSel = 3 Then
                ' On tab 3 the height buttons decide the outputs: left fills only dZ2, both fills
                ' dZ and dZ2, and any other choice fills only dZ.
                If rbTeachHeightLeft.Checked Then
                    If Not m_TextBoxes(m_TabSel).TextBoxZ2Pos Is Nothing Then
                        dZ2 = StringToDouble(m_TextBoxes(m_TabSel).TextBoxZ2Pos.Text)
                    End If
                ElseIf rbTeachHeightBoth.Checked Then
                    If Not m_TextBoxes(m_TabSel).TextBoxZPos Is Nothing Then
                        dZ = StringToDouble(m_TextBoxes(m_TabSel).TextBoxZPos.Text)
                    End If
                    If Not m_TextBoxes(m_TabSel).TextBoxZ2Pos Is Nothing Then
                        dZ2 = StringToDouble(m_TextBoxes(m_TabSel).TextBoxZ2Pos.Text)
                    End If
                Else
                    If Not m_TextBoxes(m_TabSel).TextBoxZPos Is Nothing Then
                        dZ = StringToDouble(m_TextBoxes(m_TabSel).TextBoxZPos.Text)
                    End If
                End If
            Else
                ' Other tabs have a single Z box. Its value goes to dZ when camera 0 is active and
                ' to dZ2 otherwise.
                If Not m_TextBoxes(m_TabSel).TextBoxZPos Is Nothing Then
                    If (GetCamera() = 0) Then
                        dZ = StringToDouble(m_TextBoxes(m_TabSel).TextBoxZPos.Text)
                    Else
                        dZ2 = StringToDouble(m_TextBoxes(m_TabSel).TextBoxZPos.Text)
                    End If
                End If

            End If

            ' The Z step comes from the tab's combo box, whatever branch ran above.
            If Not m_TextBoxes(m_TabSel).ComboBoxZTravel Is Nothing Then
                dTravel = StringToDouble(m_TextBoxes(m_TabSel).ComboBoxZTravel.Text)
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Sends the prober home. Returns True when homing succeeds, and also when there is no prober.
    ''' Returns False after showing a message on any prober error. After an exception it falls
    ''' through and returns the Boolean default, False.
    ''' </summary>
    Function ProberInitHome(Optional ByVal bCameraHome As Boolean = False, Optional ByVal bForceInit As Boolean = False) As Boolean

        Dim dX As Double
        Dim dY As Double
        Dim ProberError As TaltaRio.Prober.ProberError

        Try
            If g_Prober IsNot Nothing Then
                Dim strvals() As String
                ' Hardware defaults are one tab-separated string. Fields 7 and 22 feed the
                ' correction steps, fields 25 and 26 feed SetAccuracy, and MoveXY reads field 25
                ' as the accuracy for its travel check.
                strvals = Split(g_Defaults.GetHardwareDefaults, vbTab)
                g_Dorrovel.SetStatusMessage("Initializing Prober Home...")
                ' DH2 prober. A forced init re-references XY, then sets correction steps (field 7
                ' for both of the first two arguments) and accuracy. The SetAccuracy result is not
                ' checked.
                If IsDH2() = True Then
                    If bForceInit = True Then
                        ProberError = g_Prober.InitXYHome

                        If ProberError <> TaltaRio.Prober.ProberError.perrSUCCESS Then
                            DisplayMessage(g_Prober.ErrorMessage(ProberError), MsgBoxStyle.Critical, "Prober Init Home")
                            Return False
                        End If

                        ProberError = g_Prober.SetCorrectionSteps(ConvertToInteger(strvals(7)), ConvertToInteger(strvals(7)), ConvertToInteger(strvals(22)))

                        If ProberError <> TaltaRio.Prober.ProberError.perrSUCCESS Then
                            DisplayMessage(g_Prober.ErrorMessage(ProberError), MsgBoxStyle.Critical, "Prober Init Home")
                            Return False
                        End If

                        g_Prober.SetAccuracy(ConvertToInteger(strvals(25)), ConvertToInteger(strvals(26)))
                    Else
                        ' Without forcing, Z goes to 0 for the sledge slot first, and XY moves
                        ' only if that succeeds.
                        ProberError = g_Prober.MoveZZPosition(0, 0, TaltaRio.Prober.ProberSlot.perrSLEDGE, False)

                        If ProberError <> TaltaRio.Prober.ProberError.perrSUCCESS Then
                            DisplayMessage(g_Prober.ErrorMessage(ProberError), MsgBoxStyle.Critical, "Prober Move Home")
                            Return False
                        End If
                        ' The second head's home starts at 0,0 and is passed through
                        ' ConvertXY2ToXY1 before being used as the second head's target.
                        dX = 0
                        dY = 0
                        g_Prober.ConvertXY2ToXY1(dX, dY)
                        ProberError = g_Prober.MoveXYXYPosition(0, 0, dX, dY, True, Nothing)
                        If ProberError <> TaltaRio.Prober.ProberError.perrSUCCESS Then
                            DisplayMessage(g_Prober.ErrorMessage(ProberError), MsgBoxStyle.Critical, "Prober Move Home")
                            Return False
                        End If
                    End If
                ElseIf IsTwoPin() = True Then
                    If bForceInit = True Then
                        ProberError = g_Prober.InitXYHome()

                        If ProberError <> TaltaRio.Prober.ProberError.perrSUCCESS Then
                            DisplayMessage(g_Prober.ErrorMessage(ProberError), MsgBoxStyle.Critical, "Prober Init Home")
                            Return False
                        End If
                    Else
                        ProberError = g_Prober.MoveZZPosition(0, 0, TaltaRio.Prober.ProberSlot.perrHEAD)

                        If ProberError <> TaltaRio.Prober.ProberError.perrSUCCESS Then
                            DisplayMessage(g_Prober.ErrorMessage(ProberError), MsgBoxStyle.Critical, "Prober Move Home")
                            Return False
                        End If
                        ProberError = g_Prober.MoveXYXYPosition(0, 0)
                        If ProberError <> TaltaRio.Prober.ProberError.perrSUCCESS Then
                            DisplayMessage(g_Prober.ErrorMessage(ProberError), MsgBoxStyle.Critical, "Prober Move Home")
                            Return False
                        End If
                    End If
                Else
                    ' Every other prober always re-references XY, whatever bForceInit is.
                    ProberError = g_Prober.InitXYHome()
                End If

                ' ProberError holds the last prober call's result. Positions are refreshed before
                ' the optional camera-home move and the image redisplay.
                If ProberError = TaltaRio.Prober.ProberError.perrSUCCESS Then
                    GetXYZPosition()
                    If bCameraHome = True Then
                        g_Dorrovel.SetStatusMessage("Moving To Camera Home...")
                        MoveCameraHome()
                    End If
                    DisplayCameraImage(True)
                    ' A plain move home on a DH2 keeps the alignment. A forced init, or any
                    ' non-DH2 homing, discards it.
                    If (IsDH2() = False) Or (bForceInit = True) Then
                        ClearAlignment()
                    End If
                    If IsTwoHeadProber() Then
                        ' Two-head probers reconnect tracking after homing. The first argument is
                        ' True only when the first optional hardware entry matches Tracker(4) or
                        ' Tracker(8).
                        If g_OptHardware(opt.tracker_none) = Tracker(4) Or g_OptHardware(opt.tracker_none) = Tracker(8) Then
                            ProberError = g_Prober.TrackerConnection(True, True, True)
                            If ProberError <> TaltaRio.Prober.ProberError.perrSUCCESS Then
                                DisplayMessage(g_Prober.ErrorMessage(ProberError), MsgBoxStyle.Critical, "Init Home")
                                Return False
                            End If
                        Else
                            ProberError = g_Prober.TrackerConnection(False, True, True)
                            If ProberError <> TaltaRio.Prober.ProberError.perrSUCCESS Then
                                DisplayMessage(g_Prober.ErrorMessage(ProberError), MsgBoxStyle.Critical, "Init Home")
                                Return False
                            End If
                        End If
                    End If
                Else
                    DisplayMessage(g_Prober.ErrorMessage(ProberError), MsgBoxStyle.Critical, "Init Home")
                    Return False
                End If

            End If
            ' Also reached when there is no prober, so homing then reports success without doing
            ' anything.
            g_Dorrovel.SetStatusMessage("")
            Return True
        Catch ex As Exception
            g_Dorrovel.SetStatusMessage("")
            DisplayException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Resets all three alignment sets and re-enables their set buttons. It then marks the board as
    ''' unaligned, sets the board prompt flag and refreshes the tabs. The status message is cleared
    ''' after the Try block, so it is cleared even when an exception was displayed.
    ''' </summary>
    Sub ClearAlignment()
        Try
            g_Dorrovel.SetStatusMessage("Clearing Alignment...")
            m_AlignmentXY.Align1Img = Nothing
            m_AlignmentXY.Align1X = 0
            m_AlignmentXY.Align1Y = 0
            m_AlignmentXY.Align2Img = Nothing
            m_AlignmentXY.Align2X = 0
            m_AlignmentXY.Align2Y = 0
            btnAlignSet.Enabled = True

            m_RealignmentXY.Align1Img = Nothing
            m_RealignmentXY.Align1X = 0
            m_RealignmentXY.Align1Y = 0
            m_RealignmentXY.Align2Img = Nothing
            m_RealignmentXY.Align2X = 0
            m_RealignmentXY.Align2Y = 0
            btnRealignSet.Enabled = True

            m_AlignHeadsXY.Align1Img = Nothing
            m_AlignHeadsXY.Align1X = 0
            m_AlignHeadsXY.Align1Y = 0
            m_AlignHeadsXY.Align2Img = Nothing
            m_AlignHeadsXY.Align2X = 0
            m_AlignHeadsXY.Align2Y = 0
            g_Dorrovel.IndicateAlignedOrNot(False)

            m_bBoardPrompt = True
            EnableTabs()
            InitAlignTab()
            InitRealignTab()

        Catch ex As Exception
            DisplayException(ex)
        End Try
        g_Dorrovel.SetStatusMessage("")
    End Sub

    ''' <summary>
    ''' Jog handler for every direction and Home button on all tabs. The direction comes from the
    ''' button's Tag. The handler validates the slot and travel, reads the position in microns,
    ''' offsets it by the step, converts back to the display unit, moves, then may lower Z and
    ''' record the target.
    ''' </summary>
    Sub MoveXY(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHome.Click, _
                btnBackLeft.Click, btnForward.Click, btnForwardLeft.Click, _
                btnLeft.Click, btnBack.Click, btnForwardRight.Click, btnRight.Click, _
                btnBackRight.Click, btnHomeTeach.Click, btnBackLeftTeach.Click, _
                btnForwardTeach.Click, btnForwardLeftTeach.Click, btnLeftTeach.Click, _
                btnBackTeach.Click, btnForwardRightTeach.Click, btnRightTeach.Click, _
                btnBackRightTeach.Click, btnHomeOffset.Click, btnBackLeftOffset.Click, _
                btnForwardOffset.Click, btnForwardLeftOffset.Click, btnLeftOffset.Click, _
                btnBackOffset.Click, btnForwardRightOffset.Click, btnRightOffset.Click, _
                btnBackRightOffset.Click, btnHomePane.Click, btnBackLeftPane.Click, _
                btnForwardLeftPane.Click, btnLeftPane.Click, _
                btnBackPane.Click, btnForwardPane.Click, btnBackRightPane.Click, _
                btnForwardRightPane.Click, btnRightPane.Click, btnHomeRealign.Click, _
                btnBackLeftRealign.Click, btnBackRealign.Click, btnForwardRealign.Click, _
                btnBackRightRealign.Click, btnForwardRightRealign.Click, btnForwardLeftRealign.Click, _
                btnLeftRealign.Click, btnRightRealign.Click, _
                btnHomeCamera.Click, btnBackLeftCamera.Click, btnBackCamera.Click, btnForwardCamera.Click, _
                btnBackRightCamera.Click, btnForwardRightCamera.Click, btnForwardLeftCamera.Click, _
                btnLeftCamera.Click, btnRightCamera.Click, btnAcquireBackLeft.Click, btnAcquireForward.Click, _
                btnAcquireForwardLeft.Click, btnAcquireLeft.Click, btnAcquireBackRight.Click, _
                btnAcquireBack.Click, btnAcquireHomeXY.Click, btnAcquireForwardRight.Click, _
                btnAcquireRight.Click

        Dim bMoveWithoutWaiting As Boolean = True
        Dim dXPos As Double = 0
        Dim dYPos As Double = 0
        Dim dTravel As Double = 0
        Dim dAcc As Double
        Dim nCam As Integer
        Try
            Dim strvals() As String
            strvals = Split(g_Defaults.GetHardwareDefaults, vbTab)
            ' Field 25 is read as the accuracy, converted from the display unit to microns and
            ' used as the minimum step. Example in microns: accuracy 5 and typed travel 2 rewrite
            ' the box to 5, and GetXYPosition then reads 5 as the step.
            dAcc = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(strvals(25)), g_Dorrovel.m_UnitOfMeasure, "Microns"))

            ' No move is allowed without a slot. The message is chosen by the visible tab: 8
            ' points to the slot selector, 4 to the acquire Z tab, and anything else to the offset
            ' tab.
            If GetProberSlot(m_TabSel = 8) = TaltaRio.Prober.ProberSlot.perrNOTHING Then
                If TabControl.SelectedIndex = 8 Then
                    DisplayMessage("Prober slot not selected. Select a slot", MsgBoxStyle.OkOnly, "Move XY Position", False)
                    Exit Sub
                ElseIf TabControl.SelectedIndex = 4 Then
                    DisplayMessage("Prober slot not selected. Go to the Acquire Tab->Z Tab and select a slot", MsgBoxStyle.OkOnly, "Move XY Position", False)
                    Exit Sub
                Else
                    DisplayMessage("Prober slot not selected. Go to the Offset Tab and select a slot", MsgBoxStyle.OkOnly, "Move XY Position", False)
                    Exit Sub
                End If
            End If
            If (m_StoredImageMode = False) Then
                ' The box checked here is TextBoxTravel, except on tab 2 when rbTravelTeach1 is
                ' not checked, where TextBoxTravel2 is used. Empty text stops the jog. A step
                ' below accuracy is raised to the accuracy before the position is read.
                If m_TabSel <> 2 Then
                    If ((m_TextBoxes(m_TabSel).TextBoxTravel.Text Is Nothing) = False) And _
                        ((m_TextBoxes(m_TabSel).TextBoxTravel.Text = "") = True) Then
                        DisplayMessage("Please enter a valid XY travel distance value.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Move XY Position", False)
                        Exit Sub
                    Else
                        If StringToDouble(m_TextBoxes(m_TabSel).TextBoxTravel.Text) < dAcc Then
                            DisplayMessage("Travel distance must be greater than or equal to the Accuracy setting. " & _
                                           "The travel distance will be updated to the Accuracy setting.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Move XY Position", False)
                            m_TextBoxes(m_TabSel).TextBoxTravel.Text = dAcc.ToString
                        End If
                    End If
                ElseIf rbTravelTeach1.Checked = True Then
                    If ((m_TextBoxes(m_TabSel).TextBoxTravel.Text Is Nothing) = False) And _
                        ((m_TextBoxes(m_TabSel).TextBoxTravel.Text = "") = True) Then
                        DisplayMessage("Please enter a valid XY travel distance value.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Move XY Position", False)
                        Exit Sub
                    Else
                        If StringToDouble(m_TextBoxes(m_TabSel).TextBoxTravel.Text) < dAcc Then
                            DisplayMessage("Travel distance must be greater than or equal to the Accuracy setting. " & _
                                           "The travel distance will be updated to the Accuracy setting.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Move XY Position", False)
                            m_TextBoxes(m_TabSel).TextBoxTravel.Text = dAcc.ToString
                        End If
                    End If

                Else
                    If ((m_TextBoxes(m_TabSel).TextBoxTravel2.Text Is Nothing) = False) And _
                        ((m_TextBoxes(m_TabSel).TextBoxTravel2.Text = "") = True) Then
                        DisplayMessage("Please enter a valid XY travel distance value.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Move XY Position", False)
                        Exit Sub
                    Else
                        If StringToDouble(m_TextBoxes(m_TabSel).TextBoxTravel2.Text) < dAcc Then
                            DisplayMessage("Travel distance must be greater than or equal to the Accuracy setting. " & _
                                           "The travel distance will be updated to the Accuracy setting.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Move XY Position", False)
                            m_TextBoxes(m_TabSel).TextBoxTravel2.Text = dAcc.ToString
                        End If
                    End If
                End If

                ' The left head on the offset or probe tab uses GetXYPosition's hardware path.
                ' Every other case uses the tab-specific path.
                If (TabControl.SelectedIndex = 0 And rbOffsetProbeLeft.Checked) Or _
                    (TabControl.SelectedIndex = 8 And rbProbeProbeLeft.Checked) Then
                    GetXYPosition(dXPos, dYPos, dTravel, False)
                Else
                    GetXYPosition(dXPos, dYPos, dTravel, True)
                End If
                If Double.IsNaN(dXPos) Then
                    DisplayMessage("Unable to read the current XY position.", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Move XY Position", False)
                    Exit Sub
                End If
                Dim btn As System.Windows.Forms.Button = CType(sender, System.Windows.Forms.Button)
                If btn Is Nothing Then Exit Sub
                Dim Temp As String = ConvertToString(btn.Tag)
                nCam = GetCamera()
                ' Tag strings must match exactly. Forward adds to Y, Back subtracts, Left adds to
                ' X and Right subtracts. Example: from 1000,500 with step 50, "Forward Left" gives
                ' 1050,550 and "Back Right" gives 950,450. An unknown tag leaves the target at the
                ' current position.
                Select Case Temp
                    Case "Forward"
                        dYPos = dYPos + dTravel
                    Case "Forward Left"
                        dXPos = dXPos + dTravel
                        dYPos = dYPos + dTravel
                    Case "Forward Right"
                        dXPos = dXPos - dTravel
                        dYPos = dYPos + dTravel
                    Case "Back"
                        dYPos = dYPos - dTravel
                    Case "Back Left"
                        dXPos = dXPos + dTravel
                        dYPos = dYPos - dTravel
                    Case "Back Right"
                        dXPos = dXPos - dTravel
                        dYPos = dYPos - dTravel
                    Case "Left"
                        dXPos = dXPos + dTravel
                    Case "Right"
                        dXPos = dXPos - dTravel
                    Case "Home"
                        ' Camera-mode Home off the offset tab with an offset set. On a two-head
                        ' prober, a non-zero camera uses the second head's home mapped into
                        ' first-head terms, and camera 0 goes to X offset, 0. A single-head prober
                        ' goes to the full offset.
                        If TabControl.SelectedIndex <> 0 And HaveOffset() = True And g_bCameraMode = True Then
                            If IsTwoHeadProber() Then
                                If nCam <> 0 Then
                                    dXPos = 0
                                    dYPos = 0
                                    g_Prober.ConvertXY2ToXY1(dXPos, dYPos)
                                    dXPos = StringToDouble(g_Dorrovel.ConvertUOM(dXPos, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                                    dYPos = StringToDouble(g_Dorrovel.ConvertUOM(dYPos, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                                Else
                                    dXPos = StringToDouble(g_Dorrovel.ConvertUOM(m_XYZOffset.XOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                                    dYPos = 0
                                End If
                            Else
                                dXPos = StringToDouble(g_Dorrovel.ConvertUOM(m_XYZOffset.XOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                                dYPos = StringToDouble(g_Dorrovel.ConvertUOM(m_XYZOffset.YOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                            End If
                        Else
                            ' A plain Home targets 0,0. A two-head prober instead runs the full
                            ' ProberInitHome and skips the rest of the jog.
                            dXPos = 0
                            dYPos = 0
                            If IsTwoHeadProber() Then
                                ProberInitHome()
                                Exit Sub
                            End If
                        End If
                End Select
                ' No XY motion happens unless the parameterless MoveZ() returns True. Targets are
                ' converted from microns back to the display unit for every MoveXY call below.
                If MoveZ() = True Then
                    Select Case TabControl.SelectedIndex
                        Case 0 'OFFSET
                            If cboMode.SelectedIndex = 0 Then
                                If Not MoveXY(StringToDouble(g_Dorrovel.ConvertUOM(dXPos, "Microns", g_Dorrovel.m_UnitOfMeasure)), StringToDouble(g_Dorrovel.ConvertUOM(dYPos, "Microns", g_Dorrovel.m_UnitOfMeasure)), True, _
                                        rbOffsetProbeRight.Checked, rbOffsetProbeLeft.Checked, True) Then Exit Sub
                            Else
                                If Not MoveXY(StringToDouble(g_Dorrovel.ConvertUOM(dXPos, "Microns", g_Dorrovel.m_UnitOfMeasure)), StringToDouble(g_Dorrovel.ConvertUOM(dYPos, "Microns", g_Dorrovel.m_UnitOfMeasure)), False, _
                                        rbOffsetProbeRight.Checked, rbOffsetProbeLeft.Checked, True, rbOffsetProbeLeftR.Checked Or rbOffsetProbeRightR.Checked) Then Exit Sub
                            End If
                        Case 8 'PROBE
                            If Not MoveXY(StringToDouble(g_Dorrovel.ConvertUOM(dXPos, "Microns", g_Dorrovel.m_UnitOfMeasure)), StringToDouble(g_Dorrovel.ConvertUOM(dYPos, "Microns", g_Dorrovel.m_UnitOfMeasure)), False, _
                                   rbProbeProbeRight.Checked, rbProbeProbeLeft.Checked, True) Then Exit Sub
                        ' Every tab other than offset and probe passes fixed head flags: True,
                        ' True, False.
                        Case Else 'All other tabs use 2 pin head
                            If Not MoveXY(StringToDouble(g_Dorrovel.ConvertUOM(dXPos, "Microns", g_Dorrovel.m_UnitOfMeasure)), StringToDouble(g_Dorrovel.ConvertUOM(dYPos, "Microns", g_Dorrovel.m_UnitOfMeasure)), True, True, False, True) Then Exit Sub
                    End Select
                    ' Only on the offset tab, outside camera mode and not after Home, Z is lowered
                    ' by the camera's offset. A failed lower stops the handler before any
                    ' recording.
                    If TabControl.SelectedIndex = 0 Then
                        If g_bCameraMode = False Then
                            If Temp <> "Home" Then
                                If (GetCamera() = 0) Then
                                    If Not MoveZ(m_ZOffsetDown, True, False) Then Exit Sub
                                Else
                                    If Not MoveZ(m_ZOffsetDown2, True, False) Then Exit Sub
                                End If
                            End If
                        End If
                    End If
                    ' Acquire-tab targets are stored in the display unit for whichever Z button is
                    ' checked.
                    If TabControl.SelectedIndex = 4 Then
                        If rbAcquireZ1.Checked = True Then
                            m_dAcquireZ1X = StringToDouble(g_Dorrovel.ConvertUOM(dXPos, "Microns", g_Dorrovel.m_UnitOfMeasure))
                            m_dAcquireZ1Y = StringToDouble(g_Dorrovel.ConvertUOM(dYPos, "Microns", g_Dorrovel.m_UnitOfMeasure))
                        End If
                        If rbAcquireZ2.Checked = True Then
                            m_dAcquireZ2X = StringToDouble(g_Dorrovel.ConvertUOM(dXPos, "Microns", g_Dorrovel.m_UnitOfMeasure))
                            m_dAcquireZ2Y = StringToDouble(g_Dorrovel.ConvertUOM(dYPos, "Microns", g_Dorrovel.m_UnitOfMeasure))
                        End If
                    End If
                    ' Teach-tab targets are stored for the checked probe. This sits inside the
                    ' MoveZ() gate, so it runs only when MoveZ() returns True.
                    If TabControl.SelectedIndex = 2 Then
                        If rbTeachProbeRight.Checked = True Then
                            m_dTeachZ1X = StringToDouble(g_Dorrovel.ConvertUOM(dXPos, "Microns", g_Dorrovel.m_UnitOfMeasure))
                            m_dTeachZ1Y = StringToDouble(g_Dorrovel.ConvertUOM(dYPos, "Microns", g_Dorrovel.m_UnitOfMeasure))
                        End If
                        If rbTeachProbeLeft.Checked = True Then
                            m_dTeachZ2X = StringToDouble(g_Dorrovel.ConvertUOM(dXPos, "Microns", g_Dorrovel.m_UnitOfMeasure))
                            m_dTeachZ2Y = StringToDouble(g_Dorrovel.ConvertUOM(dYPos, "Microns", g_Dorrovel.m_UnitOfMeasure))
                        End If
                    End If
                End If

            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

End Class
