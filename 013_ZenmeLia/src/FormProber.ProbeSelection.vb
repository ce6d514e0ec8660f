Imports System.Data
Imports DorrovelCamera
Imports TaltaRio
Partial Public Class FormProber
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Switches the offset tab to the right probe. In "Camera" mode the second ChangeProbeRight
    ''' argument is True, and in every other mode it is False. Both paths then reload the register
    ''' offset for the slot named in cboSlot, with 0 as the second argument. Afterwards a station
    ''' that is not two-pin is moved off "Prober" mode.
    ''' </summary>
    Private Sub rbOffsetProbeRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbOffsetProbeRight.Click
        Try

            If m_bProbeChanging = True Then
                Exit Try
            End If

            m_bProbeChanging = True

            ' The Z1 image is turned off before the probe changes, and nothing in this handler
            ' turns it back on.
            Z1ImageEnable(False)

            ' The comparison is exact. "Prober", an empty string and any other text all take the
            ' Case Else path with False.
            Select Case Me.cboMode.Text
                Case "Camera"
                    ChangeProbeRight(Tabs.Offset, True, True)
                    GetRegOffsetForOffsetTab(cboSlot.Text, 0)

                Case Else
                    ChangeProbeRight(Tabs.Offset, False, True)
                    GetRegOffsetForOffsetTab(cboSlot.Text, 0)

            End Select

            ' The mode is corrected only when IsTwoPin is False, and only away from "Prober".
            ' Update repaints the combo at once, so the new text shows while the handler is still
            ' running.
            If IsTwoPin() = False Then
                Select Case cboMode.Text
                    Case "Prober"
                        cboMode.Text = "Camera"
                        cboMode.Update()

                End Select
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try

        ' This line is reached on every way out of the Try (normal end, Exit Try or a caught
        ' exception), so a failed switch cannot leave the guard set.
        m_bProbeChanging = False

    End Sub

    ''' <summary>
    ''' Both teach-probe buttons run the same MoveToTeachPin call. The handler itself never looks at
    ''' which side was clicked.
    ''' </summary>
    Private Sub rbTeachProbeLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbTeachProbeLeft.Click
        Try
            If m_bProbeChanging = True Then
                Exit Try
            End If

            m_bProbeChanging = True

            MoveToTeachPin()

        Catch ex As Exception
            DisplayException(ex)
        End Try

        m_bProbeChanging = False
    End Sub

    ''' <summary>
    ''' Uses the same guard pattern as the left-side handler, so a click during a switch is ignored.
    ''' </summary>
    Private Sub rbTeachProbeRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbTeachProbeRight.Click
        Try
            If m_bProbeChanging = True Then Exit Try
            m_bProbeChanging = True

            MoveToTeachPin()

        Catch ex As Exception
            DisplayException(ex)
        End Try

        m_bProbeChanging = False
    End Sub

    ''' <summary>
    ''' Unlike the offset and camera handlers, this one does not use m_bProbeChanging. It switches
    ''' to the left probe with both flags False, reads the XYZ position, and then reloads the
    ''' pin-height, Z-down and Z-up data for the new probe.
    ''' </summary>
    Private Sub rbTeachHeightLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbTeachHeightLeft.Click
        Try
            ChangeProbeLeft(Tabs.Offset, False, False)
            LoadComponentZUpAndPins()
            GetXYZPosition()
            ' The pin-height combo is reset to the placeholder before the lists are reloaded, so
            ' no pin from the previous probe stays selected.
            cboPinHeight.Text = "<Select>"
            LoadComponentZUpAndPins()
            LoadSequenceZDown()
            LoadSequenceZUp()
            ' After a probe change both sequence save buttons are left disabled by this handler.
            btnSaveSeqZUp.Enabled = False
            btnSaveSeqZDown.Enabled = False
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' This is the right-side counterpart of the left height handler. It uses the same steps and
    ''' flags and also runs without the re-entrancy guard.
    ''' </summary>
    Private Sub rbTeachHeightRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbTeachHeightRight.Click
        Try
            ChangeProbeRight(Tabs.Offset, False, False)
            GetXYZPosition()
            cboPinHeight.Text = "<Select>"
            LoadComponentZUpAndPins()
            LoadSequenceZDown()
            LoadSequenceZUp()
            btnSaveSeqZUp.Enabled = False
            btnSaveSeqZDown.Enabled = False
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' CheckedChanged fires for both checking and unchecking, and the first test drops the uncheck
    ''' event. The left camera button reads its serial number from g_Camera2, while the right one
    ''' uses g_Camera.
    ''' </summary>
    Private Sub rbCameraProbeLeft_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCameraProbeLeft.CheckedChanged
        Dim strSN As String = ""

        Try
            If rbCameraProbeLeft.Checked = False Then Exit Try
            If m_bProbeChanging = True Then Exit Try
            m_bProbeChanging = True

            ' With no camera object the handler exits before ChangeProbeLeft, so the probe is not
            ' switched and the status text keeps its old value.
            If g_Camera2 Is Nothing Then Exit Try
            ' Any result other than Success shows "Error SN", but the probe switch below still
            ' happens.
            If g_Camera2.GetSerialNumber(strSN) = DorrovelCamera.DorrovelCamera.CameraError.Success Then
                txtCameraStatus.Text = strSN
            Else
                txtCameraStatus.Text = "Error SN"
            End If

            ChangeProbeLeft(Tabs.Camera, True, False)
        Catch ex As Exception
            DisplayException(ex)
        End Try

        m_bProbeChanging = False

    End Sub

    ''' <summary>
    ''' Mirrors the left camera handler, using g_Camera and ChangeProbeRight.
    ''' </summary>
    Private Sub rbCameraProbeRight_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCameraProbeRight.CheckedChanged
        Dim strSN As String = ""

        Try
            If rbCameraProbeRight.Checked = False Then Exit Try
            If m_bProbeChanging = True Then Exit Try
            m_bProbeChanging = True

            If g_Camera Is Nothing Then Exit Try
            If g_Camera.GetSerialNumber(strSN) = DorrovelCamera.DorrovelCamera.CameraError.Success Then
                txtCameraStatus.Text = strSN
            Else
                txtCameraStatus.Text = "Error SN"
            End If

            ChangeProbeRight(Tabs.Camera, True, False)

        Catch ex As Exception
            DisplayException(ex)
        End Try

        m_bProbeChanging = False

    End Sub

    ''' <summary>
    ''' The probe-tab buttons switch probes with both flags False and refresh the displayed XYZ
    ''' position. They do not use the re-entrancy guard.
    ''' </summary>
    Private Sub rbProbeProbeLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbProbeProbeLeft.Click
        Try
            ChangeProbeLeft(Tabs.Offset, False, False)
            GetXYZPosition()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub rbProbeProbeRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbProbeProbeRight.Click
        Try
            ChangeProbeRight(Tabs.Offset, False, False)
            GetXYZPosition()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Maps the selected tab page, plus that page's own selection, to a camera number of 0, 1 or 2.
    ''' Pages 2 and 6, and any index not listed, keep the default of 0. For example, page 3 with
    ''' rbTeachHeightBoth checked gives 2. If an exception is caught, the function falls off its end
    ''' and returns the Int32 default of 0.
    ''' </summary>
    Public Function GetCamera() As Int32
        Dim nCam As Int32 = 0

        Try
            Select Case TabControl.SelectedIndex

                ' On page 1 only the exact text "Z2 Camera" in cboAlign gives 1. Any other text
                ' returns 0 at once.
                Case 1
                    Select Case cboAlign.Text
                        Case "Z2 Camera"
                            nCam = 1

                        Case Else
                            Return 0

                    End Select

                Case 2

                Case 3
                    ' The left check is tested before Both, and with neither checked the result
                    ' stays 0.
                    If rbTeachHeightLeft.Checked = True Then
                        nCam = 1
                    ElseIf rbTeachHeightBoth.Checked = True Then
                        nCam = 2
                    End If

                ' On page 0 only the left offset probe changes the result. It gives 0 on a two-pin
                ' station and 1 otherwise, so on a two-pin station the result is 0 either way.
                Case 0
                    'offset
                    If rbOffsetProbeLeft.Checked = True Then
                        If IsTwoPin() = True Then
                            nCam = 0
                        Else
                            nCam = 1
                        End If
                    End If

                Case 6

                ' Page 5 follows the same rule as page 1 but reads cboRealign instead of cboAlign.
                Case 5
                    'realign
                    Select Case cboRealign.Text
                        Case "Z2 Camera"
                            nCam = 1
                        Case Else
                            Return 0
                    End Select

                ' On pages 8 and 7 the result is 1 only when the left button of that page is
                ' checked.
                Case 8
                    If rbProbeProbeLeft.Checked = True Then
                        nCam = 1
                    End If

                Case 7
                    If rbCameraProbeLeft.Checked = True Then
                        nCam = 1
                    End If

                ' Page 4 uses the same two-pin rule as page 0, keyed on rbAcquireZ2.
                Case 4
                    If rbAcquireZ2.Checked = True Then
                        If IsTwoPin() = True Then
                            nCam = 0
                        Else
                            nCam = 1
                        End If
                    End If

            End Select

            Return nCam

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Function

    ''' <summary>
    ''' Every change resends the whole 24V group, not just the toggled box: the three 24V drives
    ''' plus air. For example, with only Drive2 checked and the left probe selected, the call is
    ''' DriveEnable24V(2, False, True, False, False). The head argument is 2 when rbProbeProbeLeft
    ''' is checked and 1 in every other case.
    ''' </summary>
    Private Sub chkProbeAir_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkProbeAir.CheckedChanged
        Dim nError As Prober.ProberError

        Try
            If rbProbeProbeLeft.Checked = True Then
                nError = g_Prober.DriveEnable24V(2, chkProbe24VDrive1.Checked, chkProbe24VDrive2.Checked, chkProbe24VDrive3.Checked, chkProbeAir.Checked)
                ' A non-zero ProberError shows the text from ErrorMessage. The left branch exits
                ' and the right branch falls through, and both end the handler the same way.
                If nError <> 0 Then
                    DisplayMessage(g_Prober.ErrorMessage(nError), MsgBoxStyle.OkOnly, "Drive Enable", True)
                    Exit Sub
                End If
            Else
                nError = g_Prober.DriveEnable24V(1, chkProbe24VDrive1.Checked, chkProbe24VDrive2.Checked, chkProbe24VDrive3.Checked, chkProbeAir.Checked)
                If nError <> 0 Then
                    DisplayMessage(g_Prober.ErrorMessage(nError), MsgBoxStyle.OkOnly, "Drive Enable", True)
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Any of the four 24V-group checkboxes produces the same call from the current state of all
    ''' four boxes, so the order of toggles does not matter.
    ''' </summary>
    Private Sub chkProbe24VDrive1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkProbe24VDrive1.CheckedChanged
        Dim nError As Prober.ProberError

        Try
            If rbProbeProbeLeft.Checked = True Then
                nError = g_Prober.DriveEnable24V(2, chkProbe24VDrive1.Checked, chkProbe24VDrive2.Checked, chkProbe24VDrive3.Checked, chkProbeAir.Checked)
                If nError <> 0 Then
                    DisplayMessage(g_Prober.ErrorMessage(nError), MsgBoxStyle.OkOnly, "Drive Enable", True)
                    Exit Sub
                End If
            Else
                nError = g_Prober.DriveEnable24V(1, chkProbe24VDrive1.Checked, chkProbe24VDrive2.Checked, chkProbe24VDrive3.Checked, chkProbeAir.Checked)
                If nError <> 0 Then
                    DisplayMessage(g_Prober.ErrorMessage(nError), MsgBoxStyle.OkOnly, "Drive Enable", True)
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles chkProbe24VDrive2 despite the different spelling in its name, and it sends the same
    ''' full 24V-group call.
    ''' </summary>
    Private Sub chk24ProbeVDrive2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkProbe24VDrive2.CheckedChanged
        Dim nError As Prober.ProberError

        Try
            If rbProbeProbeLeft.Checked = True Then
                nError = g_Prober.DriveEnable24V(2, chkProbe24VDrive1.Checked, chkProbe24VDrive2.Checked, chkProbe24VDrive3.Checked, chkProbeAir.Checked)
                If nError <> 0 Then
                    DisplayMessage(g_Prober.ErrorMessage(nError), MsgBoxStyle.OkOnly, "Drive Enable", True)
                    Exit Sub
                End If
            Else
                nError = g_Prober.DriveEnable24V(1, chkProbe24VDrive1.Checked, chkProbe24VDrive2.Checked, chkProbe24VDrive3.Checked, chkProbeAir.Checked)
                If nError <> 0 Then
                    DisplayMessage(g_Prober.ErrorMessage(nError), MsgBoxStyle.OkOnly, "Drive Enable", True)
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Drive3 follows the identical pattern, so a change to the call's argument order must be made
    ''' in all four 24V handlers.
    ''' </summary>
    Private Sub chkProbe24VDrive3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkProbe24VDrive3.CheckedChanged
        Dim nError As Prober.ProberError

        Try
            If rbProbeProbeLeft.Checked = True Then
                nError = g_Prober.DriveEnable24V(2, chkProbe24VDrive1.Checked, chkProbe24VDrive2.Checked, chkProbe24VDrive3.Checked, chkProbeAir.Checked)
                If nError <> 0 Then
                    DisplayMessage(g_Prober.ErrorMessage(nError), MsgBoxStyle.OkOnly, "Drive Enable", True)
                    Exit Sub
                End If
            Else
                nError = g_Prober.DriveEnable24V(1, chkProbe24VDrive1.Checked, chkProbe24VDrive2.Checked, chkProbe24VDrive3.Checked, chkProbeAir.Checked)
                If nError <> 0 Then
                    DisplayMessage(g_Prober.ErrorMessage(nError), MsgBoxStyle.OkOnly, "Drive Enable", True)
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The 5V group sends all four 5V drive states together through DriveEnable5V. Air is not part
    ''' of this group. The head number is 2 for the left probe and 1 otherwise, as in the 24V
    ''' handlers.
    ''' </summary>
    Private Sub chkProbe5VDrive1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkProbe5VDrive1.CheckedChanged
        Dim nError As Prober.ProberError

        Try
            If rbProbeProbeLeft.Checked = True Then
                nError = g_Prober.DriveEnable5V(2, chkProbe5VDrive1.Checked, chkProbe5VDrive2.Checked, chkProbe5VDrive3.Checked, chkProbe5VDrive4.Checked)
                If nError <> 0 Then
                    DisplayMessage(g_Prober.ErrorMessage(nError), MsgBoxStyle.OkOnly, "Drive Enable", True)
                    Exit Sub
                End If
            Else
                nError = g_Prober.DriveEnable5V(1, chkProbe5VDrive1.Checked, chkProbe5VDrive2.Checked, chkProbe5VDrive3.Checked, chkProbe5VDrive4.Checked)
                If nError <> 0 Then
                    DisplayMessage(g_Prober.ErrorMessage(nError), MsgBoxStyle.OkOnly, "Drive Enable", True)
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Drive2 repeats the same full-group 5V call as Drive1.
    ''' </summary>
    Private Sub chkProbe5VDrive2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkProbe5VDrive2.CheckedChanged
        Dim nError As Prober.ProberError

        Try
            If rbProbeProbeLeft.Checked = True Then
                nError = g_Prober.DriveEnable5V(2, chkProbe5VDrive1.Checked, chkProbe5VDrive2.Checked, chkProbe5VDrive3.Checked, chkProbe5VDrive4.Checked)
                If nError <> 0 Then
                    DisplayMessage(g_Prober.ErrorMessage(nError), MsgBoxStyle.OkOnly, "Drive Enable", True)
                    Exit Sub
                End If
            Else
                nError = g_Prober.DriveEnable5V(1, chkProbe5VDrive1.Checked, chkProbe5VDrive2.Checked, chkProbe5VDrive3.Checked, chkProbe5VDrive4.Checked)
                If nError <> 0 Then
                    DisplayMessage(g_Prober.ErrorMessage(nError), MsgBoxStyle.OkOnly, "Drive Enable", True)
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Drive3 repeats the same full-group 5V call as Drive1.
    ''' </summary>
    Private Sub chkProbe5VDrive3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkProbe5VDrive3.CheckedChanged
        Dim nError As Prober.ProberError

        Try
            If rbProbeProbeLeft.Checked = True Then
                nError = g_Prober.DriveEnable5V(2, chkProbe5VDrive1.Checked, chkProbe5VDrive2.Checked, chkProbe5VDrive3.Checked, chkProbe5VDrive4.Checked)
                If nError <> 0 Then
                    DisplayMessage(g_Prober.ErrorMessage(nError), MsgBoxStyle.OkOnly, "Drive Enable", True)
                    Exit Sub
                End If
            Else
                nError = g_Prober.DriveEnable5V(1, chkProbe5VDrive1.Checked, chkProbe5VDrive2.Checked, chkProbe5VDrive3.Checked, chkProbe5VDrive4.Checked)
                If nError <> 0 Then
                    DisplayMessage(g_Prober.ErrorMessage(nError), MsgBoxStyle.OkOnly, "Drive Enable", True)
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Drive4 repeats the same full-group 5V call, so all four 5V handlers must be kept in step.
    ''' </summary>
    Private Sub chkProbe5VDrive4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkProbe5VDrive4.CheckedChanged
        Dim nError As Prober.ProberError

        Try
            If rbProbeProbeLeft.Checked = True Then
                nError = g_Prober.DriveEnable5V(2, chkProbe5VDrive1.Checked, chkProbe5VDrive2.Checked, chkProbe5VDrive3.Checked, chkProbe5VDrive4.Checked)
                If nError <> 0 Then
                    DisplayMessage(g_Prober.ErrorMessage(nError), MsgBoxStyle.OkOnly, "Drive Enable", True)
                    Exit Sub
                End If
            Else
                nError = g_Prober.DriveEnable5V(1, chkProbe5VDrive1.Checked, chkProbe5VDrive2.Checked, chkProbe5VDrive3.Checked, chkProbe5VDrive4.Checked)
                If nError <> 0 Then
                    DisplayMessage(g_Prober.ErrorMessage(nError), MsgBoxStyle.OkOnly, "Drive Enable", True)
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Advances teaching to the next component and resets the probe and pin selection. The button
    ''' is disabled when NextComponent reports there is no further component.
    ''' </summary>
    Private Sub btnTeachNextComponent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTeachNextComponent.Click
        Dim bNewComp As Boolean
        Dim bSignal As Boolean

        Try
            ' The Signal/Common choice is captured before NextComponent, so it can be put back
            ' afterwards when chkSameC is checked.
            bSignal = rbTeachSignal.Checked

            If g_Dorrovel.NextComponent(bNewComp) = True Then
                g_Dorrovel.DoEvents(False)

                ' Setting Checked from code raises CheckedChanged, not Click, so the rbTeachProbe
                ' Click handlers above do not run from these assignments.
                If IsTwoHeadProber() = True AndAlso g_OptHardware(21) AndAlso chkSameZ.CheckState = CheckState.Unchecked Then
                    rbTeachProbeLeft.Checked = True
                End If
                ' When both conditions hold, this assignment runs second, so a two-pin station
                ' ends with the right teach probe selected.
                If IsTwoPin() = True Then
                    rbTeachProbeRight.Checked = True
                End If

                ' The index is cleared and the placeholder text shown, and then the first pin is
                ' chosen. With an empty pin list the combo stays on "<Select>".
                cboPin.SelectedIndex = -1
                cboPin.Text = "<Select>"
                If cboPin.Items.Count > 0 Then cboPin.SelectedIndex = 0
                g_Dorrovel.DoEvents(False)

                If IsTwoHeadProber() = True Then
                    ' The remembered Signal/Common choice is put back only on a two-head prober
                    ' with hardware option 21 and chkSameC checked. Otherwise the radio buttons
                    ' keep whatever state the component change left them in.
                    If g_OptHardware(21) AndAlso chkSameC.CheckState = CheckState.Checked Then
                        rbTeachSignal.Checked = bSignal
                        rbTeachCommon.Checked = Not bSignal
                    End If
                End If
            Else
                ' NextComponent returned False, but bNewComp may still report a new component. In
                ' that case the pin selection is reset just as on success, without the left-probe
                ' step.
                If bNewComp = True Then
                    g_Dorrovel.DoEvents(False)

                    If IsTwoPin() = True Then
                        rbTeachProbeRight.Checked = True
                    End If

                    cboPin.SelectedIndex = -1
                    cboPin.Text = "<Select>"
                    If cboPin.Items.Count > 0 Then cboPin.SelectedIndex = 0
                End If

                ' Reached only when NextComponent returns False, whatever bNewComp says, so the
                ' button is disabled after the last component.
                btnTeachNextComponent.Enabled = False
                g_Dorrovel.DoEvents(False)
                If IsTwoHeadProber() = True AndAlso g_OptHardware(21) AndAlso chkSameC.CheckState = CheckState.Checked Then
                    rbTeachSignal.Checked = bSignal
                    rbTeachCommon.Checked = Not bSignal
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the pin chosen in cboPin against the current component, in TopPin or BottomPin
    ''' according to the current sequence row. The stored value is the 1-based position held as
    ''' text: index 0 is written as '1', and with no pin selected (index -1) it is written as '0'.
    ''' </summary>
    Private Sub btnTeachSetNet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTeachSetNet.Click
        Dim bSide As Boolean
        Dim sSql As String

        Dim CurrentDataRow As System.Data.DataRow = Nothing
        Dim nCurrentIndex As Int32

        Try

            ' A missing sequence, current row or component ends the handler silently, with no
            ' message and no update.
            If g_Sequence Is Nothing Then Return
            g_Sequence.GetCurrentDataRow(CurrentDataRow)
            If CurrentDataRow Is Nothing Then
                Return
            End If

            ' Only the exact text "Top" selects TopPin. "Bottom", an empty string or any other
            ' value writes BottomPin.
            Select Case ConvertToString(CurrentDataRow("Side"))
                Case "Top"
                    bSide = True

                Case Else
                    bSide = False

            End Select

            If g_Component Is Nothing Then Return

            ' The index is saved before the update and reapplied after the grid refresh, so the
            ' combo ends on the pin that was just written.
            nCurrentIndex = cboPin.SelectedIndex
            If bSide Then
                ' The row is matched by CompNetId against g_Component.GetId(), so only that
                ' component's row is changed.
                sSql = "UPDATE Components SET TopPin = '" & ConvertToString(cboPin.SelectedIndex + 1) & "' WHERE CompNetId = " & g_Component.GetId()

            Else
                sSql = "UPDATE Components SET BottomPin = '" & ConvertToString(cboPin.SelectedIndex + 1) & "' WHERE CompNetId = " & g_Component.GetId()

            End If
            g_Signature.ExecuteNonQuery(sSql, False)

            g_Dorrovel.TreeFormGridUpdate(1, False)
            cboPin.SelectedIndex = nCurrentIndex

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Both 100 buttons make the same AdjustProberPane(True) call.
    ''' </summary>
    Private Sub btnImageDisplay100_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImageDisplay100.Click
        Try
            g_Dorrovel.AdjustProberPane(True)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btnAcquire100_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAcquire100.Click
        Try
            g_Dorrovel.AdjustProberPane(True)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only resets the flag and touches no hardware or control.
    ''' </summary>
    Public Sub ClearOffset()
        m_HaveOffset = False
    End Sub

End Class
