Imports TaltaRio

Partial Public Class FormProber
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' Rebuilds the pin combo from the Pins rows of the current component, ordered by pin number,
    ''' with each entry shown as "PinNumber [Name]". For example, pin 3 named VCC becomes "3 [VCC]".
    ''' The combo is cleared first, so no stale pins remain even when the method leaves early.
    ''' </summary>
    Private Sub SetHeightPins()
        Try
            '   Did the user just delete the component?
            cboPinHeight.Items.Clear()
            cboPinHeight.Text = Nothing
            ' Without g_Pin the combo is left empty and without the "<Select>" prompt.
            If g_Pin Is Nothing Then Exit Sub
            ' The component id from g_Component is concatenated straight into the query, so
            ' g_Component must hold a selected component before this runs.
            Dim strQuery As String = "SELECT Pins.Name, Pins.PinNumber from Pins, Components WHERE Pins.CompNetId = Components.CompNetId and Components.CompNetId = " & _
                g_Component.GetId & " ORDER BY Pins.PinNumber"
            Dim dataTable As DataTable = New DataTable
            g_Pin.ExecuteQuery(strQuery, dataTable)
            If dataTable Is Nothing Then
                DisplayMessage("No pins were found.", MsgBoxStyle.Information, "Relign Save", True)
                Exit Sub
            End If
            ' A query that returns no rows adds nothing, but the combo still ends up showing
            ' "<Select>".
            For Each dr As DataRow In dataTable.Rows
                cboPinHeight.Items.Add(ConvertToString(dr("PinNumber")) & " [" & ConvertToString(dr("Name")) & "]")
            Next
            dataTable.Dispose()
            cboPinHeight.Text = "<Select>"
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the Teach Height tab for the current sequence and component. It shows the stored
    ''' component Up height, enables the pin controls, and sets the head radio buttons from the
    ''' optional hardware. It then loads the stored sequence and component values. The status
    ''' message set at the start is cleared at the end, on every path, including after an exception.
    ''' </summary>
    Private Sub InitTeachHeightTab()
        Dim dataRow As System.Data.DataRow = Nothing
        Dim dataRow2 As System.Data.DataRow = Nothing
        Try
            g_Dorrovel.SetStatusMessage("Initializing Teach Height Tab...", False)
            ' With no prober, none of the tab is initialized.
            If g_Prober Is Nothing Then
                g_Dorrovel.SetStatusMessage("", False)
                Exit Sub
            End If

            ' The component and pin section runs only while the tab is enabled. The radio-button
            ' and load steps below run either way.
            If tabHeight.Enabled = True Then
                '   Did the user just delete the component?
                If g_Component.GetId Is Nothing Or g_Component.GetId = "0" Then
                    g_Dorrovel.SetStatusMessage("", False)
                    Exit Sub
                End If

                '   Has a sequence been selected?
                g_Sequence.GetCurrentDataRow(dataRow2)
                If dataRow2 Is Nothing Then
                    g_Dorrovel.SetStatusMessage("", False)
                    Exit Sub
                End If

                '   Has a component been selected?
                g_Component.GetCurrentDataRow(dataRow)
                If dataRow Is Nothing Then
                    g_Dorrovel.SetStatusMessage("", False)
                    Exit Sub
                End If
                ' The component group is enabled only for sequences whose Type is "Components".
                If ConvertToString(dataRow2("Type")) <> "Components" Then
                    gbComponent.Enabled = False
                Else
                    gbComponent.Enabled = True
                    ' The displayed Up height is the maximum Z travel minus the camera offset plus
                    ' the stored component Z. For example, travel 50000, offset 12000 and Z 3000
                    ' give 41000, with each term passed through ConvertUOM first.
                    Dim cZ As Double, cZ2 As Double
                    Dim cSlot As Prober.ProberSlot = GetProberSlot(True)
                    cZ = ConvertToDouble(ConvertToString(dataRow("Z")))
                    If GetCamera() = Camera.UP Then
                        cZ2 = StringToDouble(g_Dorrovel.ConvertUOM(g_Prober.GetMaximumZTravelMicrons(cSlot), _
                                                                  g_Dorrovel.m_UnitOfMeasure, "Microns")) - _
                        StringToDouble(g_Dorrovel.ConvertUOM(m_XYZOffset.ZOffset, g_Dorrovel.m_UnitOfMeasure, _
                                                            "Microns")) + cZ
                    Else    'Down
                        cZ2 = StringToDouble(g_Dorrovel.ConvertUOM(g_Prober.GetMaximumZTravelMicrons(cSlot), _
                                                                  g_Dorrovel.m_UnitOfMeasure, "Microns")) - _
                        StringToDouble(g_Dorrovel.ConvertUOM(m_XYZOffset2.ZOffset, g_Dorrovel.m_UnitOfMeasure, "Microns")) + cZ
                    End If
                    ' A computed height of exactly zero is shown as "Not Set", not as a number.
                    If cZ2 <> 0 Then
                        txtStoredCompZUp.Text = DoubleToString(cZ2)
                    Else
                        txtStoredCompZUp.Text = "Not Set"
                    End If
                End If
                SetHeightPins()
                ' Pin teaching needs an offset, so all four pin controls follow HaveOffset()
                ' together.
                If Not HaveOffset() Then
                    cboPinHeight.Enabled = False
                    btnSavePinZDown.Enabled = False
                    btnPinCheck.Enabled = False
                    btnSaveAllPinZDown.Enabled = False
                Else
                    cboPinHeight.Enabled = True
                    btnSavePinZDown.Enabled = True
                    btnPinCheck.Enabled = True
                    btnSaveAllPinZDown.Enabled = True
                End If
                dataRow = Nothing
                dataRow2 = Nothing
            End If

            ' On a two-head prober, the XY scan is homed and Both is the default. Without an
            ' UpCamera only Left stays usable, and without a DownCamera only Right stays usable.
            ' With neither camera, the trace ends with Right checked while Both, Right and Left
            ' are all disabled.
            If IsTwoHeadProber() Then
                DoScanXYHome()
                rbTeachHeightBoth.Checked = True
                If Not CBool(g_OptHardware(OptionalComponents.UpCamera)) Then
                    rbTeachHeightBoth.Checked = False
                    rbTeachHeightBoth.Enabled = False
                    rbTeachHeightRight.Enabled = False
                    rbTeachHeightLeft.Checked = True
                Else
                    rbTeachHeightBoth.Enabled = True
                    rbTeachHeightRight.Enabled = True
                End If
                If Not CBool(g_OptHardware(OptionalComponents.DownCamera)) Then
                    rbTeachHeightBoth.Checked = False
                    rbTeachHeightBoth.Enabled = False
                    rbTeachHeightRight.Checked = True
                    rbTeachHeightLeft.Enabled = False
                Else
                    ' Both keeps whatever enabled state the UpCamera check left it in.
                    If rbTeachHeightBoth.Enabled = True Then
                        rbTeachHeightBoth.Enabled = True
                    Else
                        rbTeachHeightBoth.Enabled = False
                    End If
                    rbTeachHeightLeft.Enabled = True
                End If
            End If
            ' A two-pin setup forces Both on, even after the hardware checks above.
            If IsTwoPin() Then
                rbTeachHeightBoth.Checked = True
            End If
            ' Stored values are loaded after the radio buttons are set, so the loaders see the
            ' final head selection.
            LoadSequenceZUp()
            LoadSequenceZDown()

            txtStoredPinZDown.Text = ""
            LoadComponentZUpAndPins()
        Catch ex As Exception
            DisplayException(ex)
        End Try
        g_Dorrovel.SetStatusMessage("", False)
    End Sub

    ''' <summary>
    ''' Saves the current head position as the sequence's TopZUp or BottomZUp. The position must lie
    ''' strictly above a floor, which is the highest of three heights: the component Up height (when
    ''' the component has pins), the highest pin Down height, and the sequence's stored Down height
    ''' converted to a head height. g_ScanInProcess blocks re-entry while the save runs.
    ''' </summary>
    Private Sub btnSeqSetUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveSeqZUp.Click
        Dim Side As Boolean = True
        ' The very low start value lets any real floor candidate replace it.
        Dim CurrZ As Double = -999999
        Dim CompZ2 As Double
        Dim FieldName As String = ""
        Dim PinZDown As String = Nothing
        Dim PinHeight As Double
        Dim PinZ2Down As Double
        Dim PinZUp As Double
        Dim CompIsTop As Double
        Dim CompZ As Double
        Dim tDataRow As System.Data.DataRow = Nothing, CompZ2Up As Double, pinCountForZ2 As Integer, pinCountForZ As Integer
        Dim ZOffset As Double, YMax As Double, CamZ As Double, ZTravel As Double
        Try
            ' Re-entry guard. Every exit below, including the Catch, resets the flag so later
            ' clicks are not ignored.
            If g_ScanInProcess = True Then Exit Sub
            g_ScanInProcess = True

            If g_Sequence Is Nothing Then
                g_ScanInProcess = False
                Exit Sub
            End If
            If g_Prober Is Nothing Then
                g_ScanInProcess = False
                Exit Sub
            End If
            '   Has a sequence been selected?
            If g_Sequence.GetId Is Nothing Or g_Sequence.GetId = "0" Then
                g_ScanInProcess = False
                Exit Sub
            End If
            Dim cSlot As Prober.ProberSlot = GetProberSlot(True)

            '   Turn off the grid editing
            g_Dorrovel.TreeFormApplyChanges(-1, 0, True)
            g_Dorrovel.TreeFormGridEnable(False, 0)

            g_Sequence.GetCurrentDataRow(tDataRow)
            If tDataRow Is Nothing Then
                DisplayMessage("Sequence not found so not set.", MsgBoxStyle.OkOnly, "Teach Height", False)
                g_Dorrovel.TreeFormGridEnable(True, 0)
                g_Dorrovel.SequenceGridDataOnly(True)
                g_Dorrovel.TreeFormGridUpdate(0, False)
                g_Dorrovel.SequenceGridDataOnly(False)
                g_ScanInProcess = False
                Exit Sub
            End If

            ' Only a Side of exactly "Top" selects the Top fields. Any other value uses the Bottom
            ' fields.
            If ConvertToString(tDataRow("Side")) = "Top" Then
                Side = True
            Else
                Side = False
            End If
            If Side = False Then
                FieldName = "BottomZUp"
            ElseIf Side = True Then
                FieldName = "TopZUp"
            End If
            ' Now check the component.
            CurrZ = -999999
            If rbTeachHeightLeft.Checked Then
                CompZ2 = StringToDouble(txtZ2Pos.Text)
            Else
                CompZ2 = StringToDouble(txtZPos.Text)
            End If
            CompZ2Up = StringToDouble(txtZ2Pos.Text)
            ' The component Up height joins the floor only when the component has pins.
            GetComponentZUP(CompZ, PinZUp, pinCountForZ)
            If pinCountForZ > 0 Then
                CurrZ = CompZ
            End If
            GetPinZDown(PinZ2Down, PinHeight, pinCountForZ2, True)
            If pinCountForZ2 > 0 And PinZ2Down > CurrZ Then
                CurrZ = PinZ2Down
            End If
            If Side = False Then '  Across from comp
                PinZDown = "BottomZDown"
            ElseIf Side = True Then
                PinZDown = "TopZDown"
            End If
            ' A stored Down value of zero counts as unset and adds nothing to the floor. Otherwise
            ' it becomes a head height: travel minus the camera offset plus the Down value.
            If ConvertToDouble(tDataRow(PinZDown)) <> 0 Then
                If GetCamera() = Camera.UP Then
                    CompIsTop = g_Prober.GetMaximumZTravelMicrons(cSlot) - m_XYZOffset.ZOffset + _
                    StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(tDataRow(PinZDown)), "Microns", g_Dorrovel.m_UnitOfMeasure))
                Else    'down
                    CompIsTop = g_Prober.GetMaximumZTravelMicrons(cSlot) - m_XYZOffset2.ZOffset + _
                    StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(tDataRow(PinZDown)), "Microns", g_Dorrovel.m_UnitOfMeasure))
                End If
                CompIsTop = StringToDouble(g_Dorrovel.ConvertUOM(CompIsTop, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                If CompIsTop > CurrZ Then
                    CurrZ = CompIsTop
                End If
            End If
            ' Equal heights are rejected. The Up position must be strictly higher than the floor.
            If CompZ2 <= CurrZ Then
                DisplayMessage("The Sequence Up position must be above Component Up positions and all Pin Down positions", MsgBoxStyle.Information, "Set Sequence Down", False)
                g_ScanInProcess = False
                g_Dorrovel.TreeFormGridEnable(True, 0)
                Exit Sub
            End If

            If CompZ2 <= CurrZ Then
                DisplayMessage("The Sequence Up position must be above Component Up positions and all Pin Down positions", MsgBoxStyle.Information, "Set Sequence Down", False)
                g_ScanInProcess = False
                g_Dorrovel.TreeFormGridEnable(True, 0)
                Exit Sub
            End If

            ' Converts the first-head position into the stored value as offset minus (max travel
            ' minus position). For example, offset 12000, travel 50000 and position 45000 give
            ' 12000 - 5000 = 7000, which is then rounded with RoundUOM.
            YMax = StringToDouble(g_Dorrovel.ConvertUOM(m_XYZOffset.ZOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))
            CamZ = StringToDouble(g_Dorrovel.ConvertUOM(g_Prober.GetMaximumZTravelMicrons(cSlot), _
                                                       g_Dorrovel.m_UnitOfMeasure, "Microns"))
            ZOffset = StringToDouble(txtZPos.Text)
            ZTravel = CamZ - ZOffset
            CompZ2 = g_Dorrovel.RoundUOM(YMax - ZTravel, g_Dorrovel.m_UnitOfMeasure)
            ' An exact zero is nudged down by one converted unit, because zero reads as unset on
            ' this tab.
            If CompZ2 = 0 Then
                CompZ2 = CompZ2 - StringToDouble(g_Dorrovel.ConvertUOM(1, g_Dorrovel.m_UnitOfMeasure, "Microns"))
            End If
            '------------------------------------------------------------------------------------------
            YMax = StringToDouble(g_Dorrovel.ConvertUOM(m_XYZOffset2.ZOffset, g_Dorrovel.m_UnitOfMeasure, "Microns"))
            CamZ = StringToDouble(g_Dorrovel.ConvertUOM(g_Prober.GetMaximumZTravelMicrons(cSlot), _
                                                       g_Dorrovel.m_UnitOfMeasure, "Microns"))
            ZOffset = StringToDouble(txtZ2Pos.Text)
            ZTravel = CamZ - ZOffset
            CompZ2Up = g_Dorrovel.RoundUOM(YMax - ZTravel, g_Dorrovel.m_UnitOfMeasure)
            If CompZ2Up = 0 Then
                CompZ2Up = CompZ2Up - StringToDouble(g_Dorrovel.ConvertUOM(1, g_Dorrovel.m_UnitOfMeasure, "Microns"))
            End If
            ' Left stores the second-head value. Right and Both store the first-head value. Each
            ' converted value is checked against the floor again before it is written.
            If rbTeachHeightLeft.Checked Then
                If CompZ2Up <= CurrZ Then
                    DisplayMessage("The Sequence Up position must be above Component Up positions and all Pin Down positions", MsgBoxStyle.Information, "Set Sequence Down", False)
                    g_ScanInProcess = False
                    g_Dorrovel.TreeFormGridEnable(True, 0)
                    Exit Sub
                End If
                tDataRow(FieldName) = CompZ2Up
            Else
                If CompZ2 <= CurrZ Then
                    DisplayMessage("The Sequence Up position must be above Component Up positions and all Pin Down positions", MsgBoxStyle.Information, "Set Sequence Down", False)
                    g_ScanInProcess = False
                    g_Dorrovel.TreeFormGridEnable(True, 0)
                    Exit Sub
                End If
                tDataRow(FieldName) = CompZ2
            End If

            ' The whole row is written back by seqId, then grid 0 is re-enabled and refreshed in
            ' data-only mode.
            g_Sequence.UpdateDataRow(ConvertToString(tDataRow("seqId")), tDataRow.ItemArray)
            g_Dorrovel.TreeFormGridEnable(True, 0)
            g_Dorrovel.SequenceGridDataOnly(True)
            g_Dorrovel.TreeFormGridUpdate(0, False)
            g_Dorrovel.SequenceGridDataOnly(False)

            ' The display shows the raw head position text, not the converted value that was
            ' stored.
            If rbTeachHeightLeft.Checked Then
                txtStoredSeqZUp.Text = ConvertToString(txtZ2Pos.Text)
            Else
                txtStoredSeqZUp.Text = ConvertToString(txtZPos.Text)
            End If
            tDataRow = Nothing
            g_ScanInProcess = False
        Catch ex As Exception
            DisplayException(ex)
            g_ScanInProcess = False
        End Try
    End Sub

    ''' <summary>
    ''' Saves the current head position as the component's Z. It first checks the position against a
    ''' floor built from the pin Down heights and the sequence's stored Down height, using grid 1
    ''' and the same re-entry guard as the sequence save. The stored Z uses the same
    ''' offset-minus-remaining-travel conversion as the sequence Up save.
    ''' </summary>
    Private Sub btnSaveCompZUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveCompZUp.Click
        Dim Side As Boolean = True
        Dim PinZDown As String = ""
        Dim PinHeight As Double
        Dim PinZ2Down As Double
        Dim CompIsTop As Double
        Dim CompZ2 As Double
        Dim dataRow As System.Data.DataRow = Nothing
        Dim Seq As System.Data.DataRow = Nothing
        Dim CurrZ As Double, pinCount As Integer

        Try
            If g_ScanInProcess = True Then Exit Sub
            g_ScanInProcess = True

            If g_Prober Is Nothing Then
                g_ScanInProcess = False
                Exit Sub
            End If
            If g_Sequence Is Nothing Then
                g_ScanInProcess = False
                Exit Sub
            End If
            '   Has a sequence been selected?
            If g_Sequence.GetId Is Nothing Or g_Sequence.GetId = "0" Then
                g_ScanInProcess = False
                Exit Sub
            End If
            If g_Component Is Nothing Then
                g_ScanInProcess = False
                Exit Sub
            End If
            '   Has a component been selected?
            If g_Component.GetId Is Nothing Or g_Component.GetId = "0" Then
                g_ScanInProcess = False
                Exit Sub
            End If

            ' A component save needs a current sequence row, because that row supplies Side and
            ' the sequence Down height used in the check below.
            g_Sequence.GetCurrentDataRow(Seq)
            If Seq Is Nothing Then
                g_ScanInProcess = False
                Exit Sub
            End If

            '   Turn off the grid editing
            g_Dorrovel.TreeFormApplyChanges(-1, 0, True)
            g_Dorrovel.TreeFormGridEnable(False, 1)
            g_Component.GetCurrentDataRow(dataRow)
            If dataRow Is Nothing Then
                DisplayMessage("Component not found so it was not set.", MsgBoxStyle.OkOnly, "Save Component Z Up", True)
                g_Dorrovel.TreeFormGridEnable(True, 1)
                g_Dorrovel.TreeFormGridUpdate(1, False)
                g_ScanInProcess = False
                Exit Sub
            End If

            Dim cSlot As Prober.ProberSlot = GetProberSlot(True)

            CurrZ = -999999
            ' The position checked comes from the second head when Left is checked, and from the
            ' first head otherwise.
            If rbTeachHeightLeft.Checked Then
                CompZ2 = StringToDouble(txtZ2Pos.Text)
            Else
                CompZ2 = StringToDouble(txtZPos.Text)
            End If
            GetPinZDown(PinZ2Down, PinHeight, pinCount, False)
            ' The floor starts at the pin Down height, and the sequence Down height replaces it
            ' only when that height is higher.
            CurrZ = PinZ2Down
            If ConvertToString(Seq("Side")) = "Top" Then
                Side = True
            Else
                Side = False
            End If
            If Side = False Then
                PinZDown = "BottomZDown"
            ElseIf Side = True Then
                PinZDown = "TopZDown"
            End If
            If ConvertToDouble(Seq(PinZDown)) <> 0 Then
                If GetCamera() = Camera.UP Then
                    CompIsTop = g_Prober.GetMaximumZTravelMicrons(cSlot) - m_XYZOffset.ZOffset _
                                + StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(Seq(PinZDown)), "Microns", g_Dorrovel.m_UnitOfMeasure))
                Else     'down
                    CompIsTop = g_Prober.GetMaximumZTravelMicrons(cSlot) - m_XYZOffset2.ZOffset _
                             + StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(Seq(PinZDown)), "Microns", g_Dorrovel.m_UnitOfMeasure))
                End If
                CompIsTop = StringToDouble(g_Dorrovel.ConvertUOM(CompIsTop, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                If CompIsTop > CurrZ Then
                    CurrZ = CompIsTop
                End If
            End If

            ' Equal heights are rejected, and grid 1 is restored before the method returns.
            If CompZ2 <= CurrZ Then
                DisplayMessage("The Component Up position must be above all Pin Down positions and the Sequence Down position", MsgBoxStyle.Information, "Set Sequence Down", False)
                g_Dorrovel.TreeFormGridEnable(True, 1)
                g_Dorrovel.TreeFormGridUpdate(1, False)
                g_ScanInProcess = False
                Exit Sub
            End If
            '   if top camera is active then
            If GetCamera() = Camera.UP Then
                dataRow("Z") = StringToDouble(g_Dorrovel.ConvertUOM(m_XYZOffset.ZOffset, g_Dorrovel.m_UnitOfMeasure, "Microns")) - (StringToDouble(g_Dorrovel.ConvertUOM(g_Prober.GetMaximumZTravelMicrons(cSlot), g_Dorrovel.m_UnitOfMeasure, "Microns")) - CompZ2)
            Else
                dataRow("Z") = StringToDouble(g_Dorrovel.ConvertUOM(m_XYZOffset2.ZOffset, g_Dorrovel.m_UnitOfMeasure, "Microns")) - (StringToDouble(g_Dorrovel.ConvertUOM(g_Prober.GetMaximumZTravelMicrons(cSlot), g_Dorrovel.m_UnitOfMeasure, "Microns")) - CompZ2)
            End If

            ' A zero Z is moved one converted unit lower so it is not read as unset.
            If ConvertToDouble(dataRow("Z")) = 0 Then
                dataRow("Z") = ConvertToDouble(dataRow("Z")) - StringToDouble(g_Dorrovel.ConvertUOM(1, g_Dorrovel.m_UnitOfMeasure, "Microns"))
            End If
            ' The whole row is written back by CompNetId before grid 1 is re-enabled and
            ' refreshed.
            g_Component.UpdateDataRow(ConvertToString(dataRow("CompNetId")), dataRow.ItemArray)

            g_Dorrovel.TreeFormGridEnable(True, 1)
            g_Dorrovel.TreeFormGridUpdate(1, False)
            ' The display shows the raw position of the selected head.
            If rbTeachHeightLeft.Checked Then
                txtStoredCompZUp.Text = ConvertToString(txtZ2Pos.Text)
            Else
                txtStoredCompZUp.Text = ConvertToString(txtZPos.Text)
            End If
            g_ScanInProcess = False
            dataRow = Nothing
            Seq = Nothing
        Catch ex As Exception
            DisplayException(ex)
            g_ScanInProcess = False
        End Try
    End Sub

End Class
