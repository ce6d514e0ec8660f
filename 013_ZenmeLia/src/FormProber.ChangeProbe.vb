Partial Public Class FormProber
    Inherits System.Windows.Forms.Form

#Region "Move Probe Down/ Move Probe Up"

    ''' <summary>
    ''' Moves the probe or probes down onto the pin chosen in the Pin Height list. It uses the pin's
    ''' stored XY and Z heights for the side picked by the teach-height buttons. It then shows the
    ''' resulting stored height and refreshes the pin signature.
    ''' </summary>
    Private Sub btnMovePinDown_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnMovePinDown.Click
        Try
            ' g_ScanInProcess is the shared busy flag. A click while it is set is ignored, and
            ' every exit below, including the Catch, clears it again.
            If g_ScanInProcess Then Exit Sub
            g_ScanInProcess = True

            If g_Component Is Nothing Then
                g_ScanInProcess = False
                Exit Sub
            End If

            ' Abort if no Pin Number is selected from the drop-down "Pin Height"
            ' control located at the bottom of the dialog.
            If (cboPinHeight.Text = "<Select>" _
                        Or cboPinHeight.Text = "") Then

                g_ScanInProcess = False
                Exit Sub
            End If

            'Get the pin number and get the pin ID.
            Dim sSql As String
            Dim bClearZ1 As Boolean
            Dim bSetZ2 As Boolean
            Dim drPin As DataRow = Nothing
            Dim dt As System.Data.DataTable = Nothing

            If (Not g_Pin Is Nothing) Then
                ' The pin number is the list position plus one, so index 0 is pin 1. The row is
                ' also restricted to the current component's CompNetId, and both values are placed
                ' directly into the SQL text.
                sSql = "SELECT Pins.* from Pins, Components WHERE Pins.CompNetId = Components.CompNetId AND PinNumber = " & ConvertToString(cboPinHeight.SelectedIndex + 1) & " AND Components.CompNetId = " & g_Component.GetId()
                dt = New System.Data.DataTable
                g_Pin.ExecuteQuery(sSql, dt)

                If dt Is Nothing Then
                    g_ScanInProcess = False
                    Exit Sub
                End If

                ' Only the first matching pin row is used. No match ends the click without moving.
                If dt.Rows.Count > 0 Then
                    drPin = dt.Rows(0)
                Else
                    g_ScanInProcess = False
                    Exit Sub
                End If
            Else
                ' g_Pin is the only query runner here, so without it the pin row cannot be read
                ' and the click is dropped.
                g_ScanInProcess = False
                Exit Sub
            End If

            Dim dCurrentX2 As Double
            Dim dCurrentY2 As Double
            Dim dCurrentX As Double
            Dim dCurrentY As Double

            If g_Prober Is Nothing Then
                g_ScanInProcess = False
                Exit Sub
            End If

            ' The XYXY and ZZ queries only act as a check that the prober answers. Every
            ' teach-height branch below overwrites all four XY values, and every Z branch
            ' overwrites both Z values, so nothing read here reaches the move.
            If (g_Prober.QueryXYXY(dCurrentX, dCurrentY2, dCurrentX2, dCurrentY, False, -1, False) <> TaltaRio.Prober.ProberError.None) Then
                g_ScanInProcess = False
                Exit Sub
            End If
            Dim dZ2 As Double
            Dim dZ1 As Double

            If (g_Prober.QueryZZ(dZ1, dZ2, -1) <> TaltaRio.Prober.ProberError.None) Then
                g_ScanInProcess = False
                Exit Sub
            End If

            ' Left uses only the Z2 coordinates, Both uses Z1 and Z2, and any other choice uses
            ' only Z1. The clear-Z1 and set-Z2 flags follow the same choice and are passed to the
            ' move.
            If rbTeachHeightLeft.Checked Then

                ' The teach height is Z2
                dCurrentX = 0.0
                dCurrentY2 = 0.0
                dCurrentX2 = ConvertToDouble(drPin("Z2X"))
                dCurrentY = ConvertToDouble(drPin("Z2Y"))
                bClearZ1 = False
                bSetZ2 = True

                ' A stored coordinate of zero or less counts as never taught, so the move is
                ' refused. For example, Z2X = 1500 with Z2Y = 0 exits without moving.
                If (dCurrentX2 <= 0.0 Or dCurrentY <= 0.0) Then
                    g_ScanInProcess = False
                    Exit Sub
                End If
            ElseIf (rbTeachHeightBoth.Checked) Then
                dCurrentX = ConvertToDouble(drPin("Z1X"))
                dCurrentY2 = ConvertToDouble(drPin("Z1Y"))
                dCurrentX2 = ConvertToDouble(drPin("Z2X"))
                dCurrentY = ConvertToDouble(drPin("Z2Y"))
                bClearZ1 = True
                bSetZ2 = True

                ' In Both mode all four coordinates must be positive, so one untaught head blocks
                ' the whole move.
                If (dCurrentX <= 0.0 Or dCurrentY2 <= 0.0 Or dCurrentX2 <= 0.0 Or dCurrentY <= 0.0) Then
                    g_ScanInProcess = False
                    Exit Sub
                End If
            Else
                'they chose to store in front (1) side
                dCurrentX = ConvertToDouble(drPin("Z1X"))
                dCurrentY2 = ConvertToDouble(drPin("Z1Y"))
                ' The second head's XY is not taken from the pin row. It starts at zero and is run
                ' through ConvertXY2ToXY1 and then ConvertUOM before the move.
                dCurrentX2 = 0.0
                dCurrentY = 0.0
                'using image requires converting
                g_Prober.ConvertXY2ToXY1(dCurrentX2, dCurrentY, False)
                'change to user UOM
                dCurrentX2 = StringToDouble(g_Dorrovel.ConvertUOM(dCurrentX2, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                dCurrentY = StringToDouble(g_Dorrovel.ConvertUOM(dCurrentY, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                bClearZ1 = True
                bSetZ2 = False

                If (dCurrentX <= 0.0 Or dCurrentY2 <= 0.0) Then
                    g_ScanInProcess = False
                    Exit Sub
                End If
            End If

            ' When the pin's GetImage flag is set, both Z targets are zero whatever the
            ' teach-height choice. Otherwise each Z comes from the same side or sides whose XY was
            ' used above, and the other side is zero.
            If ConvertToBoolean(drPin("GetImage")) Then
                ' Assume dZ1 and dZ2 height are correct for the image
                dZ1 = 0.0                   ' The "Pin Down Teach Height" is the maximum probe travel
                dZ2 = 0.0                   ' The "Pin Down Teach Height" is the maximum probe travel
            ElseIf rbTeachHeightLeft.Checked Then
                dZ1 = 0.0
                dZ2 = ConvertToDouble(drPin("Z2Z"))
            ElseIf rbTeachHeightBoth.Checked Then
                dZ1 = ConvertToDouble(drPin("Z1Z"))
                dZ2 = ConvertToDouble(drPin("Z2Z"))
            Else
                dZ1 = ConvertToDouble(drPin("Z1Z"))
                dZ2 = 0.0
            End If

            Dim proberSlot As TaltaRio.Prober.ProberSlot

            ' The slot is read before the move and used after it to scale the stored height back
            ' for display.
            proberSlot = GetProberSlot(True)

            If (Not g_Tracker Is Nothing) Then
                g_Dorrovel.TrackerSignalOn(False)
            End If

            ' Get the last good values for motor and pin and move to the appropriate
            ' position. We check the values before this method is called.
            Dim compDataRow As DataRow = Nothing

            g_Component.GetCurrentDataRow(compDataRow)
            ' CorrectionSteps comes from the current component row and goes to the move unchanged.
            ' If GetCurrentDataRow leaves the row as Nothing, indexing it throws and the Catch
            ' reports it.
            Dim correctionSteps As Integer = ConvertToInteger(compDataRow("CorrectionSteps"))

            ' A failed move ends the click with the flag cleared, and no stored height is shown.
            If (Not DoScanPinZZXYXYZZMove(True, 0, 0, dCurrentX, dCurrentY2, dCurrentX2, dCurrentY, dZ1, dZ2, correctionSteps, bClearZ1, bSetZ2, ConvertToBoolean(drPin("GetImage")), True)) Then
                g_ScanInProcess = False
                Exit Sub
            End If

            'change to store back in microns
            If rbTeachHeightLeft.Checked Then

                'By scaling back using the zheight without adding anything in
                dZ2 = g_Prober.GetMaximumZTravelMicrons(proberSlot) - m_XYZOffset2.ZOffset + StringToDouble(g_Dorrovel.ConvertUOM(dZ2, "Microns", g_Dorrovel.m_UnitOfMeasure))
                ' The shown height is the slot's maximum Z travel minus that head's ZOffset plus
                ' the converted Z target, then converted for display. For example, 10000 - 400 +
                ' 250 = 9850. Left uses m_XYZOffset2; the front side uses m_XYZOffset.
                txtStoredPinZDown.Text = g_Dorrovel.ConvertUOM(dZ2, g_Dorrovel.m_UnitOfMeasure, "Microns")
            ElseIf (rbTeachHeightBoth.Checked) Then
                ' Each head has its own height, so no single number is shown.
                txtStoredPinZDown.Text = "Both"
            Else

                'By scaling back using the zheight without adding anything in
                dZ1 = g_Prober.GetMaximumZTravelMicrons(proberSlot) - m_XYZOffset.ZOffset + StringToDouble(g_Dorrovel.ConvertUOM(dZ1, "Microns", g_Dorrovel.m_UnitOfMeasure))
                txtStoredPinZDown.Text = g_Dorrovel.ConvertUOM(dZ1, g_Dorrovel.m_UnitOfMeasure, "Microns")
            End If

            ' UpdateSignature is called while this handler still holds g_ScanInProcess. It clears
            ' the flag for its own work and restores it, and this handler clears it last.
            GetXYZPosition()

            'Update the pin signature stored on this form.
            UpdateSignature(Nothing, False)

            ' The pin table is released only on this success path.
            dt.Dispose()
            compDataRow = Nothing

            g_ScanInProcess = False
        Catch eventExecption As System.Exception
            DisplayException(eventExecption)
            g_ScanInProcess = False
        End Try
    End Sub

    ''' <summary>
    ''' Moves to the stored Z-up height of the current sequence's side. A stored height of zero
    ''' means it was never taught: the box shows Not Set and nothing moves.
    ''' </summary>
    Private Sub btnMoveSequenceUp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnMoveSequenceUp.Click
        Try
            If (g_ScanInProcess) Then Exit Sub
            g_ScanInProcess = True

            If (g_Sequence Is Nothing) Then
                g_ScanInProcess = False
                Exit Sub
            End If

            If (g_Prober Is Nothing) Then
                g_ScanInProcess = False
                Exit Sub
            End If

            ' An id of Nothing or "0" means no saved sequence is selected.
            If ((g_Sequence.GetId() Is Nothing) Or (g_Sequence.GetId() = "0")) Then
                g_ScanInProcess = False
                Exit Sub
            End If

            Dim seqFront As Boolean
            Dim columnName As String = ""

            Dim seqDataRow As DataRow = Nothing

            g_Sequence.GetCurrentDataRow(seqDataRow)

            ' Only the exact text "Top" selects TopZUp. Any other Side value, including empty,
            ' selects BottomZUp.
            If ConvertToString(seqDataRow("Side")) = "Top" Then
                seqFront = True
            Else
                seqFront = False
            End If

            If (seqFront = False) Then
                columnName = "BottomZUp"
            Else
                If seqFront = True Then
                    columnName = "TopZUp"
                End If
            End If

            Dim proberSlot As TaltaRio.Prober.ProberSlot

            proberSlot = GetProberSlot(True)

            ' Both storage values read the same column. Only dStorageData1 is tested for zero, and
            ' the targets below read the column again.
            Dim dStorageData1 As Double = ConvertToDouble(seqDataRow(columnName))
            Dim dStorageData2 As Double = ConvertToDouble(seqDataRow(columnName))
            Dim dCurrentData1 As Double
            Dim dCurrentData2 As Double
            Dim er As TaltaRio.Prober.ProberError

            If (dStorageData1 <> 0) Then
                'look at each z and scale to zSign wise
                dCurrentData1 = g_Prober.GetMaximumZTravelMicrons(proberSlot) - m_XYZOffset.ZOffset + StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(seqDataRow(columnName)), "Microns", g_Dorrovel.m_UnitOfMeasure))
                ' Each head gets its own target from the same stored height: maximum Z travel
                ' minus that head's ZOffset plus the converted height. With travel 10000, offsets
                ' 300 and 450 and a converted height of 200, head 1 gets 9900 and head 2 gets
                ' 9750.
                dCurrentData2 = g_Prober.GetMaximumZTravelMicrons(proberSlot) - m_XYZOffset2.ZOffset + StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(seqDataRow(columnName)), "Microns", g_Dorrovel.m_UnitOfMeasure))

                ' GetCamera decides which head's value is shown: 0 shows the first, 1 the second
                ' and 2 both. Any other value leaves the box as it was.
                Select Case (GetCamera())
                    Case 0
                        txtStoredSeqZUp.Text = g_Dorrovel.ConvertUOM(dCurrentData1, g_Dorrovel.m_UnitOfMeasure, "Microns")
                    Case 1
                        txtStoredSeqZUp.Text = g_Dorrovel.ConvertUOM(dCurrentData2, g_Dorrovel.m_UnitOfMeasure, "Microns")
                    Case 2   ' Both cameras are active
                        txtStoredSeqZUp.Text = "Both"
                End Select

                ' Both mode moves the two Z axes together. Otherwise only the first head's target
                ' goes to MoveZ, even when the second camera is shown.
                If rbTeachHeightBoth.Checked Then
                    er = g_Prober.MoveZZPosition(dCurrentData1, dCurrentData2, proberSlot, False, False)
                    If er <> TaltaRio.Prober.ProberError.None Then
                        DisplayMessage(g_Prober.ErrorMessage(er), MsgBoxStyle.Critical, "Move Camera Home (XY)", True)
                        g_ScanInProcess = False
                        Exit Sub
                    End If

                    ' Set the ZZ text boxes
                    GetXYZPosition()
                Else
                    If MoveZ(dCurrentData1, True, False) = False Then
                        g_ScanInProcess = False
                        Exit Sub
                    End If
                End If

                ' The signature is refreshed only after a move has been made. The Not Set path
                ' leaves it alone.
                seqDataRow = Nothing

                'Update the signature stored on this form.
                UpdateSignature(Nothing, False)
            Else
                'tell them obviously it was never set.
                txtStoredSeqZUp.Text = "Not Set"
            End If

            g_ScanInProcess = False

        Catch eventExecption As System.Exception
            DisplayException(eventExecption)
            ' As in the pin-down handler, an exception clears the busy flag so later clicks are
            ' not blocked.
            g_ScanInProcess = False
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Enables or disables, as a group, every height and Z command plus the two height lists. True
    ''' disables them and False re-enables them. An exception is shown, not rethrown.
    ''' </summary>
    Private Sub DisableForPinCheck(ByVal bDisable As Boolean)
        Try

            btnMoveCompNetUp.Enabled = Not bDisable

            btnMovePinDown.Enabled = Not bDisable

            btnMoveSequenceUp.Enabled = Not bDisable

            btnMoveSequenceDown.Enabled = Not bDisable

            btnPinCheck.Enabled = Not bDisable

            btnHeightReset.Enabled = Not bDisable

            btnSaveAllPinZDown.Enabled = Not bDisable

            btnSaveCompZUp.Enabled = Not bDisable

            btnSavePinZDown.Enabled = Not bDisable

            btnSaveSeqZUp.Enabled = Not bDisable

            btnSaveSeqZDown.Enabled = Not bDisable

            btnZDown.Enabled = Not bDisable
            btnZHome.Enabled = Not bDisable
            btnZUp.Enabled = Not bDisable

            cboPinHeight.Enabled = Not bDisable

            cboZTravelTeachHeight.Enabled = Not bDisable

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    '-----------------------FOCUS-----------------------

    Private Sub btnPlusCamera_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ' Steps the focus of the selected probe's camera up by 8 and stores the result. The right
        ' probe uses g_Camera, image index 0 and focus slot 1; any other choice uses g_Camera2,
        ' index 1 and slot 2. iTempHolder is passed to DisplayCameraImage and not read afterwards.
        Dim iTempHolder As Integer

        Try
            If rbCameraProbeRight.Checked Then
                g_Camera.IncrementFocus(8)

                DisplayCameraImage(Tabs.Camera, iTempHolder, 0)

                ' The focus is read back from the camera after the step, so the stored value is
                ' whatever the camera reports.
                StoreFocus(1, g_Camera.GetFocus())

            Else
                g_Camera2.IncrementFocus(8)

                DisplayCameraImage(Tabs.Camera, iTempHolder, 1)

                StoreFocus(2, g_Camera2.GetFocus())
            End If

            picCamera.Refresh()
        Catch eventExecption As System.Exception
            DisplayException(eventExecption)
        End Try
    End Sub

    Private Sub btnMinusCamera_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ' Mirror of the plus handler using DecrementFocus. The same probe-to-camera, index and
        ' slot mapping applies, so a change to one handler belongs in both.
        Dim iTempHolder As Integer

        Try
            If rbCameraProbeRight.Checked Then
                g_Camera.DecrementFocus(8)

                DisplayCameraImage(Tabs.Camera, iTempHolder, 0)

                StoreFocus(1, g_Camera.GetFocus())

            Else
                g_Camera2.DecrementFocus(8)

                DisplayCameraImage(Tabs.Camera, iTempHolder, 1)

                StoreFocus(2, g_Camera2.GetFocus())
            End If

            picCamera.Refresh()
        Catch eventExecption As System.Exception
            DisplayException(eventExecption)
        End Try
    End Sub

#Region "Updating Signature"

    ''' <summary>
    ''' Update the preview signature for the current component, the given or selected pin and its first range.
    ''' </summary>
    ''' <param name="drCurrentPin">the pin row to use, or Nothing to use the selected pin</param>
    ''' <param name="bDisableControls">disable the command controls and leave them disabled?</param>
    Private Function UpdateSignature(ByVal drCurrentPin As DataRow,
                                     Optional ByVal bDisableControls As Boolean = False) As Boolean
        ' Gathers the signature inputs in a fixed order: sequence row, then component row, then
        ' the pin row (given, or looked up by number), then that pin's lowest-numbered range. Only
        ' after that does it call UpdatePreviewSignature. A missing piece returns False without
        ' touching the preview.
        Dim bFront As Boolean
        Dim drPin As DataRow = Nothing
        Dim drSeq As DataRow = Nothing
        Dim drRange As DataRow = Nothing
        Dim drComp As DataRow = Nothing
        Dim dtComp As DataTable = Nothing
        Dim sColumnName As String
        Dim sStoredPinNumber As String
        Dim sSql As String
        Dim bRet As Boolean
        Dim bStartingCaptureState As Boolean

        Try
            'Only store the curr signatures if prober options #7 (store curr signature) is enabled.
            If Not ConvertToBoolean(g_OptProber(7)) Then
                ' With option 7 off nothing is stored, and the call still counts as a success.
                Return True
            End If

            ' The caller's busy flag is saved here and put back on every exit, including the
            ' Catch.
            bStartingCaptureState = g_ScanInProcess

            'Return if pin or sequence is null.
            g_ScanInProcess = False

            If g_Sequence Is Nothing Then
                g_ScanInProcess = bStartingCaptureState
                Return False
            End If

            'Get current sequence
            g_Sequence.GetCurrentDataRow(drSeq)

            If drSeq Is Nothing Then
                g_ScanInProcess = bStartingCaptureState
                Return False
            End If

            If g_Component Is Nothing Then
                g_ScanInProcess = bStartingCaptureState
                Return False
            End If

            g_Component.GetCurrentDataRow(drComp)

            If drComp Is Nothing Then
                g_ScanInProcess = bStartingCaptureState
                Return False
            End If


            If ConvertToString(drSeq("Side")) = "Top" Then
                bFront = True
            Else
                bFront = False
            End If

            If (bFront = False) Then
                sColumnName = "BottomPin"
            Else
                If (bFront = True) Then
                    sColumnName = "TopPin"
                Else
                    sColumnName = "TopPin"
                End If
            End If

            ' Component and non-component sequences build the same pin query; the two branches
            ' differ only in keyword case.
            If (ConvertToString(drSeq("Type")) = "Components") Then

                If drCurrentPin Is Nothing Then

                    'Get pin number
                    sStoredPinNumber = ConvertToString((cboPinHeight.SelectedIndex + 1))

                    ' With no list selection, SelectedIndex is -1, so the number becomes 0 and the
                    ' current g_Pin row's PinNumber is used instead. Index 2 gives pin 3 directly.
                    If (ConvertToInteger(sStoredPinNumber) < 1) Then
                        ' There is no pin number selected from the Pin Height Control Box.
                        ' Get the first pin in the list for this component.
                        g_Pin.GetCurrentDataRow(drPin)

                        If Not drPin Is Nothing Then
                            sStoredPinNumber = ConvertToString(drPin("PinNumber"))
                        End If

                        drPin = Nothing
                    End If
                Else
                    sStoredPinNumber = ConvertToString(drCurrentPin("PinNumber"))
                End If

                ' If neither the list nor the current pin row yields a number of 1 or more, there
                ' is no pin to preview.
                If (ConvertToInteger(sStoredPinNumber) < 1) Then
                    g_ScanInProcess = bStartingCaptureState
                    Return False
                End If


                sSql = "SELECT * FROM Pins where Pins.CompNetId = " & ConvertToString(drComp("CompNetId")) & " and PinNumber = " & sStoredPinNumber
            Else
                If drCurrentPin Is Nothing Then

                    'Get pin number
                    sStoredPinNumber = ConvertToString((cboPinHeight.SelectedIndex + 1))

                    If (ConvertToInteger(sStoredPinNumber) < 1) Then
                        ' There is no pin number selected from the Pin Height Control Box.
                        ' Get the first pin in the list for this component.
                        g_Pin.GetCurrentDataRow(drPin)

                        If Not drPin Is Nothing Then
                            sStoredPinNumber = ConvertToString(drPin("PinNumber"))
                        End If

                        drPin = Nothing
                    End If
                Else
                    sStoredPinNumber = ConvertToString(drCurrentPin("PinNumber"))
                End If

                If (ConvertToInteger(sStoredPinNumber) < 1) Then
                    g_ScanInProcess = bStartingCaptureState
                    Return False
                End If


                sSql = "SELECT * FROM Pins WHERE Pins.CompNetId = " & ConvertToString(drComp("CompNetId")) & " AND PinNumber = " & sStoredPinNumber
            End If


            'GET PIN ID
            If drCurrentPin Is Nothing Then

                ' A row passed in by the caller skips this lookup and is used as is. Its PinId is
                ' not checked against the current component.
                If (g_Pin Is Nothing) Then
                    g_ScanInProcess = bStartingCaptureState
                    Return False
                End If

                dtComp = New DataTable

                g_Pin.ExecuteQuery(sSql, dtComp)

                If (dtComp Is Nothing) Then
                    g_ScanInProcess = bStartingCaptureState
                    Return False
                End If

                ' Only the first matching pin row is used.
                If (dtComp.Rows.Count <= 0) Then
                    g_ScanInProcess = bStartingCaptureState
                    Return False
                End If

                drPin = dtComp.Rows(0)

                If drPin Is Nothing Then
                    g_ScanInProcess = bStartingCaptureState
                    Return False
                End If
            Else
                drPin = drCurrentPin
            End If

            ' Ranges are ordered by RangeNumber so that row 0, the one previewed, is the
            ' lowest-numbered range.
            sSql = "SELECT * FROM Ranges WHERE Ranges.PinId = " & ConvertToString(drPin("PinId")) & " ORDER BY RangeNumber"

            If (g_Range Is Nothing) Then
                g_ScanInProcess = bStartingCaptureState
                Return False
            End If

            Dim dtRange As DataTable = New DataTable

            g_Range.ExecuteQuery(sSql, dtRange)

            If (dtRange Is Nothing) Then
                g_ScanInProcess = bStartingCaptureState
                Return False
            End If

            If (dtRange.Rows.Count <= 0) Then
                g_ScanInProcess = bStartingCaptureState
                Return False
            End If

            drRange = dtRange.Rows(0)

            If drRange Is Nothing Then
                g_ScanInProcess = bStartingCaptureState
                Return False
            End If

            ' The preview update runs with the busy flag cleared, whatever the caller had set.
            g_ScanInProcess = False

            g_Dorrovel.SetPreviewTab()

            ' Z motor power is turned off just for the preview update and turned back on right
            ' after it.
            DoScanZMotorPower(False)
            bRet = g_Dorrovel.UpdatePreviewSignature(drComp, drPin, drRange, False, bDisableControls)
            DoScanZMotorPower(True)

            ' A False result from the preview update still makes this function return True. False
            ' from this function comes only from a missing row or object, or from an exception.
            If Not bRet Then
                g_ScanInProcess = bStartingCaptureState
                Return True
            End If

            'Release object references
            drComp = Nothing
            drSeq = Nothing

            ' dtComp exists only when the pin row was looked up, so it is disposed only then.
            If Not dtComp Is Nothing Then
                dtComp.Dispose()
            End If

            dtRange.Dispose()

            g_ScanInProcess = bStartingCaptureState
            Return True
        Catch ex As Exception
            DisplayException(ex)
            g_ScanInProcess = bStartingCaptureState
            Return False
        End Try
    End Function

