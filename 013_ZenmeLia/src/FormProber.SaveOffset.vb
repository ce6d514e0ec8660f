Option Strict Off
Option Explicit On

Imports TaltaRio.Prober

Partial Public Class FormProber
    Inherits System.Windows.Forms.Form

    Private Sub btnSaveOffset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveOffset.Click
        Dim strProberType As String
        Dim pp As TaltaRio.Prober.ProberSlot
        Dim MaxZTravel As Double
        Dim CameraZOffset As Double
        Dim CameraZOffset2 As Double
        Dim CameraDeltaXOffset As Double
        Dim CameraDeltaXOffset2 As Double
        Dim CameraDeltaYOffset As Double
        Dim CameraDeltaYOffset2 As Double

        Dim ProberDeltaXOffset As Double
        Dim ProberDeltaYOffset As Double
        Dim ProberDeltaXOffset2 As Double
        Dim ProberDeltaYOffset2 As Double

        ' The prober type names the registry section that receives the slot offsets. pp supplies
        ' the maximum Z travel and names the slot level in the Z error messages.
        strProberType = Me.GetProberType()
        pp = Me.GetProberSlot(True)

        Try
            ' All offsets below are differences in microns. For example, a MaxZTravel of 50000
            ' with a touchdown reading of 48000 gives a Z offset of 2000.
            MaxZTravel = g_Prober.GetMaximumZTravelMicrons(pp)

            ' These are read from the second position for both prober kinds. In the single-pin
            ' case they give the Z2 X/Y offsets, and they also feed the X/Y deltas computed after
            ' the save.
            ProberDeltaXOffset = m_XYPosition2.CameraX
            ProberDeltaYOffset = m_XYPosition2.CameraY
            ProberDeltaXOffset2 = m_XYPosition2.ProberX
            ProberDeltaYOffset2 = m_XYPosition2.ProberY

            If IsTwoPin() Then
                ' For two pin components, calculate offset from average of the positions
                CameraDeltaXOffset = m_XYPosition.CameraX - ((m_XYPosition.ProberX + m_XYPosition2.ProberX + m_XYPosition3.CameraX + m_XYPosition3.ProberX) / 4)
                ' The first X/Y offset is the first camera reading minus the mean of four probe
                ' points. For example, probe X values of 100, 200, 300 and 400 average to 250, so
                ' a CameraX of 10250 gives 10000.
                CameraDeltaYOffset = m_XYPosition.CameraY - ((m_XYPosition.ProberY + m_XYPosition2.ProberY + m_XYPosition3.CameraY + m_XYPosition3.ProberY) / 4)

                ' Math.Atan2 takes the X difference first, so each angle is measured from the Y
                ' axis. The two angles are averaged arithmetically, converted to degrees and
                ' shifted by 180. If both differences point straight along +Y, both angles are 0
                ' and the stored value is 180.
                CameraDeltaXOffset2 = Math.Atan2(m_XYPosition.ProberX - m_XYPosition3.CameraX, m_XYPosition.ProberY - m_XYPosition3.CameraY)
                CameraDeltaXOffset2 = CameraDeltaXOffset2 + Math.Atan2(m_XYPosition3.ProberX - m_XYPosition2.ProberX, m_XYPosition3.ProberY - m_XYPosition2.ProberY)
                CameraDeltaXOffset2 = CameraDeltaXOffset2 / 2
                CameraDeltaXOffset2 = CameraDeltaXOffset2 * (180 / System.Math.PI)
                CameraDeltaXOffset2 = CameraDeltaXOffset2 + 180

                ' The second value is the mean length of two point-to-point spans, less the
                ' constant 25400. For example, spans of 25500 and 25300 average to 25400, so the
                ' stored value is 0.
                CameraDeltaYOffset2 = Math.Sqrt((m_XYPosition2.ProberX - m_XYPosition.ProberX) ^ 2 + (m_XYPosition2.ProberY - m_XYPosition.ProberY) ^ 2)
                CameraDeltaYOffset2 = CameraDeltaYOffset2 + Math.Sqrt((m_XYPosition3.ProberX - m_XYPosition3.CameraX) ^ 2 + (m_XYPosition3.ProberY - m_XYPosition3.CameraY) ^ 2)
                CameraDeltaYOffset2 = CameraDeltaYOffset2 / 2
                CameraDeltaYOffset2 = CameraDeltaYOffset2 - 25400

                ' Note: Z offset is from touchdown to the top of the board on the chuck
                CameraZOffset = MaxZTravel - m_ZOffsetDown
                ' the 2nd Z offset point should be very near the 1st point
                CameraZOffset2 = 0

                ' In the two-pin case no X/Y delta is calculated. The displayed and stored X/Y
                ' deltas are 0, and the Z delta keeps whatever value the field already held.
                m_XYZOffsetDelta.XOffset = 0
                m_XYZOffsetDelta.YOffset = 0
            Else
                ' In the single-pin case the offset is the distance from probe to camera. For
                ' example, a CameraX of 12000 with a ProberX of 2000 gives 10000.
                CameraDeltaXOffset = m_XYPosition.CameraX - m_XYPosition.ProberX
                CameraDeltaYOffset = m_XYPosition.CameraY - m_XYPosition.ProberY

                ' Note: Z offset is from touchdown to the top of the board on the chuck
                CameraZOffset = MaxZTravel - m_ZOffsetDown

                ' The second X/Y offset is taken from the second taught pair alone, in the same
                ' camera-minus-probe form.
                CameraDeltaXOffset2 = ProberDeltaXOffset - ProberDeltaXOffset2
                CameraDeltaYOffset2 = ProberDeltaYOffset - ProberDeltaYOffset2

                ' Each Z offset comes from its own touchdown reading, so the two heads can differ
                ' in height.
                CameraZOffset2 = MaxZTravel - m_ZOffsetDown2
            End If

            ' Each check that fails shows its message and returns before anything is written, so
            ' registry values and fields keep their earlier values. A two-pin prober that is not
            ' two-headed skips all checks.
            If IsTwoHeadProber() Then
                ' 2 headed probers check both positions (Z1X, Z1Y, Z1Z, Z2X, Z2Y and Z2Z)
                If CameraDeltaXOffset < cXOffsetMin Or CameraDeltaXOffset > cXOffsetMax Then
                    DisplayMessage("The Z1 X Camera Offset of " & g_Dorrovel.ConvertUOM(CameraDeltaXOffset, g_Dorrovel.m_UnitOfMeasure, "Microns") & _
                                    " is invalid. It must be between " & g_Dorrovel.ConvertUOM(cXOffsetMin, g_Dorrovel.m_UnitOfMeasure, "Microns") & _
                                    " and " & g_Dorrovel.ConvertUOM(cXOffsetMax, g_Dorrovel.m_UnitOfMeasure, "Microns") & _
                                    ". Set the positions again and then click Save.", MsgBoxStyle.OkOnly, "Camera Offset", False)

                    Exit Sub
                End If

                ' For the Z1 Y offset the limits are negated and swapped. With limits of 1000 and
                ' 5000, only values from -5000 to -1000 pass.
                If CameraDeltaYOffset < -cYOffsetMax Or CameraDeltaYOffset > -cYOffsetMin Then
                    ' The range in the message is shown as -cYOffsetMin then -cYOffsetMax,
                    ' matching the negated limits used in the check above.
                    DisplayMessage("The Z1 Y Camera Offset of " & g_Dorrovel.ConvertUOM(CameraDeltaYOffset, g_Dorrovel.m_UnitOfMeasure, "Microns") & _
                                    " is invalid. It must be between " & g_Dorrovel.ConvertUOM(-cYOffsetMin, g_Dorrovel.m_UnitOfMeasure, "Microns") & _
                                    " and " & g_Dorrovel.ConvertUOM(-cYOffsetMax, g_Dorrovel.m_UnitOfMeasure, "Microns") & _
                                    ". Set the positions again and then click Save.", MsgBoxStyle.OkOnly, "Camera Offset", False)

                    Exit Sub
                End If

                ' The same inverted Z comparison is used for every Z check. A value passes only
                ' when it is at most cZOffsetMin and at least cZOffsetMax.
                If CameraZOffset > cZOffsetMin Or CameraZOffset < cZOffsetMax Then
                    DisplayMessage("The Z1 Z Offset of " & g_Dorrovel.ConvertUOM(CameraZOffset, g_Dorrovel.m_UnitOfMeasure, "Microns") & _
                                    " is invalid. It must be between " & g_Dorrovel.ConvertUOM(cZOffsetMin, g_Dorrovel.m_UnitOfMeasure, "Microns") & _
                                    " and " & g_Dorrovel.ConvertUOM(cZOffsetMax, g_Dorrovel.m_UnitOfMeasure, "Microns") & _
                                    ". Verify the board is mounted at the " & pp.ToString & _
                                    " slot level and the probe tip is just touching the board," & _
                                    " then perform Offset again.", MsgBoxStyle.OkOnly, "Camera Offset", False)

                    Exit Sub
                End If

                ' The Z2 X and Y offsets are checked against the unnegated limits, unlike the Z1 Y
                ' check.
                If CameraDeltaXOffset2 < cXOffsetMin Or CameraDeltaXOffset2 > cXOffsetMax Then
                    DisplayMessage("The Z2 X Camera Offset of " & g_Dorrovel.ConvertUOM(CameraDeltaXOffset2, g_Dorrovel.m_UnitOfMeasure, "Microns") & _
                                    " is invalid. It must be between " & g_Dorrovel.ConvertUOM(cXOffsetMin, g_Dorrovel.m_UnitOfMeasure, "Microns") & _
                                    " and " & g_Dorrovel.ConvertUOM(cXOffsetMax, g_Dorrovel.m_UnitOfMeasure, "Microns") & _
                                    ". Set the positions again and then click Save.", MsgBoxStyle.OkOnly, "Camera Offset", True)

                    Exit Sub
                End If

                If CameraDeltaYOffset2 < cYOffsetMin Or CameraDeltaYOffset2 > cYOffsetMax Then
                    DisplayMessage("The Z2 Y Camera Offset of " & g_Dorrovel.ConvertUOM(CameraDeltaYOffset2, g_Dorrovel.m_UnitOfMeasure, "Microns") & _
                                    " is invalid. It must be between " & g_Dorrovel.ConvertUOM(cYOffsetMin, g_Dorrovel.m_UnitOfMeasure, "Microns") & _
                                    " and " & g_Dorrovel.ConvertUOM(cYOffsetMax, g_Dorrovel.m_UnitOfMeasure, "Microns") & _
                                    ". Set the positions again and then click Save.", MsgBoxStyle.OkOnly, "Camera Offset", False)

                    Exit Sub
                End If

                If CameraZOffset2 > cZOffsetMin Or CameraZOffset2 < cZOffsetMax Then
                    DisplayMessage("The Z2 Z Offset of " & g_Dorrovel.ConvertUOM(CameraZOffset2, g_Dorrovel.m_UnitOfMeasure, "Microns") & _
                                    " is invalid. It must be between " & g_Dorrovel.ConvertUOM(cZOffsetMin, g_Dorrovel.m_UnitOfMeasure, "Microns") & _
                                    " and " & g_Dorrovel.ConvertUOM(cZOffsetMax, g_Dorrovel.m_UnitOfMeasure, "Microns") & _
                                    ". Verify the board is mounted at the " & pp.ToString & _
                                    " slot level and the probe tip is just touching the board," & _
                                    " then perform Offset again.", MsgBoxStyle.OkOnly, "Camera Offset", False)

                    Exit Sub
                End If
            ElseIf IsTwoPin() Then
            Else
                ' single head probers only check one position (X, Y and Z)
                If CameraDeltaXOffset < cXOffsetMin Or CameraDeltaXOffset > cXOffsetMax Then
                    DisplayMessage("The X Camera Offset of " & g_Dorrovel.ConvertUOM(CameraDeltaXOffset, g_Dorrovel.m_UnitOfMeasure, "Microns") & _
                                    " is invalid. It must be between " & g_Dorrovel.ConvertUOM(cXOffsetMin, g_Dorrovel.m_UnitOfMeasure, "Microns") & _
                                    " and " & g_Dorrovel.ConvertUOM(cXOffsetMax, g_Dorrovel.m_UnitOfMeasure, "Microns") & _
                                    ". Set the positions again and then click Save.", MsgBoxStyle.OkOnly, "Camera Offset", False)

                    Exit Sub
                End If

                If CameraDeltaYOffset < cYOffsetMin Or CameraDeltaYOffset > cYOffsetMax Then
                    DisplayMessage("The Y Camera Offset of " & g_Dorrovel.ConvertUOM(CameraDeltaYOffset, g_Dorrovel.m_UnitOfMeasure, "Microns") & _
                                    " is invalid. It must be between " & g_Dorrovel.ConvertUOM(cYOffsetMin, g_Dorrovel.m_UnitOfMeasure, "Microns") & _
                                    " and " & g_Dorrovel.ConvertUOM(cYOffsetMax, g_Dorrovel.m_UnitOfMeasure, "Microns") & _
                                    ". Set the positions again and then click Save.", MsgBoxStyle.OkOnly, "Camera Offset", False)

                    Exit Sub
                End If

                If CameraZOffset > cZOffsetMin Or CameraZOffset < cZOffsetMax Then
                    DisplayMessage("The Z Offset of " & g_Dorrovel.ConvertUOM(CameraZOffset, g_Dorrovel.m_UnitOfMeasure, "Microns") & _
                                    " is invalid. It must be between " & g_Dorrovel.ConvertUOM(cZOffsetMin, g_Dorrovel.m_UnitOfMeasure, "Microns") & _
                                    " and " & g_Dorrovel.ConvertUOM(cZOffsetMax, g_Dorrovel.m_UnitOfMeasure, "Microns") & _
                                    ". Verify the board is mounted at the " & pp.ToString & _
                                    " slot level and the probe tip is just touching the board," & _
                                    " then perform Offset again.", MsgBoxStyle.OkOnly, "Camera Offset", False)

                    Exit Sub
                End If
            End If

            ' The wait cursor is restored just before homing, so it covers only the registry
            ' writes and the display updates.
            g_Dorrovel.Cursor = Cursors.WaitCursor

            ' The limits and options 6 to 11 are written back as they were read. The call rebuilds
            ' the defaults string without changing those values.
            g_Defaults.SetProberDefaults(cXOffsetMin, cXOffsetMax, cYOffsetMin, cYOffsetMax, cZOffsetMin, cZOffsetMax, ConvertToBoolean(g_OptProber(6)), _
                                              ConvertToBoolean(g_OptProber(7)), ConvertToBoolean(g_OptProber(8)), ConvertToBoolean(g_OptProber(9)), ConvertToBoolean(g_OptProber(10)), ConvertToBoolean(g_OptProber(11)))

            ' The defaults string is stored first and then split on tabs into g_OptProber, so
            ' later reads of g_OptProber match the stored text.
            SetRegKey("Prober", g_Defaults.GetProberDefaults(), "Options", Nothing)
            g_OptProber = Split(g_Defaults.GetProberDefaults(), vbTab)

            ' The offsets are copied to the fields only after every check has passed. The display
            ' code at the end of this method reads them from the fields.
            m_XYZOffset.XOffset = CameraDeltaXOffset
            m_XYZOffset.YOffset = CameraDeltaYOffset
            m_XYZOffset.ZOffset = CameraZOffset
            m_XYZOffset2.XOffset = CameraDeltaXOffset2
            m_XYZOffset2.YOffset = CameraDeltaYOffset2
            m_XYZOffset2.ZOffset = CameraZOffset2

            ' Each offset set is saved as three tab-separated numbers in X, Y, Z order, under the
            ' prober type's section.
            SetRegKey(cboSlot.Text, DoubleToString(m_XYZOffset.XOffset) & vbTab & DoubleToString(m_XYZOffset.YOffset) & vbTab & DoubleToString(m_XYZOffset.ZOffset), strProberType, Nothing)
            SetRegKey(cboSlot.Text & "2", DoubleToString(m_XYZOffset2.XOffset) & vbTab & DoubleToString(m_XYZOffset2.YOffset) & vbTab & DoubleToString(m_XYZOffset2.ZOffset), strProberType, Nothing)

            If IsTwoPin() Then
            Else
                ' The X delta adds the second position's CameraX while the Y delta subtracts its
                ' CameraY. The Z delta is the first touchdown reading minus the second. For
                ' example, readings of 500 and 450 give 50.
                m_XYZOffsetDelta.XOffset = m_XYPosition.CameraX + ProberDeltaXOffset
                m_XYZOffsetDelta.YOffset = m_XYPosition.CameraY - ProberDeltaYOffset
                m_XYZOffsetDelta.ZOffset = m_ZOffsetDown - m_ZOffsetDown2
            End If

            ' The deltas are shown and applied before they are written to the slot's "Delta"
            ' value.
            DisplayDeltaOffsets(m_XYZOffsetDelta.XOffset, m_XYZOffsetDelta.YOffset, m_XYZOffsetDelta.ZOffset)
            SetOffsetDeltas()

            SetRegKey(cboSlot.Text & "Delta", DoubleToString(m_XYZOffsetDelta.XOffset) & vbTab & DoubleToString(m_XYZOffsetDelta.YOffset) & vbTab & DoubleToString(m_XYZOffsetDelta.ZOffset), strProberType, Nothing)

            ' The button stays disabled after a successful save. Nothing in this method enables it
            ' again.
            btnSaveOffset.Enabled = False
            m_HaveOffset = True

            Me.ClearAlignment()

            g_Dorrovel.Cursor = Cursors.Default

            ' If homing fails, the method returns here, so the teach height tab and the offset
            ' display are not refreshed. The offsets are already saved at that point.
            If IsTwoHeadProber() Then
                ' While moving the arm to the ZZ1 position we could loose homing since the
                ' homing switch is between slots 1 and 2 if arm was left in slot 2.
                If Not Me.ProberInitHome(False, False) Then
                    Exit Sub
                End If
            Else
                ' Single-head probers pass True as the first argument, while two-head probers pass
                ' False.
                If Not Me.ProberInitHome(True, False) Then
                    Exit Sub
                End If
            End If

            Me.InitTeachHeightTab()

            ' The shown offsets follow the active camera: the first set for the lower camera and
            ' the second set otherwise. The displayed X/Y extra values are always 0.
            If Me.GetCamera() = Camera.Lower Then
                Me.DisplayXYOffsets(m_XYZOffset.XOffset, m_XYZOffset.YOffset, 0, 0)
                Me.DisplayZOffset(m_XYZOffset.ZOffset)
            Else
                Me.DisplayXYOffsets(m_XYZOffset2.XOffset, m_XYZOffset2.YOffset, 0, 0)
                Me.DisplayZOffset(m_XYZOffset2.ZOffset)
            End If

        Catch ex As Exception
            ' Any failure in the calculation, the registry writes or homing ends up here. This can
            ' leave earlier registry writes in place.
            g_Dorrovel.Cursor = Cursors.Default
            DisplayException(ex)
        End Try
    End Sub

    '=====================================================================================
    ' Procedure:   GetPinTestProbeXY
    '
    ' Description: This gets the X and Y values for the given pin of the given component's
    '              footprint.  These values are converted to the current unit of measure.
    '-------------------------------------------------------------------------------------
    ' Parameters:  iPinNumber  - the Teach Pin Number (1 - # of pins)
    '              dX, dY      - The x & y value of the selected pin
    '              bSignal     - The signal flag of the selected pin
    '
    ' Returns:     none
    '-------------------------------------------------------------------------------------
    Private Sub GetPinTestProbeXY(ByVal iPinNumber As Integer, ByRef dX As Double, ByRef dY As Double, ByRef bSignal As Boolean)
        Dim drFound As DataRow = Nothing
        Dim dtFound As DataTable

        Try
            ' Every failure path sets dX and dY to 0 but leaves bSignal and the teach fields as
            ' they were, so callers cannot tell a missing pin from one taught at the origin.
            If g_Pin Is Nothing Then
                dX = 0
                dY = 0

                Exit Sub
            End If

            dtFound = New DataTable
            ' The query selects a single pin of the current component by component id and pin
            ' number.
            Call g_Pin.ExecuteQuery("SELECT * FROM Pins WHERE CompNetId = " & g_Component.GetId() & " AND PinNumber = " & ConvertToString(iPinNumber), dtFound)

            If dtFound Is Nothing Then
                dX = 0
                dY = 0

                Exit Sub
            End If

            ' No match and more than one match are handled the same way, as an empty result.
            If dtFound.Rows.Count <> 1 Then
                dX = 0
                dY = 0

                Exit Sub
            End If

            drFound = dtFound.Rows(0)

            If drFound Is Nothing Then
                dX = 0
                dY = 0

                Exit Sub
            End If

            ' Coordinates are stored in microns. Each one is converted to the current unit of
            ' measure as a string and parsed back to a Double.
            If IsTwoPin() Then
                ' For two-pin components both coordinate pairs are cached in the teach fields. dX
                ' and dY hold the pair for the selected probe, which is Z2 when the left probe is
                ' checked.
                If rbTeachProbeLeft.Checked Then
                    m_dTeachZ1X = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drFound.Item("Z1X")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                    m_dTeachZ1Y = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drFound.Item("Z1Y")), "Microns", g_Dorrovel.m_UnitOfMeasure))

                    dX = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drFound.Item("Z2X")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                    dY = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drFound.Item("Z2Y")), "Microns", g_Dorrovel.m_UnitOfMeasure))

                    m_dTeachZ2X = dX
                    m_dTeachZ2Y = dY

                    ' The left probe reports the inverse of the stored flag. A Z1Signal of True
                    ' gives False here.
                    bSignal = Not ConvertToBoolean(drFound.Item("Z1Signal"))
                Else
                    m_dTeachZ2X = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drFound.Item("Z2X")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                    m_dTeachZ2Y = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drFound.Item("Z2Y")), "Microns", g_Dorrovel.m_UnitOfMeasure))

                    dX = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drFound.Item("Z1X")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                    dY = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drFound.Item("Z1Y")), "Microns", g_Dorrovel.m_UnitOfMeasure))

                    m_dTeachZ1X = dX
                    m_dTeachZ1Y = dY

                    bSignal = ConvertToBoolean(drFound.Item("Z1Signal"))
                End If
            Else
                ' Without two pins, the probe-to-column mapping and signal flag are the same, but
                ' the teach fields are not updated.
                If rbTeachProbeLeft.Checked Then
                    dX = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drFound.Item("Z2X")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                    dY = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drFound.Item("Z2Y")), "Microns", g_Dorrovel.m_UnitOfMeasure))

                    bSignal = Not ConvertToBoolean(drFound.Item("Z1Signal"))
                Else
                    dX = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drFound.Item("Z1X")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                    dY = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drFound.Item("Z1Y")), "Microns", g_Dorrovel.m_UnitOfMeasure))

                    bSignal = ConvertToBoolean(drFound.Item("Z1Signal"))
                End If
            End If

            ' The table is released only on the success path. The early exits return before this
            ' point.
            drFound = Nothing
            dtFound.Clear()
            dtFound.Dispose()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btnReset_Click(sender As System.Object, e As System.EventArgs) Handles btnReset.Click
        Dim sMsg As String
        Dim drArray() As DataRow
        Dim dtTeach As DataTable = Nothing
        Dim columns As Integer
        Dim args() As Object

        Try
            If Not g_Pin Is Nothing Then
                ' The column count is read through g_Pin once g_Pin is known not to be Nothing.
                g_Pin.GetColumnCount(columns)

                ' This sizing is overwritten for each row by the row's own ItemArray.
                ReDim args(0 To columns - 1)

                ' Any pending tree changes are applied before the grid is disabled and the pin
                ' table is read.
                Call g_Dorrovel.TreeFormApplyChanges(-1, 0, True)
                ' Disable the grid so user won't try to edit the teach list
                g_Dorrovel.TreeFormGridEnable(False, 2)

                Call g_Pin.GetDataTable(dtTeach)
                ' DataTable.Select returns an empty array, not Nothing, when no row matches, so an
                ' empty result is treated as pins not found.
                drArray = dtTeach.Select("CompNetId = " & g_Component.GetId())

                If drArray Is Nothing OrElse drArray.Length = 0 Then
                    DisplayMessage("Pins not found so they were not reset.", MsgBoxStyle.OkOnly, "Teach Reset", False)

                    ' Let the user modify teach values again
                    Call g_Dorrovel.TreeFormGridEnable(True, 2)

                    Call g_Dorrovel.TreeFormGridUpdate(2, False)

                    Exit Sub
                End If

                ' If the user answers No, nothing is changed, but the grid is re-enabled,
                ' refreshed and the teach controls are reloaded just as after a reset.
                sMsg = "This will set all of the pins' xy coordinates to 0, are you sure?"

                ' Ask with a YesNo msg box
                If DisplayMessage(sMsg, MsgBoxStyle.YesNo, "ZenmeLia", False) = MsgBoxResult.Yes Then
                    ' The wait cursor is reset after the Try block, so it is restored even if an
                    ' update throws.
                    g_Dorrovel.Cursor = Cursors.WaitCursor

                    ' Clear the X & Y coordinates and reset the signal flag
                    For Each dr As DataRow In drArray
                        ' Both probe positions are zeroed and the flag is set to True. Afterward
                        ' GetPinTestProbeXY returns 0,0 for either probe, with a signal of True
                        ' for the right probe and False for the left.
                        dr("Z1X") = 0
                        dr("Z1Y") = 0
                        dr("Z2X") = 0
                        dr("Z2Y") = 0
                        dr("Z1Signal") = True

                        ' The row's values are copied after the changes above, so the update sends
                        ' the zeroed coordinates and the new flag.
                        args = dr.ItemArray

                        ' Leave the pin name (which the user hasn't modified) alone
                        args(0) = Nothing

                        ' Update the pin's values in the database
                        g_Pin.UpdateDataRow(ConvertToString(dr("PinId")), args)
                    Next

                    drArray = Nothing
                    args = Nothing

                    ' The pin list returns to its first entry once all pins of the component have
                    ' been reset.
                    cboPin.SelectedIndex = 0
                End If
                ' Let the user modify teach values again
                Call g_Dorrovel.TreeFormGridEnable(True, 2)

                ' The grid is re-enabled and refreshed on both the Yes and No paths.
                Call g_Dorrovel.TreeFormGridUpdate(2, False)

                ' Update the teach controls with the current pin's teach values
                SetTeachPins()
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try

        ' This runs after both normal completion and a caught exception. On the early exit for
        ' pins not found, the cursor was never changed.
        g_Dorrovel.Cursor = Cursors.Default
    End Sub
End Class
