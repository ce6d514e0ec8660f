Option Strict Off
Option Explicit On

Partial Public Class FormProber
    Inherits System.Windows.Forms.Form

#Region "Variables"

#End Region

#Region "Set Pin Events"

    ''' <summary>
    ''' Saves the taught position for the selected pin on the chosen head. The other head's stored
    ''' position is brought into the current alignment frame, the pair is checked with
    ''' ValidatePositions, and both positions are mapped back to the stored frame. Only the taught
    ''' head's columns and the signal flag are then written. The method also records the group
    ''' start, advances the pin selection, and rebuilds the group-size list that Set Group relies
    ''' on.
    ''' </summary>
    Private Sub btnSetPin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetPin.Click
        Dim EnableTransfer As Boolean
        Dim Transfer As Boolean = True
        Dim PinDataRows() As DataRow
        Dim ComponentDataRow As DataRow
        Dim SequenceDataRow As DataRow = Nothing
        Dim PinTable As DataTable = Nothing
        Dim PinX, PinY, Align1X, Align1Y As Double
        Dim PinNumber As Integer
        Dim Index As Integer
        Dim ModelNumber As String
        Dim Align1XProber1 As Double
        Dim Align1YProber1 As Double
        Dim Align2XProber1 As Double
        Dim Align2YProber1 As Double

        ComponentDataRow = Nothing

        Try
            Dim HardwareDefaults() As String = Split(g_Defaults.GetHardwareDefaults(), vbTab)
            ' ProberDefaults is split on tabs, and its field at index 8 is read below as a
            ' boolean; with fewer than nine fields that read throws and the catch shows the
            ' exception.
            Dim ProberDefaults() As String = Split(g_Defaults.GetProberDefaults(), vbTab)

            If (cboPin.Text = "<Select>") Or (cboPin.Text = "") Then
                DisplayMessage("Please select a pin.", MsgBoxStyle.Information, "Set Pin", False)
                Exit Sub
            End If

            ' With no pin object the click does nothing and shows no message.
            If Not g_Pin Is Nothing Then

                ' Example: SelectedIndex 0 selects the row with PinNumber 1.
                PinNumber = cboPin.SelectedIndex
                ' Pending tree-form edits are applied and grid 2 is disabled before the pin table
                ' is read, so the table matches the grid while the row is edited. The grid is
                ' enabled and refreshed again once the row is updated, the pin is not found, or
                ' the position is rejected.
                g_Dorrovel.TreeFormApplyChanges(-1, 0, True)
                g_Dorrovel.TreeFormGridEnable(False, 2)
                g_Pin.GetDataTable(PinTable)
                PinDataRows = PinTable.Select("PinNumber = " & ConvertToString(PinNumber + 1))

                If PinDataRows Is Nothing OrElse PinDataRows.Length = 0 Then
                    DisplayMessage("Pin not found so it was not set.", MsgBoxStyle.OkOnly, "Set Pin", True)
                    g_Dorrovel.TreeFormGridEnable(True, 2)
                    g_Dorrovel.TreeFormGridUpdate(2, False)
                    Exit Sub
                End If

                ' The cursor goes back to default after the Try block, including after a caught
                ' exception.
                g_Dorrovel.Cursor = Cursors.WaitCursor

                'Get the stored the stored alignment data
                Call GetStoredAlignmentPoint(Align1XProber1, Align1YProber1, Align2XProber1, Align2YProber1)

                ' After this If, PinX/PinY always hold the Z1 head position and Align1X/Align1Y
                ' the Z2 head position, both in the current frame. The teach text fills the taught
                ' head's pair, and the other head's stored pair is aligned.
                If rbTeachProbeLeft.Checked Then
                    If txtXPosTeach.Text = "" Then
                        Align1X = 0.0#
                    Else
                        Align1X = StringToDouble(txtXPosTeach.Text)
                    End If
                    ' Stored Z1/Z2 columns go through ConvertUOM with the same argument order, so
                    ' typed and stored values end up in one unit before they are compared.
                    Align1X = StringToDouble(g_Dorrovel.ConvertUOM(Align1X, "Microns", g_Dorrovel.m_UnitOfMeasure))
                    If txtYPosTeach.Text = "" Then
                        Align1Y = 0.0#
                    Else
                        Align1Y = StringToDouble(txtYPosTeach.Text)
                    End If
                    Align1Y = StringToDouble(g_Dorrovel.ConvertUOM(Align1Y, "Microns", g_Dorrovel.m_UnitOfMeasure))

                    PinX = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(PinDataRows(0).Item("Z1X")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                    PinY = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(PinDataRows(0).Item("Z1Y")), "Microns", g_Dorrovel.m_UnitOfMeasure))


                    ' Only the other head's stored position is aligned; the typed position is
                    ' taken as already being in the current frame.
                    Call AlignXY(PinX, PinY, Align1XProber1, Align1YProber1, Align2XProber1, Align2YProber1, m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y, False)

                Else
                    If txtXPosTeach.Text = "" Then
                        PinX = 0.0#
                    Else
                        PinX = StringToDouble(txtXPosTeach.Text)
                    End If
                    PinX = StringToDouble(g_Dorrovel.ConvertUOM(PinX, "Microns", g_Dorrovel.m_UnitOfMeasure))
                    If txtYPosTeach.Text = "" Then
                        PinY = 0.0#
                    Else
                        PinY = StringToDouble(txtYPosTeach.Text)
                    End If
                    PinY = StringToDouble(g_Dorrovel.ConvertUOM(PinY, "Microns", g_Dorrovel.m_UnitOfMeasure))

                    Align1X = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(PinDataRows(0).Item("Z2X")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                    Align1Y = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(PinDataRows(0).Item("Z2Y")), "Microns", g_Dorrovel.m_UnitOfMeasure))

                    Call AlignXY(Align1X, Align1Y, Align1XProber1, Align1YProber1, Align2XProber1, Align2YProber1, m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y, False)

                End If

                ' ValidatePositions always receives the Z1 pair first and the Z2 pair second. A
                ' failure leaves every row unchanged and only shows the message below.
                If Not g_Prober.ValidatePositions(PinX, PinY, Align1X, Align1Y) Then
                    Transfer = False
                End If

                If Transfer = True Then
                    'Get the REAL position by reversing the alignment calculation
                    Call AlignXY(PinX, PinY, m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y, Align1XProber1, Align1YProber1, Align2XProber1, Align2YProber1, False)
                    Call AlignXY(Align1X, Align1Y, m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y, Align1XProber1, Align1YProber1, Align2XProber1, Align2YProber1, False)

                    ' The reverse AlignXY calls above and these ConvertUOM calls, with their unit
                    ' arguments reversed, undo the reading steps so that stored columns keep their
                    ' stored frame and unit.
                    PinX = StringToDouble(g_Dorrovel.ConvertUOM(PinX, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                    PinY = StringToDouble(g_Dorrovel.ConvertUOM(PinY, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                    Align1X = StringToDouble(g_Dorrovel.ConvertUOM(Align1X, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                    Align1Y = StringToDouble(g_Dorrovel.ConvertUOM(Align1Y, g_Dorrovel.m_UnitOfMeasure, "Microns"))


                    ' Only the taught head's columns are written; the other head's columns keep
                    ' their stored values.
                    If rbTeachProbeLeft.Checked Then
                        PinDataRows(0).Item("Z2X") = Align1X
                        PinDataRows(0).Item("Z2Y") = Align1Y
                    Else
                        PinDataRows(0).Item("Z1X") = PinX
                        PinDataRows(0).Item("Z1Y") = PinY
                    End If
                    ' Worked cases: signal with right gives True; signal with left gives False; no
                    ' signal with right gives False; no signal with left gives True.
                    If rbTeachSignal.Checked Then
                        If rbTeachProbeRight.Checked Then
                            PinDataRows(0).Item("Z1Signal") = True
                        Else
                            PinDataRows(0).Item("Z1Signal") = False
                        End If
                    Else
                        If rbTeachProbeRight.Checked Then
                            PinDataRows(0).Item("Z1Signal") = False
                        Else
                            PinDataRows(0).Item("Z1Signal") = True
                        End If
                    End If

                    ' The row's whole ItemArray is passed, keyed by PinId, so coordinates and the
                    ' signal flag go in one update.
                    g_Pin.UpdateDataRow(ConvertToString(PinDataRows(0).Item("PinId")), PinDataRows(0).ItemArray)
                    g_Dorrovel.TreeFormGridEnable(True, 2)
                    g_Dorrovel.TreeFormGridUpdate(2, False)

                    'Set the group an component
                    g_Component.GetCurrentDataRow(ComponentDataRow)

                    g_Sequence.GetCurrentDataRow(SequenceDataRow)
                    If ConvertToString(SequenceDataRow.Item("Type")) = "Components" Then
                        EnableTransfer = True
                    Else
                        EnableTransfer = False
                    End If

                    ' Set Group becomes available only after a pin has been saved here.
                    btnSetPin.Enabled = False
                    btnSetGroup.Enabled = True

                    ' The group start comes from the raw teach text with the same conversion Set
                    ' Group applies to its end point, so both ends of the spread share one frame.
                    ' For components with two pins or fewer, the previous start is left unchanged.
                    If ConvertToInteger(ComponentDataRow.Item("NumberOfPins")) > 2 Then
                        If txtXPosTeach.Text = "" Then
                            PinX = 0.0#
                        Else
                            PinX = StringToDouble(txtXPosTeach.Text)
                        End If
                        m_GroupXY.StartX = StringToDouble(g_Dorrovel.ConvertUOM(PinX, "Microns", g_Dorrovel.m_UnitOfMeasure))
                        If txtYPosTeach.Text = "" Then
                            PinY = 0.0#
                        Else
                            PinY = StringToDouble(txtYPosTeach.Text)
                        End If
                        If (IsTwoHeadProber()) Then
                            ' Change from Probe Head offset
                            Align1Y = Align1Y - StringToDouble(g_Dorrovel.ConvertUOM(m_XYZOffset.YOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                        End If
                        m_GroupXY.StartY = StringToDouble(g_Dorrovel.ConvertUOM(PinY, "Microns", g_Dorrovel.m_UnitOfMeasure))
                    End If

                    ' Reselects the taught pin by the index read at the start, so the optional
                    ' increment and the group list below count from it.
                    cboPin.SelectedIndex = PinNumber

                    If chkTeachPinIncrement.CheckState = CheckState.Checked Then
                        ' Never moves past the last pin; there is no wrap-around here.
                        If cboPin.SelectedIndex + 1 < cboPin.Items.Count Then cboPin.SelectedIndex += 1
                    End If

                    If cboPin.SelectedIndex < 0 Then
                        cboPin.Text = "<Select>"
                    End If

                    ModelNumber = cboGroup.Text

                    'Put group number in the combo box
                    cboGroup.Items.Clear()
                    ' Example: 10 pins with index 3 selected gives sizes 2 through 7, which is the
                    ' count of pins from the selected one to the last.
                    For Index = 2 To cboPin.Items.Count - cboPin.SelectedIndex
                        cboGroup.Items.Add(ConvertToString(Index))
                    Next Index
                    ' A previously chosen size is kept if it still fits. Otherwise it is clamped
                    ' to the largest listed size, or cleared when the list is empty.
                    If Not ModelNumber = "" Then
                        If ConvertToInteger(ModelNumber) > cboPin.Items.Count - cboPin.SelectedIndex Then
                            If cboGroup.Items.Count - 1 < 0 Then
                                cboGroup.Text = ""
                            Else
                                cboGroup.Text = ConvertToString(cboGroup.Items(cboGroup.Items.Count - 1))
                            End If
                        Else
                            cboGroup.Text = ModelNumber
                        End If
                    End If

                    ' Example: group size 5 with PinSpacing 2.54 puts 10.16 in the travel box. A
                    ' size of 1 or less, or zero spacing, leaves the box unchanged.
                    If ConvertToBoolean(ProberDefaults(8)) = True AndAlso _
                       ConvertToInteger(cboGroup.Text) > 1 AndAlso _
                       ConvertToDouble(ComponentDataRow.Item("PinSpacing")) > 0 Then
                        txtTravelTeach1.Text = ConvertToString(ConvertToDouble(ConvertToInteger(cboGroup.Text) - 1) _
                            * ConvertToDouble(ComponentDataRow.Item("PinSpacing")))
                    End If

                    ComponentDataRow = Nothing
                    SequenceDataRow = Nothing

                Else
                    'XYZ point is invalide do not test change the pin here or new Alighn points transfer.
                    DisplayMessage("Pin location is invalid with the other Probe Head position.", MsgBoxStyle.Information, "Set Pin", False)
                    g_Dorrovel.TreeFormGridEnable(True, 2)
                    g_Dorrovel.TreeFormGridUpdate(2, False)
                End If

            End If

        Catch Ex As Exception
            DisplayException(Ex)
        End Try

        g_Dorrovel.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Spreads positions evenly over the pins after the selected one, from the start Set Pin
    ''' recorded to the end typed now. It works in two passes: every spread point is validated
    ''' against the other head, and rows are written only if none fails.
    ''' </summary>
    Private Sub btnSetGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetGroup.Click
        Dim Transfer As Boolean = True
        Dim PinDataRows() As DataRow
        Dim PinTable As DataTable = Nothing
        Dim PinX, PinY, Align1X, Align1Y As Double
        Dim Align1XProber1 As Double
        Dim Align1YProber1 As Double
        Dim Align2XProber1 As Double
        Dim Align2YProber1 As Double
        Dim XChange As Double
        Dim YChange As Double
        Dim Index As Integer

        Try
            If (cboGroup.Text = "<Select>") Or (cboGroup.Text = "") Then
                DisplayMessage("Please select a group number.", MsgBoxStyle.Information, "Set Group", False)
                Exit Sub
            End If

            g_Dorrovel.Cursor = Cursors.WaitCursor

            ' The end point uses the same conversion as the start recorded in Set Pin.
            m_GroupXY.EndX = StringToDouble(g_Dorrovel.ConvertUOM(StringToDouble(txtXPosTeach.Text), "Microns", g_Dorrovel.m_UnitOfMeasure))
            m_GroupXY.EndY = StringToDouble(g_Dorrovel.ConvertUOM(StringToDouble(txtYPosTeach.Text), "Microns", g_Dorrovel.m_UnitOfMeasure))

            'Get the stored the stored alignment data
            Call GetStoredAlignmentPoint(Align1XProber1, Align1YProber1, Align2XProber1, Align2YProber1)

            ' The step per pin is the span divided by the group size minus one. Example: StartX
            ' 1000, EndX 1400 and size 5 give 100, so Index 1 to 4 yield 1100, 1200, 1300 and
            ' 1400. Index 0, the start, is not written here.
            XChange = (m_GroupXY.EndX - m_GroupXY.StartX) / (ConvertToInteger(cboGroup.Text) - 1)
            YChange = (m_GroupXY.EndY - m_GroupXY.StartY) / (ConvertToInteger(cboGroup.Text) - 1)

            g_Dorrovel.TreeFormApplyChanges(-1, 0, True)
            g_Dorrovel.TreeFormGridEnable(False, 2)

            'Check to see if all the pins in the group are valid. 
            For Index = 1 To ConvertToInteger(cboGroup.Text) - 1
                If Not g_Pin Is Nothing Then
                    g_Pin.GetDataTable(PinTable)
                    ' PinNumber is SelectedIndex + 1 + Index, so Index 0 would be the selected pin
                    ' itself. Example: selected index 2 with size 4 checks pins 4, 5 and 6.
                    PinDataRows = PinTable.Select("PinNumber = " & ConvertToString(Index + (cboPin.SelectedIndex + 1)))

                    ' A missing pin ends this pass without clearing Transfer. The write pass then
                    ' stops at the same pin, and the pins before it are still written.
                    If PinDataRows Is Nothing OrElse PinDataRows.Length = 0 Then
                        DisplayMessage("Pin Number " & ConvertToString(Index + (cboPin.SelectedIndex + 1)) & " was not found, so it and the pins after it were not set.", MsgBoxStyle.OkOnly, "Set Group", False)
                        g_Dorrovel.Cursor = Cursors.Default
                        Exit For
                    End If

                    PinX = m_GroupXY.StartX + (XChange * Index)
                    PinY = m_GroupXY.StartY + (YChange * Index)

                    ' Here the comparison is made in the stored frame. The spread point is mapped
                    ' back from the current alignment points, while the other head's stored Z1 or
                    ' Z2 value is only unit-converted.
                    If rbTeachProbeLeft.Checked Then

                        'Get the REAL position by reversing the alignment calculation
                        Call AlignXY(PinX, PinY, m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y, Align1XProber1, Align1YProber1, Align2XProber1, Align2YProber1, False)

                        Align1X = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(PinDataRows(0).Item("Z1X")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                        Align1Y = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(PinDataRows(0).Item("Z1Y")), "Microns", g_Dorrovel.m_UnitOfMeasure))

                        ' The Z1 pair is passed first and the Z2 pair second, as in Set Pin.
                        If Not g_Prober.ValidatePositions(Align1X, Align1Y, PinX, PinY) Then
                            Transfer = False
                        End If

                    Else

                        'Get the REAL position by reversing the alignment calculation
                        Call AlignXY(PinX, PinY, m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y, Align1XProber1, Align1YProber1, Align2XProber1, Align2YProber1, False)

                        Align1X = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(PinDataRows(0).Item("Z2X")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                        Align1Y = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(PinDataRows(0).Item("Z2Y")), "Microns", g_Dorrovel.m_UnitOfMeasure))

                        If Not g_Prober.ValidatePositions(PinX, PinY, Align1X, Align1Y) Then
                            Transfer = False
                        End If

                    End If

                    PinDataRows = Nothing

                End If
            Next

            If Transfer = True Then

                ' Recomputes the same spread points, because the validation pass overwrote
                ' PinX/PinY.
                For Index = 1 To ConvertToInteger(cboGroup.Text) - 1
                    If Not g_Pin Is Nothing Then
                        g_Pin.GetDataTable(PinTable)
                        PinDataRows = PinTable.Select("PinNumber = " & ConvertToString(Index + (cboPin.SelectedIndex + 1)))

                        If PinDataRows Is Nothing OrElse PinDataRows.Length = 0 Then
                            DisplayMessage("Pin Number " & ConvertToString(Index + (cboPin.SelectedIndex + 1)) & " was not found, so it and the pins after it were not set.", MsgBoxStyle.OkOnly, "Set Group", False)
                            g_Dorrovel.Cursor = Cursors.Default
                            Exit For
                        End If

                        PinX = m_GroupXY.StartX + (XChange * Index)
                        PinY = m_GroupXY.StartY + (YChange * Index)

                        'Get the REAL position by reversing the alignment calculation
                        If rbTeachProbeLeft.Checked Then
                            Call AlignXY(PinX, PinY, m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y, Align1XProber1, Align1YProber1, Align2XProber1, Align2YProber1, False)
                            ' Values are converted with the unit arguments reversed, the same
                            ' storage direction Set Pin uses before it writes.
                            PinDataRows(0).Item("Z2X") = g_Dorrovel.ConvertUOM(PinX, g_Dorrovel.m_UnitOfMeasure, "Microns")
                            PinDataRows(0).Item("Z2Y") = g_Dorrovel.ConvertUOM(PinY, g_Dorrovel.m_UnitOfMeasure, "Microns")
                        Else
                            Call AlignXY(PinX, PinY, m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y, Align1XProber1, Align1YProber1, Align2XProber1, Align2YProber1, False)
                            PinDataRows(0).Item("Z1X") = g_Dorrovel.ConvertUOM(PinX, g_Dorrovel.m_UnitOfMeasure, "Microns")
                            PinDataRows(0).Item("Z1Y") = g_Dorrovel.ConvertUOM(PinY, g_Dorrovel.m_UnitOfMeasure, "Microns")
                        End If

                        ' Same signal rule as Set Pin.
                        If rbTeachSignal.Checked Then
                            If rbTeachProbeRight.Checked Then
                                PinDataRows(0).Item("Z1Signal") = True
                            Else
                                PinDataRows(0).Item("Z1Signal") = False
                            End If
                        Else
                            If rbTeachProbeRight.Checked Then
                                PinDataRows(0).Item("Z1Signal") = False
                            Else
                                PinDataRows(0).Item("Z1Signal") = True
                            End If
                        End If

                        ' Each pin in the group is updated on its own, so rows written before a
                        ' missing pin stay written.
                        g_Pin.UpdateDataRow(ConvertToString(PinDataRows(0).Item("PinId")), PinDataRows(0).ItemArray)

                        PinDataRows = Nothing
                    End If
                Next

                g_Dorrovel.TreeFormGridEnable(True, 2)
                g_Dorrovel.TreeFormGridUpdate(2, False)

                ' Moves the selection to the first pin after the group, or wraps to the first pin.
                ' Example: 10 pins, index 2 and size 5 give index 7; index 6 and size 5 give 11,
                ' which is out of range, so the index becomes 0.
                If cboPin.SelectedIndex + ConvertToInteger(cboGroup.Text) < cboPin.Items.Count Then
                    cboPin.SelectedIndex += ConvertToInteger(cboGroup.Text)
                Else
                    cboPin.SelectedIndex = 0
                End If
                If cboPin.SelectedIndex < 0 Then
                    cboPin.Text = "<Select>"
                End If

                ' Set Group stays disabled until the next Set Pin.
                btnSetGroup.Enabled = False

            Else
                DisplayMessage("Some of the Pin locations in the group are invalid with the other Probe Head positions.", MsgBoxStyle.Information, "Set Group", False)
                g_Dorrovel.TreeFormGridEnable(True, 2)
                g_Dorrovel.TreeFormGridUpdate(2, False)
            End If

        Catch Ex As Exception
            DisplayException(Ex)
        End Try

        g_Dorrovel.Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' Shows the current sequence's stored Z-up height for the side it probes, adjusted by the
    ''' active camera's head offset, and moves Z when a value is shown.
    ''' </summary>
    Private Sub LoadSequenceZUp()
        Dim bProbeTop As Boolean
        Dim SequenceDataRow As DataRow = Nothing
        Dim ColumnNameZUp As String = ""
        Dim dTravel As Double

        Try

            If g_Sequence Is Nothing Then Exit Sub
            If g_Prober Is Nothing Then Exit Sub
            ' An id of "0" counts as no sequence.
            If g_Sequence.GetId Is Nothing Or g_Sequence.GetId = "0" Then Exit Sub

            g_Sequence.GetCurrentDataRow(SequenceDataRow)

            ' Any Side value other than "Top" reads the bottom column.
            If ConvertToString(SequenceDataRow.Item("Side")) = "Top" Then
                bProbeTop = True
            Else
                bProbeTop = False
            End If

            If bProbeTop = False Then
                ColumnNameZUp = "BottomZUp"
            ElseIf bProbeTop = True Then
                ColumnNameZUp = "TopZUp"
            End If

            Dim Slot As TaltaRio.Prober.ProberSlot
            Slot = GetProberSlot(True)
            dTravel = ConvertToDouble(SequenceDataRow.Item(ColumnNameZUp))
            ' For Camera1 and Camera2, the shown height is maximum Z travel minus that head's
            ' ZOffset plus the converted stored value, and "Not Set" appears only when that sum is
            ' 0. For Both, the raw stored value decides, and no number is shown.
            Select Case GetCamera()
                Case TaltaRio.Prober.TravelThroughCamera.Camera1 'Camera1
                    ' Example, with all values in one unit: maximum travel 50000, ZOffset 2000 and
                    ' a stored 1000 display 49000.
                    dTravel = g_Prober.GetMaximumZTravelMicrons(Slot) - m_XYZOffset.ZOffset + StringToDouble(g_Dorrovel.ConvertUOM(dTravel, "Microns", g_Dorrovel.m_UnitOfMeasure))
                    If dTravel = 0 Then
                        txtStoredSeqZUp.Text = "Not Set"
                    Else
                        txtStoredSeqZUp.Text = g_Dorrovel.ConvertUOM(dTravel, g_Dorrovel.m_UnitOfMeasure, "Microns")
                        ' MoveZ(0, True, True) is called only when a height is shown; a False
                        ' return just ends the method.
                        If MoveZ(0, True, True) = False Then Exit Sub
                    End If
                Case TaltaRio.Prober.TravelThroughCamera.Camera2 'Camera2
                    dTravel = g_Prober.GetMaximumZTravelMicrons(Slot) - m_XYZOffset2.ZOffset + StringToDouble(g_Dorrovel.ConvertUOM(dTravel, "Microns", g_Dorrovel.m_UnitOfMeasure))
                    If dTravel = 0 Then
                        txtStoredSeqZUp.Text = "Not Set"
                    Else
                        txtStoredSeqZUp.Text = g_Dorrovel.ConvertUOM(dTravel, g_Dorrovel.m_UnitOfMeasure, "Microns")
                        If MoveZ(0, True, True) = False Then Exit Sub
                    End If
                Case TaltaRio.Prober.TravelThroughCamera.Both 'Both
                    If dTravel = 0 Then
                        txtStoredSeqZUp.Text = "Not Set"
                    Else
                        txtStoredSeqZUp.Text = "Both"
                        If MoveZ(0, True, True) = False Then Exit Sub
                    End If
            End Select

            SequenceDataRow = Nothing

        Catch Ex As Exception
            DisplayException(Ex)
        End Try

    End Sub

    ''' <summary>
    ''' Computes the same height as LoadSequenceZUp, but from the TopZDown/BottomZDown columns, and
    ''' writes it to txtStoredSeqZDown.
    ''' </summary>
    Private Sub LoadSequenceZDown()
        Dim bProbeTop As Boolean
        Dim SequenceDataRow As DataRow = Nothing
        Dim ColumnNameZDown As String = ""
        Dim dTravel As Double

        Try

            If g_Sequence Is Nothing Then Exit Sub
            If g_Prober Is Nothing Then Exit Sub
            ' An id of "0" counts as no sequence.
            If g_Sequence.GetId Is Nothing Or g_Sequence.GetId = "0" Then Exit Sub

            g_Sequence.GetCurrentDataRow(SequenceDataRow)

            If ConvertToString(SequenceDataRow.Item("Side")) = "Top" Then
                bProbeTop = True
            Else
                bProbeTop = False
            End If

            If bProbeTop = False Then
                ColumnNameZDown = "BottomZDown"
            ElseIf bProbeTop = True Then
                ColumnNameZDown = "TopZDown"
            End If

            Dim Slot As TaltaRio.Prober.ProberSlot
            Slot = GetProberSlot(True)
            dTravel = ConvertToDouble(SequenceDataRow.Item(ColumnNameZDown))
            ' The camera cases follow the same offset rule as Z up; a sum of 0 shows "Not Set".
            Select Case GetCamera()
                Case TaltaRio.Prober.TravelThroughCamera.Camera1 'Camera1
                    dTravel = g_Prober.GetMaximumZTravelMicrons(Slot) - m_XYZOffset.ZOffset + StringToDouble(g_Dorrovel.ConvertUOM(dTravel, "Microns", g_Dorrovel.m_UnitOfMeasure))
                    If dTravel = 0 Then
                        txtStoredSeqZDown.Text = "Not Set"
                    Else
                        txtStoredSeqZDown.Text = g_Dorrovel.ConvertUOM(dTravel, g_Dorrovel.m_UnitOfMeasure, "Microns")
                    End If
                Case TaltaRio.Prober.TravelThroughCamera.Camera2 'Camera2
                    dTravel = g_Prober.GetMaximumZTravelMicrons(Slot) - m_XYZOffset2.ZOffset + StringToDouble(g_Dorrovel.ConvertUOM(dTravel, "Microns", g_Dorrovel.m_UnitOfMeasure))
                    If dTravel = 0 Then
                        txtStoredSeqZDown.Text = "Not Set"
                    Else
                        txtStoredSeqZDown.Text = g_Dorrovel.ConvertUOM(dTravel, g_Dorrovel.m_UnitOfMeasure, "Microns")
                    End If
                Case TaltaRio.Prober.TravelThroughCamera.Both 'Both
                    If dTravel = 0 Then
                        txtStoredSeqZDown.Text = "Not Set"
                    Else
                        txtStoredSeqZDown.Text = "Both"
                    End If
            End Select

            SequenceDataRow = Nothing

            ' Unlike Z up, MoveZ runs here whatever was shown, including "Not Set".
            If MoveZ(0, True, True) = False Then Exit Sub

        Catch Ex As Exception
            DisplayException(Ex)
        End Try

    End Sub


    ''' <summary>
    ''' Shows the current component's stored Z as a height above the active head's offset, after
    ''' SetHeightPins has run for the current component.
    ''' </summary>
    Private Sub LoadComponentZUpAndPins()
        Dim bProbeTop As Boolean
        Dim ColumnNameZUp As String
        Dim ComponentDataRow As DataRow = Nothing
        Dim SequenceDataRow As DataRow = Nothing

        Try
            ColumnNameZUp = ""

            If g_Prober Is Nothing Then Exit Sub
            If g_Sequence Is Nothing Then Exit Sub
            ' Ids that convert to 0 count as none, for both the sequence and the component.
            If ConvertToInteger(g_Sequence.GetId()) = 0 Then Exit Sub
            If g_Component Is Nothing Then Exit Sub
            If ConvertToInteger(g_Component.GetId()) = 0 Then Exit Sub

            g_Sequence.GetCurrentDataRow(SequenceDataRow)
            ' Only the sequence row is checked for Nothing before use.
            If SequenceDataRow Is Nothing Then Exit Sub

            g_Component.GetCurrentDataRow(ComponentDataRow)
            ' Runs on every load, once both rows are fetched and before the height display.
            Call SetHeightPins()


            If ConvertToString(SequenceDataRow.Item("Side")) = "Top" Then
                bProbeTop = True
            Else
                bProbeTop = False
            End If

            Dim dTravel As Double
            Dim Slot As TaltaRio.Prober.ProberSlot
            Slot = GetProberSlot(True)
            ' The component's Z of 0 means "Not Set" for every camera, tested before any offset is
            ' applied.
            dTravel = ConvertToDouble(ComponentDataRow.Item("Z"))
            Select Case GetCamera()
                Case TaltaRio.Prober.TravelThroughCamera.Camera1 'Camera1
                    If dTravel = 0 Then
                        txtStoredCompZUp.Text = "Not Set"
                    Else
                        ' Unlike the sequence heights, maximum travel and ZOffset pass through
                        ' ConvertUOM in the storage direction, and the stored Z is added without
                        ' conversion. The result is formatted with DoubleToString.
                        dTravel = StringToDouble(g_Dorrovel.ConvertUOM(g_Prober.GetMaximumZTravelMicrons(Slot), g_Dorrovel.m_UnitOfMeasure, "Microns")) - StringToDouble(g_Dorrovel.ConvertUOM(m_XYZOffset.ZOffset, g_Dorrovel.m_UnitOfMeasure, "Microns")) + dTravel
                        txtStoredCompZUp.Text = DoubleToString(dTravel)
                    End If
                Case TaltaRio.Prober.TravelThroughCamera.Camera2 'Camera2
                    If dTravel = 0 Then
                        txtStoredCompZUp.Text = "Not Set"
                    Else
                        dTravel = StringToDouble(g_Dorrovel.ConvertUOM(g_Prober.GetMaximumZTravelMicrons(Slot), g_Dorrovel.m_UnitOfMeasure, "Microns")) - StringToDouble(g_Dorrovel.ConvertUOM(m_XYZOffset2.ZOffset, g_Dorrovel.m_UnitOfMeasure, "Microns")) + dTravel
                        txtStoredCompZUp.Text = DoubleToString(dTravel)
                    End If
                Case TaltaRio.Prober.TravelThroughCamera.Both 'Both
                    ' Both are only equal in the component Z up if they are set.
                    If dTravel = 0 Then
                        txtStoredCompZUp.Text = "Not Set"
                    Else
                        ' For Both, only whether a height is set is shown.
                        txtStoredCompZUp.Text = "Both"
                    End If
            End Select

            ComponentDataRow = Nothing
            SequenceDataRow = Nothing

        Catch Ex As Exception
            DisplayException(Ex)
        End Try

    End Sub


#End Region

End Class
