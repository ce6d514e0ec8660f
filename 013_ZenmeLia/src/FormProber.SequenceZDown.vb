Imports DorrovelAppDLL.ModDeclares
Imports DorrovelAppDLL.ModFunctions
Imports DorrovelAppRTCASS.ModDeclares
Imports DorrovelAppRTCASS.ModFunctions
Imports DorrovelAppDLL.ModGlobal
Imports TaltaRio.Prober

Partial Public Class FormProber
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Teaches the current sequence's down height from the live Z text boxes, checks that it lies
    ''' below every up height, and stores it in the sequence row. It can then copy the value to the
    ''' pins of that sequence. g_ScanInProcess is a shared busy flag: it is set at entry so a second
    ''' click or scan cannot run at the same time, and every exit path shown clears it again.
    ''' </summary>
    Private Sub btnSaveSeqZDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveSeqZDown.Click
        Dim iMaxZMicrons As Double
        Dim fDownMicrons As Double
        Dim iOffset As Double
        Dim iMaxZ As Double
        Dim status As Boolean = True
        Dim bTopSide As Boolean
        Dim sDown As String = ""
        Dim sUp As String = Nothing
        Dim sSql As String
        Dim dataRowCurrent As DataRow = Nothing
        Dim fSequenceDownCam2 As Double
        Dim fComponentPinUp As Double
        Dim fComponentUpMax As Double
        Dim fComponentPinDown As Double
        Dim fComponentPinDownCam2 As Double
        Dim iTemp As Double
        Dim fMax As Double
        Dim fMaxCam2 As Double
        Dim iComponentUpError As Integer
        Dim slot As ProberSlot


        Try
            ' If another operation holds the busy flag, return at once without touching the flag.
            If g_ScanInProcess Then Exit Sub
            g_ScanInProcess = True
            If g_Sequence Is Nothing Then g_ScanInProcess = False : Exit Sub
            If g_Prober Is Nothing Then g_ScanInProcess = False : Exit Sub
            ' A missing id, or an id of "0", means no sequence is loaded, so nothing can be saved.
            If g_Sequence.GetId() Is Nothing Or g_Sequence.GetId() = "0" Then g_ScanInProcess = False : Exit Sub

            If cboPinHeight.Text = "<Select>" Then
                DisplayMessage("Select a pin before saving the Sequence Z Down", MsgBoxStyle.OkOnly, "Height Tab", False)
                g_ScanInProcess = False
                Exit Sub
            End If
            ' The slot is read once and reused for every GetMaximumZTravelMicrons call below, so
            ' all limits refer to the same slot.
            slot = GetProberSlot(True)
            ' Pending tree edits are applied before the current row is read, so the row reflects
            ' what the user sees. The grid is then disabled while the row is changed.
            g_Dorrovel.TreeFormApplyChanges(-1, 0, True)
            g_Dorrovel.TreeFormGridEnable(False, 0)
            g_Sequence.GetCurrentDataRow(dataRowCurrent)
            ' When there is no current row, the grid is re-enabled and refreshed before leaving,
            ' so it is not left disabled.
            If dataRowCurrent Is Nothing Then
                DisplayMessage("Sequence not found so not set.", MsgBoxStyle.OkOnly, "Teach Height", False)
                g_Dorrovel.TreeFormGridEnable(True, 0)
                g_Dorrovel.SequenceGridDataOnly(True)
                g_Dorrovel.TreeFormGridUpdate(0, False)
                g_Dorrovel.SequenceGridDataOnly(False)
                g_ScanInProcess = False
                Exit Sub
            End If
            ' Only the exact text "Top" selects the Top columns. Any other Side value, including
            ' an empty one, uses the Bottom columns.
            If ConvertToString(dataRowCurrent("Side")) = "Top" Then bTopSide = True Else bTopSide = False

            If bTopSide = False Then
                sDown = "BottomZDown"
            ElseIf bTopSide = status Then
                sDown = "TopZDown"
            End If

            ' 999999 stands for "no ceiling yet". Each up height that is found can only lower it.
            fMax = 999999

            fComponentPinDown = StringToDouble(txtZPos.Text)
            fComponentPinDownCam2 = StringToDouble(txtZ2Pos.Text)
            ' When GetComponentZUP reports a positive third value, its maximum becomes the ceiling
            ' that the new down height must stay under.
            GetComponentZUP(fComponentPinUp, fComponentUpMax, iComponentUpError)
            If iComponentUpError > 0 Then
                fMax = fComponentUpMax
            End If
            If bTopSide = False Then
                sUp = "BottomZUp"
            ElseIf bTopSide = status Then
                sUp = "TopZUp"
            End If
            ' A stored up height of 0 adds no limit. A non-zero one is turned back into a stage
            ' position using the same formula btnMoveSequenceDown uses, maximum travel minus
            ' ZOffset plus stored value, and the lower of that and the component ceiling is kept.
            If ConvertToDouble(dataRowCurrent(sUp)) <> 0 Then
                If GetCamera() = 0 Then
                    fMaxCam2 = g_Prober.GetMaximumZTravelMicrons(slot) - m_XYZOffset.ZOffset + StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(dataRowCurrent(sUp)), "Microns", g_Dorrovel.m_UnitOfMeasure))
                Else
                    fMaxCam2 = g_Prober.GetMaximumZTravelMicrons(slot) - m_XYZOffset2.ZOffset + StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(dataRowCurrent(sUp)), "Microns", g_Dorrovel.m_UnitOfMeasure))
                End If
                fMaxCam2 = StringToDouble(g_Dorrovel.ConvertUOM(fMaxCam2, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                If fMaxCam2 < fMax Then fMax = fMaxCam2
            End If

            ' The Left option teaches camera 2's head, so txtZ2Pos is the value checked. Every
            ' other option checks txtZPos.
            If rbTeachHeightLeft.Checked Then
                ' The check uses ">=", so a down position equal to the ceiling is also refused.
                ' The grid is re-enabled because it was disabled above.
                If fComponentPinDownCam2 >= fMax Then
                    DisplayMessage("The Sequence Down position must be below the Sequence Up and all Component Up positions", _
                                   MsgBoxStyle.Information, _
                                   "Set Sequence Down", False)
                    g_ScanInProcess = False
                    g_Dorrovel.TreeFormGridEnable(True, 0)
                    Exit Sub
                End If
            Else
                If fComponentPinDown >= fMax Then
                    DisplayMessage("The Sequence Down position must be below the Sequence Up and all Component Up positions", _
                                   MsgBoxStyle.Information, _
                                   "Set Sequence Down", False)
                    g_ScanInProcess = False
                    g_Dorrovel.TreeFormGridEnable(True, 0)
                    Exit Sub
                End If
            End If

            ' The stored height is the offset minus the distance from full travel down to the
            ' taught Z. For example, with units in microns, maximum travel 50000, txtZPos 30000
            ' and ZOffset 5000: 5000 - (50000 - 30000) = -15000. btnMoveSequenceDown reverses
            ' this: 50000 - 5000 + (-15000) = 30000.
            iOffset = StringToDouble(g_Dorrovel.ConvertUOM(m_XYZOffset.ZOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))
            iMaxZMicrons = StringToDouble(g_Dorrovel.ConvertUOM(g_Prober.GetMaximumZTravelMicrons(slot), g_Dorrovel.m_UnitOfMeasure, "Microns"))
            iMaxZ = StringToDouble(txtZPos.Text)
            iTemp = iMaxZMicrons - iMaxZ
            fDownMicrons = g_Dorrovel.RoundUOM(iOffset - iTemp, g_Dorrovel.m_UnitOfMeasure)
            ' A result of exactly 0 is shifted by one converted unit, because btnMoveSequenceDown
            ' treats a stored 0 as "Not Set". This means a taught height is never saved as 0.
            If fDownMicrons = 0 Then
                fDownMicrons = fDownMicrons - StringToDouble(g_Dorrovel.ConvertUOM(1, g_Dorrovel.m_UnitOfMeasure, "Microns"))
            End If

            iOffset = StringToDouble(g_Dorrovel.ConvertUOM(m_XYZOffset2.ZOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))
            iMaxZMicrons = StringToDouble(g_Dorrovel.ConvertUOM(g_Prober.GetMaximumZTravelMicrons(slot), g_Dorrovel.m_UnitOfMeasure, "Microns"))
            iMaxZ = StringToDouble(txtZ2Pos.Text)
            iTemp = iMaxZMicrons - iMaxZ
            fSequenceDownCam2 = g_Dorrovel.RoundUOM(iOffset - iTemp, g_Dorrovel.m_UnitOfMeasure)
            If fSequenceDownCam2 = 0 Then
                fSequenceDownCam2 = fSequenceDownCam2 - StringToDouble(g_Dorrovel.ConvertUOM(1, g_Dorrovel.m_UnitOfMeasure, "Microns"))
            End If

            ' Only the down column chosen by Side is written. The up columns are only read.
            If rbTeachHeightLeft.Checked Then
                dataRowCurrent(sDown) = fSequenceDownCam2
            Else
                dataRowCurrent(sDown) = fDownMicrons
            End If

            ' The row is written back by its SeqId. The grid is then refreshed in data-only mode,
            ' so the new value appears without a full reload.
            g_Sequence.UpdateDataRow(ConvertToString(dataRowCurrent("SeqId")), dataRowCurrent.ItemArray)
            g_Dorrovel.TreeFormGridEnable(True, 0)
            g_Dorrovel.SequenceGridDataOnly(True)
            g_Dorrovel.TreeFormGridUpdate(0, False)
            g_Dorrovel.SequenceGridDataOnly(False)



            ' The shown stored value follows the same head choice as the validation above:
            ' txtZ2Pos for Left, txtZPos otherwise.
            If rbTeachHeightLeft.Checked Then
                txtStoredSeqZDown.Text = ConvertToString(txtZ2Pos.Text)
            Else
                txtStoredSeqZDown.Text = ConvertToString(txtZPos.Text)
            End If

            ' Copying to pins is offered only when a pin table object exists and the user answers
            ' Yes. Otherwise only the sequence row changes.
            If g_Pin Is Nothing = False Then
                If DisplayMessage("The Sequence Z Down has been set. Update all of the Z Down Positions of Component/Net pins of the Sequence with this Down Position?", MsgBoxStyle.YesNo, False, True) = MsgBoxResult.Yes Then
                    g_Dorrovel.TreeFormApplyChanges(-1, 0, True)
                    g_Dorrovel.TreeFormGridEnable(False, 2)
                    ' Each query joins Pins to Components by CompNetId and Components to Sequences
                    ' by SeqId, so it reaches every pin of every component in the current
                    ' sequence. The id is passed through ConvertToInteger, so only a whole number
                    ' is placed in the SQL text.
                    sSql = ""

                    ' Right writes Z1Z, Left writes Z2Z and Both writes both columns in a single
                    ' statement. Only the checked option runs.
                    If rbTeachHeightRight.Checked Then
                        sSql = "UPDATE Pins SET Pins.Z1Z = " & DoubleToString(fDownMicrons) & _
        " FROM Pins, Components, Sequences " & _
        "WHERE Pins.CompNetId = Components.CompNetId " & _
        "AND Components.SeqId = Sequences.SeqId " & _
        "AND Sequences.SeqId = " & ConvertToInteger(g_Sequence.GetId()).ToString()
                        If sSql <> "" Then g_Pin.ExecuteNonQuery(sSql, False)
                    End If
                    If rbTeachHeightLeft.Checked Then
                        sSql = "UPDATE Pins SET Pins.Z2Z = " & DoubleToString(fSequenceDownCam2) & _
              " FROM Pins, Components, Sequences " & _
              "WHERE Pins.CompNetId = Components.CompNetId " & _
              "AND Components.SeqId = Sequences.SeqId " & _
              "AND Sequences.SeqId = " & ConvertToInteger(g_Sequence.GetId()).ToString()
                        If sSql <> "" Then g_Pin.ExecuteNonQuery(sSql, False)
                    End If
                    If rbTeachHeightBoth.Checked Then
                        sSql = "UPDATE Pins SET Pins.Z1Z = " & DoubleToString(fDownMicrons) & ", Pins.Z2Z = " & DoubleToString(fDownMicrons) & " FROM Pins, Components, Sequences " & _
                                "WHERE Pins.CompNetId = Components.CompNetId " & _
                                "AND Components.SeqId = Sequences.SeqId " & _
                                "AND Sequences.SeqId = " & ConvertToInteger(g_Sequence.GetId()).ToString()
                        If sSql <> "" Then g_Pin.ExecuteNonQuery(sSql, False)
                    End If
                    ' Grid index 2 is re-enabled and refreshed, which is the grid disabled when
                    ' the copy began.
                    g_Dorrovel.TreeFormGridEnable(True, 2)
                    g_Dorrovel.TreeFormGridUpdate(2, False)
                    If rbTeachHeightLeft.Checked Then
                        txtStoredPinZDown.Text = ConvertToString(txtZ2Pos.Text)
                    Else
                        txtStoredPinZDown.Text = ConvertToString(txtZPos.Text)
                    End If
                End If
            End If
            dataRowCurrent = Nothing
            g_ScanInProcess = False
        Catch ex As Exception
            DisplayException(ex)
            g_ScanInProcess = False
        End Try
    End Sub

    ''' <summary>
    ''' Moves the prober to the current sequence's stored down height, using the inverse of the
    ''' formula in btnSaveSeqZDown_Click. If no height is stored, it shows "Not Set" instead of
    ''' moving.
    ''' </summary>
    Private Sub btnMoveSequenceDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveSequenceDown.Click
        Dim status As Boolean = True
        Dim bTopSide As Boolean
        Dim sDown As String = ""
        Dim dataRowCurrent As DataRow = Nothing
        Dim fSequenceDown As Double
        Dim fSequenceDownCam2 As Double


        Try

            If g_ScanInProcess Then Exit Sub
            g_ScanInProcess = True
            If g_Sequence Is Nothing Then g_ScanInProcess = False : Exit Sub
            If g_Prober Is Nothing Then g_ScanInProcess = False : Exit Sub
            If g_Sequence.GetId() Is Nothing Or g_Sequence.GetId() = "0" Then g_ScanInProcess = False : Exit Sub

            If cboPinHeight.Text = "<Select>" Then
                DisplayMessage("Select a pin before saving the Sequence Z Down", MsgBoxStyle.OkOnly, "Height Tab", False)
                g_ScanInProcess = False
                Exit Sub
            End If
            g_Sequence.GetCurrentDataRow(dataRowCurrent)
            ' Side picks TopZDown for "Top" and BottomZDown for anything else, matching the save
            ' handler, so both handlers read and write the same column.
            If ConvertToString(dataRowCurrent("Side")) = "Top" Then bTopSide = True Else bTopSide = False

            Dim iError As ProberError
            Dim slot As ProberSlot = GetProberSlot(True)
            If bTopSide = False Then
                sDown = "BottomZDown"
            ElseIf bTopSide = status Then
                sDown = "TopZDown"
            End If
            ' A stored 0 means no height was taught, which is why the save handler never stores
            ' exactly 0.
            fSequenceDown = ConvertToDouble(dataRowCurrent(sDown))
            If fSequenceDown <> 0 Then
                ' The value from GetCamera() chooses the offset. 0 uses m_XYZOffset. 1 uses
                ' m_XYZOffset2. 2 computes a position for each head from the same stored value
                ' with its own offset. Any other value gives 0 for both heads.
                Select Case GetCamera()
                    Case 0
                        ' Stage Z is maximum travel minus ZOffset plus the stored height. For
                        ' example, 50000 - 5000 + (-15000) = 30000.
                        fSequenceDown = g_Prober.GetMaximumZTravelMicrons(slot) - m_XYZOffset.ZOffset + StringToDouble(g_Dorrovel.ConvertUOM(fSequenceDown, "Microns", g_Dorrovel.m_UnitOfMeasure))
                    Case 1
                        fSequenceDown = g_Prober.GetMaximumZTravelMicrons(slot) - m_XYZOffset2.ZOffset + StringToDouble(g_Dorrovel.ConvertUOM(fSequenceDown, "Microns", g_Dorrovel.m_UnitOfMeasure))
                    Case 2
                        fSequenceDown = g_Prober.GetMaximumZTravelMicrons(slot) - m_XYZOffset.ZOffset + StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(dataRowCurrent(sDown)), "Microns", g_Dorrovel.m_UnitOfMeasure))
                        fSequenceDownCam2 = g_Prober.GetMaximumZTravelMicrons(slot) - m_XYZOffset2.ZOffset + StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(dataRowCurrent(sDown)), "Microns", g_Dorrovel.m_UnitOfMeasure))
                    Case Else
                        fSequenceDown = 0
                        fSequenceDownCam2 = 0
                End Select
                txtStoredSeqZDown.Text = g_Dorrovel.ConvertUOM(fSequenceDown, g_Dorrovel.m_UnitOfMeasure, "Microns")
                ' With Both checked, MoveZZPosition drives both Z axes at once, and a prober error
                ' is shown before returning. Otherwise MoveZ moves a single axis, and a False
                ' result stops the handler.
                If rbTeachHeightBoth.Checked Then
                    iError = g_Prober.MoveZZPosition(fSequenceDown, fSequenceDownCam2, slot, False, False)
                    If iError <> ProberError.ERR_NO_ERROR Then
                        DisplayMessage(g_Prober.ErrorMessage(iError), MsgBoxStyle.OkOnly, "Move Sequence Down", True)
                        g_ScanInProcess = False
                        Exit Sub
                    End If
                    ' Reads the position back after the two-axis move so the position display
                    ' matches the prober.
                    GetXYZPosition()
                Else
                    If MoveZ(fSequenceDown, True, False) = False Then g_ScanInProcess = False : Exit Sub
                End If
                ' The signature is updated only after a successful move.
                UpdateSignature(Nothing, False)

            Else
                txtStoredSeqZDown.Text = "Not Set"
            End If

            g_ScanInProcess = False
        Catch ex As Exception
            DisplayException(ex)
            g_ScanInProcess = False
        End Try
    End Sub

    ''' <summary>
    ''' Sets every Z value of the current sequence to 0 after the user confirms. That covers the
    ''' sequence up and down heights for both sides, every component Z and both pin Z columns. It
    ''' then reloads all grids and the height fields.
    ''' </summary>
    Private Sub btnHeightReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHeightReset.Click
        Try
            ' The sequence id is saved before the grids are refreshed, because SelectSequence
            ' needs it to reselect the same sequence afterwards.
            Dim iTemp As Integer = ConvertToInteger(g_Sequence.GetId)

            Dim sSql As String
            Dim statusMessage As String = "Sets the Sequence, Component and Pin Z coordinates "

            statusMessage &= "to 0. Alignment will have to be performed after coordinates "
            statusMessage &= "are updated. Are you sure?"

            If DisplayMessage(statusMessage, MsgBoxStyle.YesNo, "Reset Z", False) <> MsgBoxResult.Yes Then Exit Sub

            sSql = "UPDATE Sequences SET TopZUp = 0, TopZDown = 0, "
            sSql &= "BottomZUp = 0, BottomZDown = 0 "
            sSql &= "WHERE SeqId = " & ConvertToInteger(g_Sequence.GetId()).ToString()
            g_Dorrovel.SetStatusMessage("Resetting Sequence Z...", False)
            g_Sequence.ExecuteNonQuery(sSql, False)

            sSql = "UPDATE Components SET Z = 0 " & _
                   "WHERE SeqId = " & ConvertToInteger(g_Sequence.GetId()).ToString()
            g_Dorrovel.SetStatusMessage("Resetting Component Z...", False)
            g_Component.ExecuteNonQuery(sSql, False)

            ' Pins hold no SeqId. They are reached through the SeqId of their component with a
            ' subquery, so only pins of this sequence's components are reset.
            sSql = "UPDATE Pins SET Z1Z = 0, Z2Z = 0 "
            sSql &= "WHERE CompNetId IN (SELECT CompNetId FROM Components "
            sSql &= "WHERE SeqId = " & ConvertToInteger(g_Sequence.GetId()).ToString() & ")"
            g_Dorrovel.SetStatusMessage("Resetting Pin Z...", False)
            g_Pin.ExecuteNonQuery(sSql, False)

            g_Dorrovel.SetStatusMessage("Reloading Sequence...", False)
            g_Dorrovel.RefreshSequenceGrid()
            ' The sequence is reselected after its grid reloads and before the dependent grids
            ' reload, so those grids show this sequence's components, pins and scans.
            g_Dorrovel.SelectSequence(iTemp)
            g_Dorrovel.RefreshComponentNetGrid()
            g_Dorrovel.RefreshPinGrid()
            g_Dorrovel.RefreshScanGrid()
            ' The tab's height fields are reloaded from the reset data, and then tab 1 is shown.
            LoadSequenceZDown()
            LoadSequenceZUp()
            LoadComponentZUpAndPins()
            TabControl.SelectTab(1)


        Catch ex As Exception
            DisplayException(ex)
        End Try
        g_Dorrovel.SetStatusMessage("", False)
    End Sub

    ''' <summary>
    ''' Turning live view on first turns off the realtime signature tracker and then starts the
    ''' frame timer. Turning it off only stops the timer. Because the tick handler and the LostFocus
    ''' handler clear Checked, this handler is also the path that stops the timer in those cases.
    ''' </summary>
    Private Sub chkOffsetLiveCamera_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOffsetLiveCamera.CheckedChanged
        Try

            If chkOffsetLiveCamera.Checked Then
                g_Dorrovel.SignatureTrackerRealtime(False)
                TimerOffsetLiveCamera.Enabled = True
            Else
                TimerOffsetLiveCamera.Enabled = False
            End If
        Catch ex As Exception
            DisplayException(ex)
            g_ScanInProcess = False
        End Try

    End Sub

    ''' <summary>
    ''' Grabs one camera frame for the offset tab on each tick. rbOffsetProbeRight selects camera
    ''' index 0, and any other choice selects index 1.
    ''' </summary>
    Private Sub TimerOffsetLiveCamera_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerOffsetLiveCamera.Tick
        Dim bChecked As Boolean
        Dim iTimeDuration As Int32
        Try


            ' The timer is stopped while a frame is fetched, so a slow grab cannot start a second
            ' tick on top of it. It is restarted only after a successful frame.
            TimerOffsetLiveCamera.Enabled = False
            If rbOffsetProbeRight.Checked Then
                If DisplayCameraImage(Tabs.Offset, iTimeDuration, 0) = False Then
                    ' A failed grab clears the check box. Through CheckedChanged that keeps the
                    ' timer off, and the early return leaves it stopped.
                    chkOffsetLiveCamera.Checked = False
                    bChecked = False
                    Exit Sub
                End If
            Else
                If DisplayCameraImage(Tabs.Offset, iTimeDuration, 1) = False Then
                    chkOffsetLiveCamera.Checked = False
                    bChecked = False
                    Exit Sub
                End If
            End If

            ' Focus returns to the check box, so its LostFocus fires when the user clicks
            ' elsewhere and ends live view. Checked is read before the Focus call and written back
            ' after it, so the focus change leaves the live state as it was.
            bChecked = chkOffsetLiveCamera.Checked
            chkOffsetLiveCamera.Focus()
            chkOffsetLiveCamera.Checked = bChecked
            TimerOffsetLiveCamera.Enabled = True
        Catch ex As Exception
            DisplayException(ex)
            TimerOffsetLiveCamera.Enabled = False
        End Try


    End Sub

    ''' <summary>
    ''' Moving focus away from the check box turns live view off.
    ''' </summary>
    Private Sub chkOffsetLiveCamera_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkOffsetLiveCamera.LostFocus
        Try

            chkOffsetLiveCamera.Checked = False
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btnClearCompUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearCompUp.Click
        Try

            'clears the alignment point
            If g_Dorrovel Is Nothing Then Exit Sub
            g_Dorrovel.ClearComponentUp()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btnTeachImage100Percent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTeachImage100Percent.Click
        Try

            If g_Dorrovel Is Nothing Then Exit Sub
            g_Dorrovel.AdjustProberPane(True)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the stored image width and height through the ByRef arguments.
    ''' </summary>
    Public Sub GetImageSize(ByRef iX As Int32, ByRef iY As Int32)
        iX = m_ImageSizeX
        iY = m_ImageSizeY
    End Sub

    Private Sub cboCommonPin1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCommonPin1.SelectedIndexChanged
        Try
            If g_Prober Is Nothing Then Exit Sub
            ' Both combo values are always sent together, so changing either pin re-sends the
            ' whole pair. Any error text reported by the prober is shown to the user.
            Dim iTemp As TaltaRio.Prober.ProberError = g_Prober.SetCommons(ConvertToInteger(cboCommonPin1.Text), ConvertToInteger(cboCommonPin2.Text))
            If iTemp <> TaltaRio.Prober.ProberError.ERR_NO_ERROR Then DisplayMessage(g_Prober.ErrorMessage(iTemp), MsgBoxStyle.OkOnly, "Set Commons", True)

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub cboCommonPin2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCommonPin2.SelectedIndexChanged
        Try
            If g_Prober Is Nothing Then Exit Sub
            ' Mirrors cboCommonPin1_SelectedIndexChanged, so both pins are applied whichever combo
            ' changed.
            Dim iTemp As TaltaRio.Prober.ProberError = g_Prober.SetCommons(ConvertToInteger(cboCommonPin1.Text), ConvertToInteger(cboCommonPin2.Text))
            If iTemp <> TaltaRio.Prober.ProberError.ERR_NO_ERROR Then DisplayMessage(g_Prober.ErrorMessage(iTemp), MsgBoxStyle.OkOnly, "Set Commons", True)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the prober type equals entry 5 or entry 7 of the Prober list. Each index
    ''' is checked only when the list is long enough to hold it. If an exception is shown, the
    ''' function returns its default of False.
    ''' </summary>
    Public Function IsTwoHeadProber() As Boolean
        Dim bTwoHead As Boolean = False
        Try

            If Prober.Length > 5 AndAlso GetProberType() = Prober(5) Then
                bTwoHead = True
            End If
            If Prober.Length > 7 AndAlso GetProberType() = Prober(7) Then
                bTwoHead = True
            End If
            IsTwoHeadProber = bTwoHead
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when the prober type equals entry 7 of the Prober list. Because of that,
    ''' every prober for which this returns True also makes IsTwoHeadProber return True.
    ''' </summary>
    Public Function IsDH2() As Boolean
        Dim bTwoHead As Boolean = False
        Try
            If Prober.Length > 7 AndAlso GetProberType() = Prober(7) Then
                bTwoHead = True
            End If
            IsDH2 = bTwoHead
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

    ''' <summary>
    ''' A camera number of 1 tests g_Camera, and any other number tests g_Camera2. A camera object
    ''' that does not exist gives False.
    ''' </summary>
    Public Function IsDFKAF(ByVal iCameraNumber As Int32) As Boolean
        Dim bDFKAF As Boolean = False

        Try
            If iCameraNumber = 1 Then
                If g_Camera Is Nothing = False AndAlso g_Camera.GetCameraType() = DorrovelCamera.DorrovelCamera.CameraType.DFK_AF Then
                    bDFKAF = True
                End If
            Else
                If g_Camera2 Is Nothing = False AndAlso g_Camera2.GetCameraType() = DorrovelCamera.DorrovelCamera.CameraType.DFK_AF Then
                    bDFKAF = True
                End If

            End If
            IsDFKAF = bDFKAF
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the prober type equals entry 3 or entry 6 of the Prober list, with the
    ''' same length guards as the other type checks.
    ''' </summary>
    Public Function IsAccess2() As Boolean
        Dim bAccess2 As Boolean = False
        Try

            If Prober.Length > 3 AndAlso GetProberType() = Prober(3) Then
                bAccess2 = True
            End If
            If Prober.Length > 6 AndAlso GetProberType() = Prober(6) Then
                bAccess2 = True
            End If
            IsAccess2 = bAccess2
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the prober type equals entry 8 or entry 9 of the Prober list.
    ''' </summary>
    Public Function IsAccess3() As Boolean
        Dim bAccess2 As Boolean = False
        Try
            If Prober.Length > 8 AndAlso GetProberType() = Prober(8) Then
                bAccess2 = True
            End If
            If Prober.Length > 9 AndAlso GetProberType() = Prober(9) Then
                bAccess2 = True
            End If
            IsAccess3 = bAccess2
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns True only for entry 9 of the Prober list, so every type that makes this True also
    ''' makes IsAccess3 True.
    ''' </summary>
    Public Function IsTwoPin() As Boolean
        Dim bTwoPin As Boolean = False
        Try
            If Prober.Length > 9 AndAlso GetProberType() = Prober(9) Then
                bTwoPin = True
            End If
            IsTwoPin = bTwoPin
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Compares the prober port with entry 10 of ProberSerialPort, and only when that list has more
    ''' than ten entries. Otherwise it returns False.
    ''' </summary>
    Public Function IsNewMotorController() As Boolean
        Dim bNewMotor As Boolean = False
        Try
            If ProberSerialPort.Length > 10 AndAlso GetProberPort() = ProberSerialPort(10) Then
                bNewMotor = True
            End If
            IsNewMotorController = bNewMotor
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function


End Class