#End Region

#Region "Change Probe Left/Change Probe Right"

    ''' <summary>
    ''' Switches to the left probe in up to three stages. On DH2 machines it sets the lights from
    ''' Brightness2. On two-head machines it zeroes both Z axes and then sends the first head to XY
    ''' 0,0 while the second keeps its place. On two-pin machines it zeroes both Z axes. A prober
    ''' error ends the switch at that stage.
    ''' </summary>
    Private Sub ChangeProbeLeft(ByVal tabImage As Tabs, Optional ByVal bCameraMode As Boolean = True, Optional ByVal bOffset As Boolean = False)
        Dim iQueryResult As Integer
        Dim sProberType As String
        Dim nudBrightnessValue As Decimal
        Dim dX As Double
        Dim dY2 As Double
        Dim dX2 As Double
        Dim dY As Double
        Dim proberError As TaltaRio.Prober.ProberError

        Try

            ' The prober type is read even when g_Prober is Nothing. It is passed to every
            ' brightness registry lookup below.
            sProberType = GetProberType()

            If (g_Prober Is Nothing) Then Exit Sub

            ' If a tab is active, set the camera we are using and the code will handle
            ' it for us.
            SetCameraControls()

            If IsDH2() = True Then
                If tabImage = Tabs.Camera Then
                    ' Set the face brightness on the camera window tab.
                    nudBrightnessValue = CDec(StringToLong(GetRegKey("Brightness2", "0", sProberType, Nothing)))

                    ' On the camera tab the left brightness goes to LightControl's second
                    ' argument, with 0 as the first. The right-probe switch uses the reverse
                    ' order.
                    proberError = g_Prober.LightControl(0, CInt(nudBrightnessValue))

                    If proberError <> TaltaRio.Prober.ProberError.None Then Exit Sub

                    ' The box is disabled, set to 0 and then to the stored value, so the value
                    ' always changes and NumericUpDown raises ValueChanged even when the stored
                    ' value equals the current one. It is then re-enabled.
                    nudCameraBrightness.Enabled = False
                    nudCameraBrightness.Value = 0
                    nudCameraBrightness.Value = nudBrightnessValue
                    nudCameraBrightness.Enabled = True
                Else
                    ' Turn off camera lights so we can prevent heating problems.
                    proberError = g_Prober.LightControl(-1, CInt(StringToLong(GetRegKey("Brightness2", "0", sProberType, Nothing))))

                    If proberError <> TaltaRio.Prober.ProberError.None Then Exit Sub
                End If
            End If

            If IsTwoHeadProber() Then
                ' Both Z axes go to zero before any XY travel, so the heads move in XY only after
                ' this Z move succeeds.
                proberError = g_Prober.MoveZZPosition(0, 0, TaltaRio.Prober.ProberSlot.Front, False, False)

                If proberError <> TaltaRio.Prober.ProberError.None Then Exit Sub

                ' Find out where we are.
                proberError = g_Prober.QueryXYXY(dX, dY, dX2, dY2, False, -1, False)

                If proberError <> TaltaRio.Prober.ProberError.None Then
                    DisplayMessage(g_Prober.ErrorMessage(proberError), MsgBoxStyle.OkOnly, "Change Probe Left", True)
                    Exit Sub
                End If

                ' The first head is sent to 0,0, while the second is given back the position just
                ' queried, so only the first head travels.
                proberError = g_Prober.MoveXYXYPosition(0, 0, dX2, dY2, False, Nothing, False, False, True, True, False)

                If proberError <> TaltaRio.Prober.ProberError.None Then
                    DisplayMessage(g_Prober.ErrorMessage(proberError), MsgBoxStyle.Critical, "Change Probe Left", True)

                    Exit Sub
                End If

                If bCameraMode Then
                    ' Image index 1 is shown for the left probe, matching the focus handlers,
                    ' where the non-right probe uses index 1.
                    DisplayCameraImage(tabImage, iQueryResult, 1)
                End If

                GetXYZPosition()
            End If  ' IsTwoHeadProber()

            If IsTwoPin() Then
                ' On a machine that is both two-head and two-pin, this Z move runs a second time.
                proberError = g_Prober.MoveZZPosition(0, 0, TaltaRio.Prober.ProberSlot.Front, False, False)

                If proberError <> TaltaRio.Prober.ProberError.None Then Exit Sub
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors ChangeProbeLeft for the right probe. It uses the Brightness registry value and
    ''' passes the brightness as LightControl's first argument. The first head keeps its place while
    ''' the second goes to the converted origin, and image index 0 is shown. Its two-pin stage also
    ''' redoes the camera controls, lights and display.
    ''' </summary>
    Private Sub ChangeProbeRight(ByVal tabImage As Tabs, Optional ByVal bCameraMode As Boolean = True, Optional ByVal bOffset As Boolean = False)
        Dim iQueryResult As Integer
        Dim sProberType As String
        Dim nudBrightnessValue As Decimal
        Dim dX As Double, dY As Double, dX2 As Double, dY2 As Double
        Dim proberError As TaltaRio.Prober.ProberError

        Try

            sProberType = GetProberType()

            If (g_Prober Is Nothing) Then Exit Sub

            ' If a tab is active, set the camera we are using and the code will handle
            ' it for us.
            SetCameraControls()

            If IsDH2() = True Then
                If tabImage = Tabs.Camera Then

                    ' Set the face brightness on the camera window tab.
                    nudBrightnessValue = CDec(StringToLong(GetRegKey("Brightness", "0", sProberType, Nothing)))

                    ' The right brightness goes to the first argument and 0 to the second, the
                    ' reverse of the left switch.
                    proberError = g_Prober.LightControl(CInt(nudBrightnessValue), 0)

                    If proberError <> TaltaRio.Prober.ProberError.None Then Exit Sub

                    nudCameraBrightness.Enabled = False
                    nudCameraBrightness.Value = 0
                    nudCameraBrightness.Value = nudBrightnessValue
                    nudCameraBrightness.Enabled = True
                Else
                    ' Turn off camera lights so we can prevent heating problems.
                    proberError = g_Prober.LightControl(CInt(StringToLong(GetRegKey("Brightness", "0", sProberType, Nothing))), -1)

                    If proberError <> TaltaRio.Prober.ProberError.None Then Exit Sub
                End If
            End If

            ' This code is executed for two pin systems and 2 head systems.
            If IsTwoHeadProber() Then

                proberError = g_Prober.MoveZZPosition(0, 0, TaltaRio.Prober.ProberSlot.Front, False, False)

                If proberError <> TaltaRio.Prober.ProberError.None Then Exit Sub

                ' Find out where we are.
                proberError = g_Prober.QueryXYXY(dX, dY, dX2, dY2, False, -1, False)

                If proberError <> TaltaRio.Prober.ProberError.None Then
                    DisplayMessage(g_Prober.ErrorMessage(proberError), MsgBoxStyle.OkOnly, "Change Probe Right", True)
                    Exit Sub
                End If

                ' The second head's target starts at zero and is passed through ConvertXY2ToXY1
                ' before the move. The first head is given back its queried position.
                dX2 = 0
                dY2 = 0

                g_Prober.ConvertXY2ToXY1(dX2, dY2, False)

                proberError = g_Prober.MoveXYXYPosition(dX, dY, dX2, dY2, False, Nothing, False, False, True, True, False)

                If proberError <> TaltaRio.Prober.ProberError.None Then
                    DisplayMessage(g_Prober.ErrorMessage(proberError), MsgBoxStyle.Critical, "Change Probe Right", True)
                    Exit Sub
                End If

                ' Set the controls in the display window

                If bCameraMode Then
                    ' Image index 0 belongs to the right probe, as in the focus handlers.
                    DisplayCameraImage(tabImage, iQueryResult, 0)
                End If

                GetXYZPosition()
            End If

            If IsTwoPin() Then
                ' Two-pin machines redo the camera controls and lights here. On a DH2 two-pin
                ' machine, both this stage and the DH2 block above call LightControl in one
                ' switch.
                SetCameraControls()

                ' Set the face brightness on the camera window tab.
                If tabImage = Tabs.Camera Then
                    nudBrightnessValue = CDec(StringToLong(GetRegKey("Brightness", "0", sProberType, Nothing)))

                    ' Unlike the DH2 block, the brightness box is not disabled around this change.
                    proberError = g_Prober.LightControl(-1, 0)

                    If proberError <> TaltaRio.Prober.ProberError.None Then Exit Sub

                    ' Setting 0 first ensures ValueChanged fires for the stored value.
                    nudCameraBrightness.Value = 0
                    nudCameraBrightness.Value = nudBrightnessValue
                Else
                    ' Turn off camera lights so we can prevent heating problems.
                    proberError = g_Prober.LightControl(CInt(StringToLong(GetRegKey("Brightness", "0", sProberType, Nothing))), -1)

                    If proberError <> TaltaRio.Prober.ProberError.None Then Exit Sub
                End If

                ' Update the z1 and z2 values.
                proberError = g_Prober.MoveZZPosition(0, 0, TaltaRio.Prober.ProberSlot.Front, False, False)

                If proberError <> TaltaRio.Prober.ProberError.None Then Exit Sub

                ' The image and position are refreshed only after the Z move succeeds, so a failed
                ' move leaves them as they were.
                If bCameraMode Then
                    DisplayCameraImage(tabImage, iQueryResult, 0)
                End If

                GetXYZPosition()
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Switches to the left probe from the Offset tab, then reloads that tab's offset for the
    ''' current slot, keyed with 1. m_bProbeChanging stops a repeated or nested switch while one is
    ''' running.
    ''' </summary>
    Private Sub rbOffsetProbeLeft_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rbOffsetProbeLeft.Click
        Try
            If Not m_bProbeChanging Then

                m_bProbeChanging = True

                ' The Z1 image is disabled for the switch and re-enabled only when the form ends
                ' up in Camera mode. In Prober mode the switch runs without the camera, then the
                ' mode is changed to Camera and the image re-enabled. Any other mode text leaves
                ' the image disabled.
                Z1ImageEnable(False)
                Select Case (cboMode.Text)

                    Case "Camera"
                        ChangeProbeLeft(Tabs.Offset, True, True)
                        GetRegOffsetForOffsetTab(cboSlot.Text, 1)
                        Z1ImageEnable(True)
                    Case Else
                        ChangeProbeLeft(Tabs.Offset, False, True)
                        GetRegOffsetForOffsetTab(cboSlot.Text, 1)

                End Select

                ' Prober mode is not kept after a switch from this tab; the mode is forced back to
                ' Camera.
                Select Case (cboMode.Text)
                    Case "Prober"
                        cboMode.Text = "Camera"
                        Z1ImageEnable(True)
                        cboMode.Update()
                End Select

                ' This repeats the check above for machines that are not two-pin. It acts only if
                ' the mode text still reads "Prober".
                If Not IsTwoPin() Then
                    Select Case (cboMode.Text)
                        Case "Prober"
                            cboMode.Text = "Camera"
                            Z1ImageEnable(True)
                            cboMode.Update()
                    End Select
                End If
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try

        ' The flag is cleared outside the Try, so a switch that threw cannot leave later clicks
        ' blocked.
        m_bProbeChanging = False

    End Sub

End Class
