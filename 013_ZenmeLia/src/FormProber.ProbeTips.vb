Option Strict Off
Option Explicit On

Imports TaltaRio
Imports DorrovelCamera
Imports System.Threading
Imports StimulusControl
Imports System.Windows.Forms.Application
Imports HWVDBDatabase.HWVDB
Imports System.Data.OleDb
Partial Public Class FormProber
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when every move, prompt and the final XY homing succeed; a missing prober,
    ''' a failed move, a Cancel or an exception all return False.
    ''' </summary>
    Public Function ReplaceProbeTips() As Boolean
        Try
            ' Without a prober the function returns False and shows no message.
            If g_Prober Is Nothing Then
                Return False
            End If
            Dim ProberError As TaltaRio.Prober.ProberError
            ' With the result preset to False, every Exit Function below returns False.
            ReplaceProbeTips = False
            Dim X0 As Double
            Dim Y0 As Double
            If IsTwoHeadProber() Then
                If IsDH2() Then
                    ' Z is set to 0 on all slots before any XY move, so the heads are parked with
                    ' the probes at Z 0.
                    ProberError = g_Prober.MoveZZPosition(0, 0, TaltaRio.Prober.ProberSlot.AllSlots, False, False)
                    If ProberError <> TaltaRio.Prober.ProberError.Success Then
                        DisplayMessage(g_Prober.ErrorMessage(ProberError), MsgBoxStyle.Critical, "Move Z", True)
                        Exit Function
                    End If
                    ' X0 and Y0 are reset to 0 before the conversion call and are then used as the
                    ' second coordinate pair of the parking move.
                    X0 = 0
                    Y0 = 0
                    g_Prober.ConvertXY2ToXY1(X0, Y0, False)
                    ProberError = g_Prober.MoveXYXYPosition(0, 0, X0, Y0, True, Nothing, True, False, True, True, False)
                    If ProberError <> TaltaRio.Prober.ProberError.Success Then
                        DisplayMessage(g_Prober.ErrorMessage(ProberError), MsgBoxStyle.Critical, "Move XY", True)
                        Exit Function
                    End If
                    ' A Cancel here returns False with the heads parked and the probes still at Z
                    ' 0.
                    If ZenmeLia.DisplayMessage("Open the prober door. Remove board and fixturing from the prober test area. The Prober heads will move forward and the probes will move down for easy access to the probe tips.", MsgBoxStyle.OkCancel, "Replace Probe Tips", False) = MsgBoxResult.Cancel Then
                        Exit Function
                    End If
                    ' DH2 uses different coordinates from the other two-head branch, which uses
                    ' 50000, 400000, 200000, 400000.
                    ProberError = g_Prober.MoveXYXYPosition(150000, 250000, 250000, 250000, True, Nothing, True, False, True, True, False)    'Changed to avoid collision with scraper blade
                    If ProberError <> TaltaRio.Prober.ProberError.Success Then
                        DisplayMessage(g_Prober.ErrorMessage(ProberError), MsgBoxStyle.Critical, "Move XY", True)
                        Exit Function
                    End If
                    ' Both two-head branches lower the probes to -75000 on all slots.
                    ProberError = g_Prober.MoveZZPosition(-75000, -75000, TaltaRio.Prober.ProberSlot.AllSlots, False, False)
                    If ProberError <> TaltaRio.Prober.ProberError.Success Then
                        DisplayMessage(g_Prober.ErrorMessage(ProberError), MsgBoxStyle.Critical, "Move Z", True)
                        Exit Function
                    End If
                    If ZenmeLia.DisplayMessage("Replace the prober tips, then click OK. The X and Y motors will be turned off to allow manually bringing the probe tips next to each other.", MsgBoxStyle.OkOnly, "Replace Probe Tips", False) = MsgBoxResult.Cancel Then
                        Exit Function
                    End If
                    ' Power is switched off on all four XY axes so the operator can push the heads
                    ' by hand to bring the tips together.
                    ProberError = g_Prober.MotorPowerXYXY(False, False, False, False)
                    If ProberError <> TaltaRio.Prober.ProberError.Success Then
                        DisplayMessage(g_Prober.ErrorMessage(ProberError), MsgBoxStyle.Critical, "Move XY", True)
                        Exit Function
                    End If
                    If ZenmeLia.DisplayMessage("Manually bring the probe tips next to each other. Adjust the probe tips so they are straight vertically and evenly spaced top and bottom. Close the prober door, then click OK The probes will move Home. Be sure to perform a Camera Offset.", MsgBoxStyle.OkOnly, "Replace Probe Tips", False) = MsgBoxResult.Cancel Then
                        Exit Function
                    End If
                    ' Power returns on all four axes before homing, and InitXYHome runs only if
                    ' this call succeeds.
                    ProberError = g_Prober.MotorPowerXYXY(True, True, True, True)
                    If ProberError <> TaltaRio.Prober.ProberError.Success Then
                        DisplayMessage(g_Prober.ErrorMessage(ProberError), MsgBoxStyle.Critical, "Move XY", True)
                        Exit Function
                    End If
                Else
                    ' The parking steps match the DH2 branch, but this branch has no motor
                    ' power-off step and the operator does not align the tips by hand.
                    ProberError = g_Prober.MoveZZPosition(0, 0, TaltaRio.Prober.ProberSlot.AllSlots, False, False)
                    If ProberError <> TaltaRio.Prober.ProberError.Success Then
                        DisplayMessage(g_Prober.ErrorMessage(ProberError), MsgBoxStyle.Critical, "Move Z", True)
                        Exit Function
                    End If
                    X0 = 0
                    Y0 = 0
                    g_Prober.ConvertXY2ToXY1(X0, Y0, False)
                    ProberError = g_Prober.MoveXYXYPosition(0, 0, X0, Y0, True, Nothing, True, False, True, True, False)
                    If ProberError <> TaltaRio.Prober.ProberError.Success Then
                        DisplayMessage(g_Prober.ErrorMessage(ProberError), MsgBoxStyle.Critical, "Move XY", True)
                        Exit Function
                    End If
                    If ZenmeLia.DisplayMessage("Remove board and fixturing from the prober test area. The Prober heads will move forward and the probes will move down for easy access to the probe tips.", MsgBoxStyle.OkCancel, "Replace Probe Tips", False) = MsgBoxResult.Cancel Then
                        Exit Function
                    End If
                    ' On this two-head model the heads go further forward than on DH2.
                    ProberError = g_Prober.MoveXYXYPosition(50000, 400000, 200000, 400000, True, Nothing, True, False, True, True, False)
                    If ProberError <> TaltaRio.Prober.ProberError.Success Then
                        DisplayMessage(g_Prober.ErrorMessage(ProberError), MsgBoxStyle.Critical, "Move XY", True)
                        Exit Function
                    End If
                    ProberError = g_Prober.MoveZZPosition(-75000, -75000, TaltaRio.Prober.ProberSlot.AllSlots, False, False)
                    If ProberError <> TaltaRio.Prober.ProberError.Success Then
                        DisplayMessage(g_Prober.ErrorMessage(ProberError), MsgBoxStyle.Critical, "Move Z", True)
                        Exit Function
                    End If
                    If ZenmeLia.DisplayMessage("Replace the prober tips, then close the prober door, then click OK.. The probe heads will move home. Be sure to do a Camera Offset!", MsgBoxStyle.OkOnly, "Replace Probe Tips", False) = MsgBoxResult.Cancel Then
                        Exit Function
                    End If
                End If
            Else
                ' The single-head path also raises Z first, but its later moves pass 0, 0 as the
                ' second coordinate pair, with the flag after Nothing set to False, True instead
                ' of the two-head True, False.
                ProberError = g_Prober.MoveZZPosition(0, 0, TaltaRio.Prober.ProberSlot.AllSlots, False, False)
                If ProberError <> TaltaRio.Prober.ProberError.Success Then
                    DisplayMessage(g_Prober.ErrorMessage(ProberError), MsgBoxStyle.Critical, "Move Z", True)
                    Exit Function
                End If
                ProberError = g_Prober.MoveXYXYPosition(0, 0, 0, 0, True, Nothing, False, True, True, True, False)
                If ProberError <> TaltaRio.Prober.ProberError.Success Then
                    DisplayMessage(g_Prober.ErrorMessage(ProberError), MsgBoxStyle.Critical, "Move XY", True)
                    Exit Function
                End If
                If ZenmeLia.DisplayMessage("Remove board and fixturing from the prober test area. The probe head will move forward and the probe will move down for easy access to the probe tip.", MsgBoxStyle.OkCancel, "Replace Probe Tips", False) = MsgBoxResult.Cancel Then
                    Exit Function
                End If
                ' Access2 is tested first, so a prober for which both checks are true gets the
                ' Access2 position of 200000, 400000 instead of the TwoPin 250000, 400000; any
                ' other model goes to 200000, 250000.
                If IsAccess2() Then
                    ProberError = g_Prober.MoveXYXYPosition(200000, 400000, 0, 0, True, Nothing, False, True, True, True, False)
                ElseIf IsTwoPin() Then
                    ProberError = g_Prober.MoveXYXYPosition(250000, 400000, 0, 0, True, Nothing, False, True, True, True, False)
                Else
                    ProberError = g_Prober.MoveXYXYPosition(200000, 250000, 0, 0, True, Nothing, False, True, True, True, False)
                End If
                ' One error check covers whichever of the three moves ran.
                If ProberError <> TaltaRio.Prober.ProberError.Success Then
                    DisplayMessage(g_Prober.ErrorMessage(ProberError), MsgBoxStyle.Critical, "Move XY", True)
                    Exit Function
                End If
                ' TwoPin lowers to -65000 and other single-head models to -50000, both shallower
                ' than the two-head -75000.
                If IsTwoPin() Then
                    ProberError = g_Prober.MoveZZPosition(-65000, -65000, TaltaRio.Prober.ProberSlot.AllSlots, False, False)
                Else
                    ProberError = g_Prober.MoveZZPosition(-50000, -50000, TaltaRio.Prober.ProberSlot.AllSlots, False, False)
                End If
                If ProberError <> TaltaRio.Prober.ProberError.Success Then
                    DisplayMessage(g_Prober.ErrorMessage(ProberError), MsgBoxStyle.Critical, "Move Z", True)
                    Exit Function
                End If
                If ZenmeLia.DisplayMessage("Replace the prober tips and click OK. The probe head will move home. Be sure to do a Camera Offset!", MsgBoxStyle.OkOnly, "Replace Probe Tips", False) = MsgBoxResult.Cancel Then
                    Exit Function
                End If
            End If
            ' All branches meet here. The stop state and the stored alignment are cleared before
            ' homing, and the prompts ask the operator for a Camera Offset afterwards.
            g_Prober.ClearStop()
            ClearAlignment()
            ProberError = g_Prober.InitXYHome()
            If ProberError <> TaltaRio.Prober.ProberError.Success Then
                DisplayMessage(g_Prober.ErrorMessage(ProberError), MsgBoxStyle.Critical, "Move Z", True)
                Exit Function
            End If
            ' And binds tighter than Or, so this reads as (tab 0 and mode not Camera) or tab 3 or
            ' tab 8; all operands are evaluated. For example, tab 0 with mode Camera goes to the
            ' Else branch and redraws the image, while tab 3 clears it whatever the mode.
            If TabControl.SelectedIndex = 0 And cboMode.Text <> "Camera" Or TabControl.SelectedIndex = 3 Or TabControl.SelectedIndex = 8 Then
                ClearCameraImage()
            Else
                If IsNewMotorController() Then
                    ' The new motor controller gets a 200 ms pause before the position is read for
                    ' the camera view.
                    Call Thread.Sleep(200)
                End If
                GetXYZPosition()
                ' A GetCamera result of 0 passes True to DisplayCameraImage, and any other value
                ' passes False.
                If GetCamera() = 0 Then
                    Call DisplayCameraImage(True)
                Else
                    Call DisplayCameraImage(False)
                End If
            End If
            Return True
        Catch ex As Exception
            ' Any exception during the moves or prompts is shown to the operator and reported as
            ' failure, leaving the heads wherever they stopped.
            Call DisplayException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the complete tracker routing from the current state of all seven checkboxes, with
    ''' the last two arguments always False. Because CheckedChanged is also raised when code sets
    ''' Checked, loading saved states fires this handler too.
    ''' </summary>
    Private Sub chkDMM_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDMM.CheckedChanged
        Try
            ' With no prober the change is not sent, but the checkbox keeps its state, and the
            ' next handled change sends it along with the rest.
            If g_Prober IsNot Nothing Then
                g_Prober.TrackerConnection(chkInternalTracker.Checked, chkChannelA.Checked, chkZ1Signal.Checked, chkPG.Checked, chkZ1PG.Checked, chkDMM.Checked, chkOSC.Checked, False, False)
            End If
        Catch ex As Exception
            Call DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same full routing call as the DMM handler, so the order in which boxes are toggled does not
    ''' change the final connection.
    ''' </summary>
    Private Sub chkOSC_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkOSC.CheckedChanged
        Try
            If g_Prober IsNot Nothing Then
                g_Prober.TrackerConnection(chkInternalTracker.Checked, chkChannelA.Checked, chkZ1Signal.Checked, chkPG.Checked, chkZ1PG.Checked, chkDMM.Checked, chkOSC.Checked, False, False)
            End If
        Catch ex As Exception
            Call DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The PG box is one of the seven states sent, so toggling it resends the whole routing.
    ''' </summary>
    Private Sub chkPG_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPG.CheckedChanged
        Try
            If g_Prober IsNot Nothing Then
                g_Prober.TrackerConnection(chkInternalTracker.Checked, chkChannelA.Checked, chkZ1Signal.Checked, chkPG.Checked, chkZ1PG.Checked, chkDMM.Checked, chkOSC.Checked, False, False)
            End If
        Catch ex As Exception
            Call DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Z1PG changes resend the same seven states; exceptions from TrackerConnection are shown and
    ''' the checkbox keeps its new state.
    ''' </summary>
    Private Sub chkZ1PG_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkZ1PG.CheckedChanged
        Try
            If g_Prober IsNot Nothing Then
                g_Prober.TrackerConnection(chkInternalTracker.Checked, chkChannelA.Checked, chkZ1Signal.Checked, chkPG.Checked, chkZ1PG.Checked, chkDMM.Checked, chkOSC.Checked, False, False)
            End If
        Catch ex As Exception
            Call DisplayException(ex)
        End Try
    End Sub

End Class
