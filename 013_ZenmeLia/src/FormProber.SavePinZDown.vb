Option Strict Off
Option Explicit On

Imports HWVDBConvert.Convert
Imports ZenmeLia.ModGlobal
Imports TaltaRio
Imports DorrovelCamera

Partial Public Class FormProber
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Saves the taught down height of the one pin picked in cboPinHeight. It guards against
    ''' re-entry with g_ScanInProcess and requires a sequence, a prober and a component with non-"0"
    ''' ids and current rows. It rejects a height that is not below the lowest nonzero up position.
    ''' It then writes Z1Z and/or Z2Z in the pin row and pushes the row back through
    ''' g_Pin.UpdateDataRow.
    ''' </summary>
    Private Sub btnSavePinZDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSavePinZDown.Click
        Dim UpComponent As Boolean
        Dim RowName As String
        Dim drPinRows As DataRow()

        Dim drValues As DataRow = Nothing
        Dim drSeq As DataRow = Nothing
        Dim dtPin As DataTable = Nothing
        Dim newZ, MinimumDownZ, TargetDownZ, LocalMaxTravel As Double
        Dim iNcol As Integer

        Try

            ' The column count sizes values, but the array is replaced by the row's ItemArray
            ' before it is used.
            g_Pin.GetColumnCount(iNcol)
            Dim values(iNcol - 1) As Object

            ' g_ScanInProcess is shared with the other handler, and a click that arrives while it
            ' is set is ignored. Each return path below resets it so later clicks are not blocked.
            If g_ScanInProcess Then
                Exit Sub
            End If
            g_ScanInProcess = True

            'sanity checks
            If g_Sequence Is Nothing Then
                g_ScanInProcess = False : Exit Sub
            End If
            If g_Prober Is Nothing Then
                g_ScanInProcess = False : Exit Sub
            End If
            ' An id of "0" is taken as no sequence selected, the same as Nothing.
            If g_Sequence.GetId() Is Nothing Or g_Sequence.GetId() = "0" Then
                g_ScanInProcess = False : Exit Sub
            End If
            If g_Component Is Nothing Then
                g_ScanInProcess = False : Exit Sub
            End If
            If g_Component.GetId() Is Nothing Or g_Component.GetId() = "0" Then
                g_ScanInProcess = False : Exit Sub
            End If

            ' drValues receives the sequence's current row (Side, TopZUp, BottomZUp). drSeq below
            ' receives the component's current row, whose Z is the component up position.
            g_Sequence.GetCurrentDataRow(drValues)
            If drValues Is Nothing Then
                g_ScanInProcess = False
                Exit Sub
            End If

            'component values
            g_Component.GetCurrentDataRow(drSeq) 'here we need to get component up position
            If drSeq Is Nothing Then
                g_ScanInProcess = False
                Exit Sub
            End If

            ' Prober slot whose maximum Z travel is used by every height conversion below.
            Dim ProberSlot As TaltaRio.Prober.ProberSlot = GetProberSlot(True)

            If Me.cboPinHeight.Text = "<Select>" Then
                g_ScanInProcess = False
                Exit Sub
            End If

            ' Starts above any real height, so the first nonzero up position replaces it. If both
            ' up positions are zero it stays at 999999, and only a target of 999999 or more is
            ' refused.
            MinimumDownZ = 999999
            ' The height to check is the Z2 box for the left choice and the Z box in every other
            ' case, taken as typed in display units.
            If Me.rbTeachHeightLeft.Checked = True Then
                TargetDownZ = StringToDouble(Me.txtZ2Pos.Text)
            ElseIf Me.rbTeachHeightBoth.Checked Then
                TargetDownZ = StringToDouble(Me.txtZPos.Text)
            Else
                TargetDownZ = StringToDouble(Me.txtZPos.Text)
            End If
            ' The sequence side chooses which sequence up column applies: "Top" reads TopZUp,
            ' anything else reads BottomZUp.
            If ConvertToString(drValues.Item("Side")) = "Top" Then
                UpComponent = True
            Else
                UpComponent = False
            End If

            ' UpComponent is Boolean, so RowName is always one of the two column names.
            Select Case UpComponent
                Case True
                    RowName = "TopZUp"
                Case False
                    RowName = "BottomZUp"
                Case Else
                    RowName = ""
            End Select
            ' A zero component Z means no up position is stored, so it takes no part in the limit.
            If ConvertToDouble(drSeq.Item("Z")) <> 0 Then
                ' number or '0' if nothing
                If Me.rbTeachHeightLeft.Checked = True Then
                    ' The stored micron Z is converted to display units and added to the maximum
                    ' travel less the head offset; the next step converts the sum back to microns.
                    ' With microns as the display unit, maximum travel 50000, offset 2000 and
                    ' component Z 1000 give 49000.
                    newZ = g_Prober.GetMaximumZTravelMicrons(ProberSlot) - m_XYZOffset2.ZOffset + StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drSeq.Item("Z")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                ElseIf Me.rbTeachHeightBoth.Checked Then
                    newZ = g_Prober.GetMaximumZTravelMicrons(ProberSlot) - m_XYZOffset.ZOffset + StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drSeq.Item("Z")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                Else
                    newZ = g_Prober.GetMaximumZTravelMicrons(ProberSlot) - m_XYZOffset.ZOffset + StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drSeq.Item("Z")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                End If

                newZ = StringToDouble(g_Dorrovel.ConvertUOM(newZ, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                ' Keeps the lower of the component and sequence up positions, which is the tighter
                ' limit.
                If newZ < MinimumDownZ Then
                    MinimumDownZ = newZ
                End If
            End If
            ' Same conversion for the sequence up position in the side's column; zero again means
            ' not set.
            If ConvertToDouble(drValues.Item(RowName)) <> 0 Then
                If Me.rbTeachHeightLeft.Checked Then
                    newZ = g_Prober.GetMaximumZTravelMicrons(ProberSlot) - m_XYZOffset2.ZOffset + StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drValues.Item(RowName)), "Microns", g_Dorrovel.m_UnitOfMeasure))
                ElseIf Me.rbTeachHeightBoth.Checked Then
                    newZ = g_Prober.GetMaximumZTravelMicrons(ProberSlot) - m_XYZOffset.ZOffset + StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drValues.Item(RowName)), "Microns", g_Dorrovel.m_UnitOfMeasure))
                Else
                    newZ = g_Prober.GetMaximumZTravelMicrons(ProberSlot) - m_XYZOffset.ZOffset + StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drValues.Item(RowName)), "Microns", g_Dorrovel.m_UnitOfMeasure))
                End If
                newZ = StringToDouble(g_Dorrovel.ConvertUOM(newZ, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                If newZ < MinimumDownZ Then
                    MinimumDownZ = newZ
                End If
            End If

            ' The target must be strictly below the limit. With a limit of 49000, a typed 48500
            ' passes and 49000 is refused.
            If TargetDownZ >= MinimumDownZ Then
                DisplayMessage("The Pin position must be below all Component Up positions and the Sequence Up position", MsgBoxStyle.Information, "Set Sequence Down", False)
                g_ScanInProcess = False
                Exit Sub
            End If

            ' Without a pin table nothing is saved, and the jump still clears the flag.
            If g_Pin Is Nothing Then GoTo EndSeq

            ' Pending tree-form edits are applied first so the pin table read below is current.
            ' Grid 2 stays disabled while the row is rewritten.
            Call g_Dorrovel.TreeFormApplyChanges(-1, 0, True)
            Call g_Dorrovel.TreeFormGridEnable(False, 2)

            g_Pin.GetDataTable(dtPin)
            ' Pin numbers are one-based while the combo index is zero-based, so index 0 selects
            ' PinNumber 1. Only the first matching row is updated.
            drPinRows = dtPin.Select("PinNumber = " & ConvertToString(Me.cboPinHeight.SelectedIndex + 1))
            ' Grid 2 was disabled above, so this exit re-enables and refreshes it before
            ' returning.
            If drPinRows Is Nothing OrElse drPinRows.Length = 0 Then
                DisplayMessage("Pin was not found so it was not set.", MsgBoxStyle.OkOnly, "Save Pin Z Down", True)
                Call g_Dorrovel.TreeFormGridEnable(True, 2)
                Call g_Dorrovel.TreeFormGridUpdate(2, False)
                g_ScanInProcess = False
                Exit Sub

            End If

            If rbTeachHeightLeft.Checked Then

                ' The stored value is the offset minus the distance from the maximum travel down
                ' to the typed height, all in microns. With microns as the display unit, offset
                ' 2000, maximum travel 50000 and a typed 48500: 50000 - 48500 = 1500, and 2000 -
                ' 1500 = 500.
                newZ = StringToDouble(g_Dorrovel.ConvertUOM(Me.m_XYZOffset2.ZOffset, g_Dorrovel.m_UnitOfMeasure, "Microns")) - (StringToDouble(g_Dorrovel.ConvertUOM(g_Prober.GetMaximumZTravelMicrons(ProberSlot), g_Dorrovel.m_UnitOfMeasure, "Microns")) - StringToDouble(Me.txtZ2Pos.Text))
                ' A result of exactly zero is moved down by one display unit expressed in microns.
                ' The column therefore never receives zero, the value this code treats as unset
                ' for up positions.
                If newZ = 0 Then
                    newZ -= StringToDouble(g_Dorrovel.ConvertUOM(1.0, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                End If
                drPinRows(0).Item("Z2Z") = newZ

            ElseIf rbTeachHeightBoth.Checked Then

                ' The both choice writes each head's column from its own box and offset, starting
                ' with Z1Z from txtZPos with m_XYZOffset.
                newZ = StringToDouble(g_Dorrovel.ConvertUOM(Me.m_XYZOffset.ZOffset, g_Dorrovel.m_UnitOfMeasure, "Microns")) - (StringToDouble(g_Dorrovel.ConvertUOM(g_Prober.GetMaximumZTravelMicrons(ProberSlot), g_Dorrovel.m_UnitOfMeasure, "Microns")) - StringToDouble(Me.txtZPos.Text))
                If newZ = 0 Then
                    newZ -= StringToDouble(g_Dorrovel.ConvertUOM(1.0, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                End If
                drPinRows(0).Item("Z1Z") = newZ

                ' Second head: Z2Z from txtZ2Pos with m_XYZOffset2, with the same zero adjustment.
                newZ = StringToDouble(g_Dorrovel.ConvertUOM(Me.m_XYZOffset2.ZOffset, g_Dorrovel.m_UnitOfMeasure, "Microns")) - (StringToDouble(g_Dorrovel.ConvertUOM(g_Prober.GetMaximumZTravelMicrons(ProberSlot), g_Dorrovel.m_UnitOfMeasure, "Microns")) - StringToDouble(Me.txtZ2Pos.Text))
                If newZ = 0 Then
                    newZ -= StringToDouble(g_Dorrovel.ConvertUOM(1.0, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                End If
                drPinRows(0).Item("Z2Z") = newZ

            Else

                ' Reached when neither radio button is checked; it writes only Z1Z, like the first
                ' half of the both case.
                newZ = StringToDouble(g_Dorrovel.ConvertUOM(Me.m_XYZOffset.ZOffset, g_Dorrovel.m_UnitOfMeasure, "Microns")) - (StringToDouble(g_Dorrovel.ConvertUOM(g_Prober.GetMaximumZTravelMicrons(ProberSlot), g_Dorrovel.m_UnitOfMeasure, "Microns")) - StringToDouble(Me.txtZPos.Text))
                If newZ = 0 Then
                    newZ -= StringToDouble(g_Dorrovel.ConvertUOM(1.0, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                End If
                drPinRows(0).Item("Z1Z") = newZ

            End If

            ' The edited row is sent as a full item array. Its first item is the PinId key, which
            ' is cleared in the array and passed separately as the identifier.
            values = drPinRows(0).ItemArray
            values(0) = Nothing 'Keyfield PinId is the first item
            g_Pin.UpdateDataRow(ConvertToString(drPinRows(0).Item("PinId")), values)

            Call g_Dorrovel.TreeFormGridEnable(True, 2)
            Call g_Dorrovel.TreeFormGridUpdate(2, False)

            ' Shows the value that was just taught, in display units.
            If rbTeachHeightLeft.Checked Then
                Me.txtStoredPinZDown.Text = Me.txtZ2Pos.Text
            Else
                Me.txtStoredPinZDown.Text = Me.txtZPos.Text
            End If
            drPinRows = Nothing
' Target of the jump taken when g_Pin is Nothing.
EndSeq:
            g_ScanInProcess = False
            'end of pinzdown

        Catch ex As Exception
            ' Failures are reported and the flag is cleared so the screen accepts the next click.
            DisplayException(ex)
            g_ScanInProcess = False
        End Try

    End Sub

    ''' <summary>
    ''' Applies one taught height to every pin of the current component. The guard, the up-position
    ''' check and the per-pin formula match the single-pin save. The pins are the pin-table rows
    ''' whose CompNetId equals the component id, and each row is written back on its own while a
    ''' status message names the pin.
    ''' </summary>
    Private Sub btnSaveAllPinZDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAllPinZDown.Click
        Dim UpComponent As Boolean
        Dim RowName As String
        Dim drPinRows As DataRow()

        Dim drValues As DataRow = Nothing
        Dim drSeq As DataRow = Nothing
        Dim dtPin As DataTable = Nothing

        Dim newZ, MinimumDownZ, TargetDownZ, LocalMaxTravel As Double
        Dim iNcol As Integer
        Try
            g_Pin.GetColumnCount(iNcol)
            Dim values(iNcol - 1) As Object

            If g_ScanInProcess Then
                Exit Sub
            End If
            g_ScanInProcess = True

            ' Pending tree changes are applied before the sanity checks here, so they are applied
            ' even when a check below ends the click.
            Call g_Dorrovel.TreeFormApplyChanges(-1, 0, True)

            'sanity checks
            If g_Prober Is Nothing Then
                g_ScanInProcess = False : Exit Sub
            End If

            If g_Sequence Is Nothing Then
                g_ScanInProcess = False : Exit Sub
            End If
            If g_Sequence.GetId() Is Nothing Or g_Sequence.GetId() = "0" Then
                g_ScanInProcess = False : Exit Sub
            End If
            g_Sequence.GetCurrentDataRow(drValues)
            If drValues Is Nothing Then
                g_ScanInProcess = False
                Exit Sub
            End If

            If g_Pin Is Nothing Then
                g_ScanInProcess = False : Exit Sub
            End If

            If g_Component Is Nothing Then
                g_ScanInProcess = False : Exit Sub
            End If
            If g_Component.GetId() Is Nothing Or g_Component.GetId() = "0" Then
                g_ScanInProcess = False : Exit Sub
            End If

            'component values
            g_Component.GetCurrentDataRow(drSeq) 'here we need to get component up position
            If drSeq Is Nothing Then
                g_ScanInProcess = False
                Exit Sub
            End If

            ' Grid 2 is disabled for the whole batch, and each return after this point re-enables
            ' and refreshes it.
            Call g_Dorrovel.TreeFormGridEnable(False, 2)

            g_Pin.GetDataTable(dtPin)
            ' The component id is concatenated unquoted into the filter, so the comparison is
            ' numeric.
            drPinRows = dtPin.Select("CompNetId = " & g_Component.GetId())

            Dim ProberSlot As TaltaRio.Prober.ProberSlot = GetProberSlot(True)

            If drPinRows Is Nothing Then
                DisplayMessage("Pins not found so there were not set.", MsgBoxStyle.Information, "Save All Pin Z Down", True)
                Call g_Dorrovel.TreeFormGridEnable(True, 2)
                Call g_Dorrovel.TreeFormGridUpdate(2, False)
                g_ScanInProcess = False
                Exit Sub
            End If

            'Check that the teach position is below the component and sequence up positions
            MinimumDownZ = 999999
            If rbTeachHeightLeft.Checked = True Then
                TargetDownZ = StringToDouble(txtZ2Pos.Text)
            ElseIf rbTeachHeightBoth.Checked Then
                TargetDownZ = StringToDouble(txtZPos.Text)
            Else
                TargetDownZ = StringToDouble(txtZPos.Text)
            End If
            If ConvertToString(drValues.Item("Side")) = "Top" Then
                UpComponent = True
            Else
                UpComponent = False
            End If

            Select Case UpComponent
                Case True
                    RowName = "TopZUp"
                Case False
                    RowName = "BottomZUp"
                Case Else
                    RowName = ""
            End Select
            If ConvertToDouble(drSeq.Item("Z")) <> 0 Then
                ' number or '0' if nothing
                If rbTeachHeightLeft.Checked = True Then
                    newZ = g_Prober.GetMaximumZTravelMicrons(ProberSlot) - m_XYZOffset2.ZOffset + StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drSeq.Item("Z")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                ElseIf rbTeachHeightBoth.Checked Then
                    newZ = g_Prober.GetMaximumZTravelMicrons(ProberSlot) - m_XYZOffset.ZOffset + StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drSeq.Item("Z")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                Else
                    newZ = g_Prober.GetMaximumZTravelMicrons(ProberSlot) - m_XYZOffset.ZOffset + StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drSeq.Item("Z")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                End If
                newZ = StringToDouble(g_Dorrovel.ConvertUOM(newZ, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                If newZ < MinimumDownZ Then
                    MinimumDownZ = newZ
                End If
            End If
            If ConvertToDouble(drValues.Item(RowName)) <> 0 Then
                If rbTeachHeightLeft.Checked Then
                    newZ = g_Prober.GetMaximumZTravelMicrons(ProberSlot) - m_XYZOffset2.ZOffset + StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drValues.Item(RowName)), "Microns", g_Dorrovel.m_UnitOfMeasure))
                ElseIf rbTeachHeightBoth.Checked Then
                    newZ = g_Prober.GetMaximumZTravelMicrons(ProberSlot) - m_XYZOffset.ZOffset + StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drValues.Item(RowName)), "Microns", g_Dorrovel.m_UnitOfMeasure))
                Else
                    newZ = g_Prober.GetMaximumZTravelMicrons(ProberSlot) - m_XYZOffset.ZOffset + StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(drValues.Item(RowName)), "Microns", g_Dorrovel.m_UnitOfMeasure))
                End If
                newZ = StringToDouble(g_Dorrovel.ConvertUOM(newZ, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                If newZ < MinimumDownZ Then
                    MinimumDownZ = newZ
                End If
            End If

            ' A refused height leaves every pin untouched, and this exit also restores grid 2.
            If TargetDownZ >= MinimumDownZ Then
                DisplayMessage("The Pin position must be below all Component Up positions and the Sequence Up position", MsgBoxStyle.Information, "Set Sequence Down", False)
                Call g_Dorrovel.TreeFormGridEnable(True, 2)
                Call g_Dorrovel.TreeFormGridUpdate(2, False)
                g_ScanInProcess = False
                Exit Sub
            End If

            ' DataTable.Select returns an empty array when no pin matches. In that case the loop
            ' does nothing, and the stored text below is still updated.
            For Each dr As DataRow In drPinRows
                ' The status text names the pin being written and is cleared after the loop.
                g_Dorrovel.SetStatusMessage("Updating Pin " + ConvertToString(dr.Item("Name")) + " Z Position", False)
                ' Branch choice, formula and zero adjustment match the single-pin save. Nothing in
                ' them depends on the row, so every pin gets the same value.
                If rbTeachHeightLeft.Checked Then

                    newZ = StringToDouble(g_Dorrovel.ConvertUOM(Me.m_XYZOffset2.ZOffset, g_Dorrovel.m_UnitOfMeasure, "Microns")) - (StringToDouble(g_Dorrovel.ConvertUOM(g_Prober.GetMaximumZTravelMicrons(ProberSlot), g_Dorrovel.m_UnitOfMeasure, "Microns")) - StringToDouble(Me.txtZ2Pos.Text))
                    If newZ = 0 Then
                        newZ -= StringToDouble(g_Dorrovel.ConvertUOM(1.0, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                    End If

                    dr.Item("Z2Z") = newZ

                ElseIf rbTeachHeightBoth.Checked Then

                    newZ = StringToDouble(g_Dorrovel.ConvertUOM(Me.m_XYZOffset.ZOffset, g_Dorrovel.m_UnitOfMeasure, "Microns")) - (StringToDouble(g_Dorrovel.ConvertUOM(g_Prober.GetMaximumZTravelMicrons(ProberSlot), g_Dorrovel.m_UnitOfMeasure, "Microns")) - StringToDouble(txtZPos.Text))
                    If newZ = 0 Then
                        newZ -= StringToDouble(g_Dorrovel.ConvertUOM(1.0, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                    End If
                    dr.Item("Z1Z") = newZ

                    newZ = StringToDouble(g_Dorrovel.ConvertUOM(Me.m_XYZOffset2.ZOffset, g_Dorrovel.m_UnitOfMeasure, "Microns")) - (StringToDouble(g_Dorrovel.ConvertUOM(g_Prober.GetMaximumZTravelMicrons(ProberSlot), g_Dorrovel.m_UnitOfMeasure, "Microns")) - StringToDouble(Me.txtZ2Pos.Text))
                    If newZ = 0 Then
                        newZ -= StringToDouble(g_Dorrovel.ConvertUOM(1.0, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                    End If
                    dr.Item("Z2Z") = newZ

                Else

                    newZ = StringToDouble(g_Dorrovel.ConvertUOM(Me.m_XYZOffset.ZOffset, g_Dorrovel.m_UnitOfMeasure, "Microns")) - (StringToDouble(g_Dorrovel.ConvertUOM(g_Prober.GetMaximumZTravelMicrons(ProberSlot), g_Dorrovel.m_UnitOfMeasure, "Microns")) - StringToDouble(Me.txtZPos.Text))
                    If newZ = 0 Then
                        newZ -= StringToDouble(g_Dorrovel.ConvertUOM(1.0, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                    End If
                    dr.Item("Z1Z") = newZ

                End If

                ' Each row is sent separately, keyed by its PinId, with the key slot in the array
                ' cleared.
                values = dr.ItemArray()
                values(0) = Nothing 'Keyfield PinId is the first item
                g_Pin.UpdateDataRow(ConvertToString(dr.Item("PinId")), values)

            Next

            Call g_Dorrovel.TreeFormGridEnable(True, 2)
            Call g_Dorrovel.TreeFormGridUpdate(2, False)
            g_Dorrovel.SetStatusMessage("", False)

            If rbTeachHeightLeft.Checked Then
                Me.txtStoredPinZDown.Text = Me.txtZ2Pos.Text
            Else
                Me.txtStoredPinZDown.Text = Me.txtZPos.Text
            End If

            ' Drops the references; values holds the last pin's items until here.
            drPinRows = Nothing
            values = Nothing
            drSeq = Nothing
            drValues = Nothing
            g_ScanInProcess = False

        Catch ex As Exception
            DisplayException(ex)
            g_ScanInProcess = False
        End Try
    End Sub

    'Get each Comp Z-up position for a Sequence (Top & Bottom)
    Private Sub GetComponentZUP(ByRef dUpper As Double, ByRef dLower As Double, ByRef iNumberOfComps As Integer)
        Dim UpComponent As Boolean
        Dim drSelected As DataRow()

        Dim drSeq As DataRow = Nothing
        Dim dtComp As DataTable = Nothing

        Dim newZ As Double
        Dim ProberSlot As TaltaRio.Prober.ProberSlot

        Try
            ' Returns, through its ByRef arguments, the lowest and highest nonzero up positions in
            ' microns of the current sequence's components, plus their count. Without a sequence
            ' or component object only the count is set, to 0. Without a current sequence row
            ' nothing is set, so the caller's values stand.
            If g_Sequence Is Nothing Then
                iNumberOfComps = 0
                Exit Sub
            End If

            If g_Component Is Nothing Then
                iNumberOfComps = 0
                Exit Sub
            End If

            ' Slot whose maximum travel is used for every component.
            ProberSlot = GetProberSlot(True)

            g_Sequence.GetCurrentDataRow(drSeq)
            If drSeq Is Nothing Then
                Exit Sub
            End If
            g_Component.GetDataTable(dtComp)
            ' Matches components whose SeqId equals the current sequence id, compared as an
            ' unquoted number.
            drSelected = dtComp.Select("SeqId = " & g_Sequence.GetId)
            ' The bounds start at opposite sentinels so the first nonzero component sets both. If
            ' no component has a nonzero Z, dUpper stays -999999 and dLower 999999, while the
            ' count can still be above zero.
            dUpper = -999999
            dLower = 999999
            If drSelected Is Nothing Then Exit Sub

            ' Counts every matched component, including those with a zero Z that are left out of
            ' the range.
            iNumberOfComps = drSelected.GetLength(0)
            If ConvertToString(drSeq.Item("Side")) = "Top" Then
                UpComponent = True
            Else
                UpComponent = False
            End If

            If iNumberOfComps > 0 Then
                For Each dr As DataRow In drSelected
                    If ConvertToDouble(dr.Item("Z")) <> 0 Then
                        ' number or '0' if nothing
                        If GetCamera() = DorrovelCamera.Camera.CameraNumber.Camera1 Then
                            ' Same conversion as the click handlers. With microns as the display
                            ' unit, maximum travel 50000, offset 2000 and component Z values 1000
                            ' and 3000 give 49000 and 51000, so dLower becomes 49000 and dUpper
                            ' 51000.
                            newZ = g_Prober.GetMaximumZTravelMicrons(ProberSlot) - Me.m_XYZOffset.ZOffset + StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(dr.Item("Z")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                        Else
                            newZ = g_Prober.GetMaximumZTravelMicrons(ProberSlot) - m_XYZOffset2.ZOffset + StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(dr.Item("Z")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                        End If

                        newZ = StringToDouble(g_Dorrovel.ConvertUOM(newZ, g_Dorrovel.m_UnitOfMeasure, "Microns"))

                        If newZ < dLower Then dLower = newZ
                        If newZ > dUpper Then dUpper = newZ
                    End If
                Next dr
            End If

            drSelected = Nothing
        Catch ex As Exception
            ' Errors are reported, and the bounds and count keep whatever was assigned before the
            ' failure.
            DisplayException(ex)
            g_ScanInProcess = False
        End Try
    End Sub

End Class
