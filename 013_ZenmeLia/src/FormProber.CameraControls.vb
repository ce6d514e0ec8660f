Imports DorrovelCamera.DorrovelCamera
Imports TaltaRio.Prober

Partial Public Class FormProber
    Inherits System.Windows.Forms.Form

#Region "Camera Control"


    ''' <summary>
    ''' Reads gain, gamma, saturation, focus and white balance from the camera of the selected probe
    ''' (g_Camera when the right probe is checked, g_Camera2 otherwise) and copies them into the
    ''' sliders and colour labels. A camera read error shows a critical message and returns False at
    ''' once, so later settings are left as they were. Any exception is shown through
    ''' DisplayException.
    ''' </summary>
    Public Function SetCameraControls() As Boolean
        Dim gain As Double
        Dim red As Double, green As Double, Blue As Double
        Dim gamma As Double
        Dim saturation As Double
        Dim focus As Integer
        Dim err As CameraError
        ' If the selected camera object is Nothing, nothing is read, so each local keeps its
        ' default of 0. The sliders are then set to 0 wherever 0 lies in their range, and the
        ' labels show "0".
        Try
            If rbCameraProbeRight.Checked = True Then
                If Not g_Camera Is Nothing Then
                    err = g_Camera.GetGain(gain)
                    If err Then
                        DisplayMessage(g_Camera.ErrorMessage(err), MsgBoxStyle.Critical, "Set Camera Controls Gain", True)
                        Return False
                    End If
                Else
                End If
            Else
                If Not g_Camera2 Is Nothing Then
                    err = g_Camera2.GetGain(gain)
                    If err Then
                        DisplayMessage(g_Camera2.ErrorMessage(err), MsgBoxStyle.Critical, "Set Camera Controls Gain", True)
                        Return False
                    End If
                Else
                End If
            End If

            If Not tbGain Is Nothing Then
                ' Gain is shown at ten times its value. For example, a gain of 1.5 becomes slider
                ' value 15. CInt rounds halves to even, so 2.25 gives 22.5 and then 22. A value
                ' outside the slider's Minimum..Maximum leaves the slider untouched, with no
                ' message.
                If CInt(10 * gain) >= tbGain.Minimum And CInt(10 * gain) <= tbGain.Maximum Then
                    ' The value is assigned only while the slider is disabled, and Update repaints
                    ' it at once before it is enabled again. The same pattern is used for every
                    ' slider below.
                    tbGain.Enabled = False
                    tbGain.Value = CInt(10 * gain)
                    tbGain.Update()
                    tbGain.Enabled = True
                End If
            End If

            If rbCameraProbeRight.Checked = True Then
                If Not g_Camera Is Nothing Then
                    err = g_Camera.GetGamma(gamma)
                    If err Then
                        DisplayMessage(g_Camera.ErrorMessage(err), MsgBoxStyle.Critical, "Set Camera Controls Gamma", True)
                        Return False
                    End If
                Else
                End If
            Else
                If Not g_Camera2 Is Nothing Then
                    err = g_Camera2.GetGamma(gamma)
                    If err Then
                        DisplayMessage(g_Camera2.ErrorMessage(err), MsgBoxStyle.Critical, "Set Camera Controls Gamma", True)
                        Return False
                    End If
                Else
                End If
            End If
            If Not tbGamma Is Nothing Then
                ' Gamma is shown at one hundred times its value. For example, 0.45 becomes 45.
                ' Values that scale outside the slider range are skipped.
                If CInt(100 * gamma) >= tbGamma.Minimum And CInt(100 * gamma) <= tbGamma.Maximum Then
                    tbGamma.Enabled = False
                    tbGamma.Value = CInt(100 * gamma)
                    tbGamma.Update()
                    tbGamma.Enabled = True
                End If
            End If


            If rbCameraProbeRight.Checked = True Then
                If Not g_Camera Is Nothing Then
                    err = g_Camera.GetSaturation(saturation)
                    If err Then
                        DisplayMessage(g_Camera.ErrorMessage(err), MsgBoxStyle.Critical, "Set Camera Controls Saturation", True)
                        Return False
                    End If
                Else
                End If
            Else
                If Not g_Camera2 Is Nothing Then
                    err = g_Camera2.GetSaturation(saturation)
                    If err Then
                        DisplayMessage(g_Camera2.ErrorMessage(err), MsgBoxStyle.Critical, "Set Camera Controls Saturation", True)
                        Return False
                    End If
                Else
                End If
            End If

            If Not tbSaturation Is Nothing Then
                ' Saturation is used without scaling. It is only rounded to an Integer before the
                ' range check.
                If CInt(saturation) >= tbSaturation.Minimum And CInt(saturation) <= tbSaturation.Maximum Then
                    tbSaturation.Enabled = False
                    tbSaturation.Value = CInt(saturation)
                    tbSaturation.Update()
                    tbSaturation.Enabled = True
                End If
            End If

            If rbCameraProbeRight.Checked = True Then
                If Not g_Camera Is Nothing Then
                    err = g_Camera.GetFocus(focus)
                    If err Then
                        DisplayMessage(g_Camera.ErrorMessage(err), MsgBoxStyle.Critical, "Set Camera Controls Focus", True)
                        Return False
                    End If
                Else
                End If
            Else
                If Not g_Camera2 Is Nothing Then
                    err = g_Camera2.GetFocus(focus)
                    If err Then
                        DisplayMessage(g_Camera2.ErrorMessage(err), MsgBoxStyle.Critical, "Set Camera Controls Focus", True)
                        Return False
                    End If
                Else
                End If
            End If
            If Not tbFocus Is Nothing Then
                ' Focus is already an Integer, so it goes to the slider unchanged if it lies
                ' within range.
                If focus >= tbFocus.Minimum And focus <= tbFocus.Maximum Then
                    tbFocus.Enabled = False
                    tbFocus.Value = focus
                    tbFocus.Update()
                    tbFocus.Enabled = True
                End If
            End If

            If rbCameraProbeRight.Checked = True Then
                If Not g_Camera Is Nothing Then
                    ' White balance comes back as three Doubles through one call, and each is
                    ' written to its label as plain text.
                    err = g_Camera.GetWhiteBalance(red, green, Blue)
                    If err Then
                        DisplayMessage(g_Camera.ErrorMessage(err), MsgBoxStyle.Critical, "Set Camera Controls Exposure", True)
                        Return False
                    End If
                Else
                End If
            Else
                If Not g_Camera2 Is Nothing Then
                    err = g_Camera2.GetWhiteBalance(red, green, Blue)
                    If err Then
                        DisplayMessage(g_Camera2.ErrorMessage(err), MsgBoxStyle.Critical, "Set Camera Controls Exposure", True)
                        Return False
                    End If
                Else
                End If
            End If
            If Not lblCameraRed Is Nothing Then
                lblCameraRed.Text = red.ToString
            End If
            If Not lblCameraGreen Is Nothing Then
                lblCameraGreen.Text = green.ToString
            End If
            If Not lblCameraBlue Is Nothing Then
                lblCameraBlue.Text = Blue.ToString
            End If
            Return True

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Applies the exposure slider to the selected probe's camera whenever the user scrolls. It
    ''' then refreshes the live image: True for the right camera, False for the second.
    ''' </summary>
    Private Sub tbExposure_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbExposure.Scroll
        Dim err As CameraError
        Try
            If rbCameraProbeRight.Checked = True Then
                If Not g_Camera Is Nothing Then
                    ' In VB the "/" operator always divides as floating point, so slider value 250
                    ' becomes exposure 2.5 rather than 2.
                    err = g_Camera.SetExposure(tbExposure.Value / 100)
                    If err Then
                        DisplayMessage(g_Camera.ErrorMessage(err), MsgBoxStyle.Critical, "Scroll Exposure", True)
                        Exit Sub
                    End If
                    DisplayCameraImage(True)
                Else
                End If
            Else
                If Not g_Camera2 Is Nothing Then
                    err = g_Camera2.SetExposure(tbExposure.Value / 100)
                    If err Then
                        DisplayMessage(g_Camera2.ErrorMessage(err), MsgBoxStyle.Critical, "Scroll Exposure", True)
                        Exit Sub
                    End If
                    DisplayCameraImage(False)
                Else
                End If
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Asks the selected camera for automatic exposure by passing -1 to SetExposure, refreshes that
    ''' camera's image, then tries to move the exposure slider to match.
    ''' </summary>
    Private Sub btnExposureAuto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExposureAuto.Click
        Dim value As Integer
        Dim dExposure As Double
        Dim err As CameraError
        Try
            dExposure = -1
            If rbCameraProbeRight.Checked = True Then
                If Not g_Camera Is Nothing Then
                    err = g_Camera.SetExposure(dExposure)
                    If err Then
                        DisplayMessage(g_Camera.ErrorMessage(err), MsgBoxStyle.Critical, "Auto Exposure", True)
                        Exit Sub
                    End If
                    DisplayCameraImage(True)
                Else
                End If
            Else
                If Not g_Camera2 Is Nothing Then
                    err = g_Camera2.SetExposure(dExposure)
                    If err Then
                        DisplayMessage(g_Camera2.ErrorMessage(err), MsgBoxStyle.Critical, "Auto Exposure", True)
                        Exit Sub
                    End If
                    DisplayCameraImage(False)
                Else
                End If
            End If
            ' The slider is disabled around the assignment, matching the pattern used in
            ' SetCameraControls.
            tbExposure.Enabled = False
            ' The slider position is computed from whatever dExposure holds after the call, times
            ' 100. If it is still -1, the value is -100. That value is applied only when the
            ' slider's Minimum allows it; otherwise the "Invalid Exposure" message shows both
            ' numbers.
            value = CInt(dExposure * 100)
            If (value >= tbExposure.Minimum And value <= tbExposure.Maximum) Then
                tbExposure.Value = value
            Else
                DisplayMessage("Invalid Exposure: " & value.ToString & " " & dExposure.ToString, MsgBoxStyle.OkOnly, Nothing, True)
            End If
            tbExposure.Enabled = True
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Raises the zoom step by one, up to 4, then redraws the current image and repositions the
    ''' image cursor so it matches the new scale. At 4, a further call only redraws.
    ''' </summary>
    Private Sub ZoomImage(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If m_CameraZoom < 4 Then m_CameraZoom += 1
            If m_OffsetImageDisplayed Then DisplayOffsetImage() Else DisplayCameraImage(True)
            MoveImageCursor()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lowers the zoom step by one, down to 1, then redraws and repositions the cursor in the same
    ''' order as ZoomImage.
    ''' </summary>
    Private Sub UnZoomImage(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If m_CameraZoom > 1 Then m_CameraZoom -= 1
            If m_OffsetImageDisplayed Then DisplayOffsetImage() Else DisplayCameraImage(True)
            MoveImageCursor()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Reports whether a camera is a Pixelink model. Camera number 1 means g_Camera, and any other
    ''' number means g_Camera2. It returns False when that camera is Nothing.
    ''' </summary>
    Public Function IsPixelink(ByVal iCameraNumber As Integer) As Boolean
        Dim bIsPixelink As Boolean = False
        ' The function result is preset to False, so an exception caught below still returns
        ' False.
        IsPixelink = False
        Try
            If iCameraNumber = 1 Then
                If Not g_Camera Is Nothing Then
                    If g_Camera.GetCameraType = CameraType.CAMERA_PIXELINK Then
                        bIsPixelink = True
                    End If
                End If
            Else
                If Not g_Camera2 Is Nothing Then
                    If g_Camera2.GetCameraType = CameraType.CAMERA_PIXELINK Then
                        bIsPixelink = True
                    End If
                End If
            End If ' If iCameraNumber = 1 Then
            IsPixelink = bIsPixelink
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Runs when the right-probe radio button is checked or unchecked, so each change of selection
    ''' runs the move sequence. Both Z axes first go to position 0 in the coarse slot. Then the
    ''' current XY positions of both probes are read and sent back as the target of an XY move.
    ''' </summary>
    Private Sub RbOffsetProbeRightR_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbOffsetProbeRightR.CheckedChanged

        Dim dXLocation As Double, dYLocation As Double, dX2Location As Double, dY2Location As Double
        Dim err As ProberError

        Try

            err = g_Prober.MoveZZPosition(0, 0, ProberSlot.COARSE_SLOT, False, False)
            ' A Z move failure ends the handler silently; unlike the later steps, it shows no
            ' message.
            If err Then Exit Sub

            ' Reads the current X and Y of both probes into the four locals. The move below
            ' depends on these values, so a query error stops the handler before any XY travel.
            err = g_Prober.QueryXYXY(dXLocation, dYLocation, dX2Location, dY2Location, False, -1, False)
            If err Then
                DisplayMessage(g_Prober.ErrorMessage(err), MsgBoxStyle.OkOnly, "Change Probe Right", True)
                Exit Sub
            End If


            ' Moves both probes to the coordinates just read. The remaining arguments are passed
            ' exactly as in the left-probe handler.
            err = g_Prober.MoveXYXYPosition(dXLocation, dYLocation, dX2Location, dY2Location, False, Nothing, False, False, True, True, True)
            If err Then
                DisplayMessage(g_Prober.ErrorMessage(err), MsgBoxStyle.Critical, "Change Probe Right", True)
                Exit Sub
            End If


        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the same Z-to-0, query and XY move sequence as the right-probe handler, but on a change
    ''' of the left-probe radio button.
    ''' </summary>
    Private Sub RbOffsetProbeLeftR_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbOffsetProbeLeftR.CheckedChanged

        Dim dXLocation As Double, dYLocation As Double, dX2Location As Double, dY2Location As Double
        Dim err As ProberError

        Try

            err = g_Prober.MoveZZPosition(0, 0, ProberSlot.COARSE_SLOT, False, False)
            If err Then Exit Sub

            err = g_Prober.QueryXYXY(dXLocation, dYLocation, dX2Location, dY2Location, False, -1, False)
            If err Then
                DisplayMessage(g_Prober.ErrorMessage(err), MsgBoxStyle.OkOnly, "Change Probe Right", True)
                Exit Sub
            End If


            err = g_Prober.MoveXYXYPosition(dXLocation, dYLocation, dX2Location, dY2Location, False, Nothing, False, False, True, True, True)
            If err Then
                DisplayMessage(g_Prober.ErrorMessage(err), MsgBoxStyle.Critical, "Change Probe Right", True)
                Exit Sub
            End If


        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Uses the button caption as the run state. While it reads "Auto Offset", a click changes it
    ''' to "Cancel Auto" and runs DoAutoOffset(True) on the UI thread. The caption is restored when
    ''' that call returns.
    ''' </summary>
    Private Sub btnOffsetAuto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOffsetAutoOffset.Click
        Try
            If btnOffsetAutoOffset.Text = "Auto Offset" Then
                btnOffsetAutoOffset.Text = "Cancel Auto"
                DoAutoOffset(True)
                btnOffsetAutoOffset.Text = "Auto Offset"
            Else
                btnOffsetAutoOffset.Text = "Auto Offset"
                m_bCancelAutoOffset = True
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
End Class
