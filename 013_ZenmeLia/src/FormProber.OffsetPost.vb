Imports DorrovelCompress
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Drawing
Imports System.IO
Imports System.IO.Ports
Imports System.Threading
Imports System.Math
Imports System.Array
Imports System.Environment
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports DorrovelCamera
Imports TaltaRio
Imports AxXtremeCommandBars
Imports XtremeCommandBars
Imports AxXtremeDockingPane
Imports XtremeDockingPane
Imports DorrovelAlign
Imports StimulusControl


Partial Public Class FormProber
    Inherits System.Windows.Forms.Form

#Region "Auto Offset"

#Region "Declarations"
#End Region

#Region "Functions"

    ''' <summary>
    ''' Returns True only when a template matched once and AutoOffsetMoveToPoint centered the table
    ''' on it; sTemplateFilePath receives the template used, and bMessage False suppresses the
    ''' not-found messages. Phase one scores every template at the start position; phase two
    ''' searches the checkpoint offsets with the best template.
    ''' </summary>
    Private Function AutoAlignOffsetPost(XPos As Double, _
                                         YPos As Double, _
                                         ByRef sTemplateFilePath As String, _
                                         Optional ByVal bMessage As Boolean = True) As Boolean

        Try 'Start error handler
            Dim sSourcePath As String
            ' Each grab writes the live frame to this file under the board path, and ImageMatch
            ' reads it back as the source image.
            sSourcePath = g_BoardFilePath + "\OSOURCEXJCZNJ.BMP"
            ' Templates are numbered from 1; phase one keeps trying OffsetPost2, OffsetPost3 and
            ' so on until the next number has no file.
            Dim sPostFile As String = Application.StartupPath + "\AutoOffset\OffsetPost1.bmp"
            Dim Offset_z1X As Double
            Dim Offset_z1Y As Double
            Dim MatchCount As Integer = 0
            Dim PixelErrorX As Double = 0
            Dim PixelErrorY As Double = 0
            Dim EdgeScore As Double = 0
            ' CalcSearchXY fills 24 slots; phase two reads AAXY(i - 1) for passes i = 1 to 23,
            ' after pass 0 at the start position.
            Dim AAXY(23) As AAxy  'Checkpoints up to 24
            Dim i As Integer
            Dim bMovedToPoint As Boolean = False
            Dim bMoveError As Boolean = False
            Dim DisplayedScore As Double = 0
            Dim EdgeScoreZ1 As Boolean
            Dim MoveStateZ1 As Boolean
            Dim TotalCheckPoints As Integer
            Dim CameraError As DorrovelCamera.DorrovelCamera.CameraError
            Dim XPixelError As Double = 0
            Dim YPixelError As Double = 0
            AutoAlignOffsetPost = False 'Initialize the return value
            g_Dorrovel.Cursor = Cursors.WaitCursor
            CalcSearchXY(AAXY) 'Add Checkpoints Rectangle

            MoveStateZ1 = True 'First move is Z1
            Dim BestScore As Double = 0

            TotalCheckPoints = 1
            i = 0
            Dim BestCheckPoint As Integer = 0
            ' If the initial move fails, the function returns False before any image is taken.
            If MoveXY(XPos, YPos, True, True, False, True, False, False) = False Then
                Return False
            End If

            ' Phase one matches each template against a fresh frame at the same position, and only
            ' templates matching exactly once compete on score. Example: scores 0.6 and 0.8 with
            ' one match each and 0.9 with two matches give BestCheckPoint 2.
            While MoveStateZ1 = True
                If AutoOffsetDisplayImage(sSourcePath, True) = True Then
                    g_Dorrovel.DoEvents(True)
                    If m_bCancelAutoOffset = True Then
                        m_bCancelAutoOffset = False
                        DisplayMessage("Auto Camera Offset Canceled.", MsgBoxStyle.OkOnly, "Auto Offset", False)
                        Return False
                    End If
                    g_Dorrovel.SetStatusMessage("Comparing post image " & TotalCheckPoints.ToString, False)

                    CameraError = ImageMatch(sPostFile, _
                                             sSourcePath, _
                                             MatchCount, _
                                             PixelErrorX, _
                                             PixelErrorY, _
                                             ConvertToInteger(g_OptHardware(10)), _
                                             ConvertToInteger(g_OptHardware(11)), _
                                             ConvertToBoolean(g_OptHardware(14)), _
                                             DisplayedScore, _
                                             EdgeScoreZ1, _
                                             -1, 1, 1, 1, 100, 200, 30, 1)

                    DisplayAAStatus(PixelErrorX, PixelErrorY, DisplayedScore, "FP", MatchCount, EdgeScoreZ1)

                    ' A matcher error ends phase one. It is reported after phase two only if a
                    ' best template was already found; otherwise the function falls through to
                    ' return False.
                    If CameraError <> DorrovelCamera.DorrovelCamera.CameraError.NoError Then
                        bMoveError = True
                        Exit While
                    End If
                End If
                If MatchCount = 1 Then
                    If DisplayedScore > BestScore Then
                        BestScore = DisplayedScore
                        BestCheckPoint = TotalCheckPoints
                    End If
                End If

                ' The counter advances for every template, matched or not, so BestCheckPoint
                ' always names the file number that scored.
                TotalCheckPoints = TotalCheckPoints + 1
                sPostFile = Application.StartupPath + "\AutoOffset\OffsetPost" + TotalCheckPoints.ToString + ".bmp"

                If IO.File.Exists(sPostFile) Then
                    MoveStateZ1 = True
                Else
                    MoveStateZ1 = False
                End If
            End While
            MatchCount = 0
            ' If no template matched exactly once, phase two is skipped and the function returns
            ' False with no message.
            If BestCheckPoint > 0 Then
                sPostFile = Application.StartupPath + "\AutoOffset\OffsetPost" + BestCheckPoint.ToString + ".bmp"

                ' Phase two ends when a pass leaves a match count of at least one, or when i
                ' passes 23. A failed centering resets MatchCount to 0 so the next offset is
                ' tried, and grab or move failures set i to 24 to stop the loop.
                While MatchCount < 1 And i <= 23
                    txtOffsetData.Text = txtOffsetData.Text & "Matches: " & MatchCount.ToString & " Searches: " & i.ToString & " Checkpoints: " & 23.ToString & ControlChars.NewLine
                    g_Dorrovel.DoEvents(True)
                    If m_bCancelAutoOffset = True Then
                        m_bCancelAutoOffset = False
                        DisplayMessage("Auto Camera Offset Canceled.", MsgBoxStyle.OkOnly, "Auto Offset", False)
                        Return False
                    End If

                    ' Pass 0 returns to the start position and reads the table position into
                    ' Offset_z1X and Offset_z1Y. Every later pass moves around that base.
                    If i <= 0 Then
                        g_Dorrovel.SetStatusMessage("Positioning Initial Offset Post", False)

                        If Not MoveXY(XPos, YPos, True, True, False, True, False, False) Then
                            Return False
                        End If
                        GetXYPosition(Offset_z1X, Offset_z1Y, EdgeScore, True)
                    Else
                        g_Dorrovel.SetStatusMessage("Positioning  Offset Post Position " & i, False)

                        ' A failed offset move ends the whole run with the prober's table or tip
                        ' error instead of trying the next offset.
                        If Not AutoOffsetMoveAround(Offset_z1X, Offset_z1Y, AAXY(i - 1).x, AAXY(i - 1).y, True) Then
                            i = 24
                            MatchCount = 0
                            DisplayMessage(g_Prober.ErrorMessage(TaltaRio.Prober.ProberError.ErrorMovingTableOrTip), _
                                           MsgBoxStyle.OkOnly, _
                                           "Auto Camera Offset", _
                                           True)
                            Return False
                        End If
                    End If

                    g_Dorrovel.SetStatusMessage(" Offset Post Positioned ", False)

                    If AutoOffsetDisplayImage(sSourcePath, True) = True Then
                        g_Dorrovel.DoEvents(True)
                        If m_bCancelAutoOffset = True Then
                            m_bCancelAutoOffset = False
                            DisplayMessage("Auto Camera Offset Canceled.", MsgBoxStyle.OkOnly, "Auto Offset", False)
                            Return False
                        End If
                        g_Dorrovel.SetStatusMessage("Comparing  Offset Post image...", False)

                        CameraError = ImageMatch(sPostFile, _
                                                 sSourcePath, _
                                                 MatchCount, _
                                                 PixelErrorX, _
                                                 PixelErrorY, _
                                                 ConvertToInteger(g_OptHardware(10)), _
                                                 ConvertToInteger(g_OptHardware(11)), _
                                                 ConvertToBoolean(g_OptHardware(14)), _
                                                 DisplayedScore, _
                                                 EdgeScoreZ1, _
                                                 -1, 1, 1, 1, 100, 200, 30, 1)

                        DisplayAAStatus(PixelErrorX, PixelErrorY, DisplayedScore, "FP", MatchCount, EdgeScoreZ1)

                        If CameraError <> DorrovelCamera.DorrovelCamera.CameraError.NoError Then
                            bMoveError = True
                            Exit While
                        End If


                        ' No match counts as a miss, and the search moves on to the next offset
                        ' position.
                        If MatchCount <= 0 Then

                            If MatchCount <= 0 Then
                                i = i + 1
                            ElseIf MatchCount > 1 Then
                                If bMessage = True Then


                                    DisplayMessage("Cannot find exact match.", MsgBoxStyle.OkOnly, _
                                                   "Auto Camera Offset", _
                                                   True)
                                End If
                            Else

                                bMovedToPoint = AutoOffsetMoveToPoint(PixelErrorX, _
                                                                      PixelErrorY, _
                                                                      sPostFile, _
                                                                      sSourcePath, _
                                                                      XPixelError, _
                                                                      YPixelError, _
                                                                      DisplayedScore, _
                                                                      True)
                                If bMovedToPoint = False Then

                                    If m_bCancelAutoOffset Then
                                        m_bCancelAutoOffset = False
                                        DisplayMessage("Auto Camera Offset Canceled.", MsgBoxStyle.OkOnly, "Auto Offset", False)
                                        Return False
                                    End If


                                    i = i + 1
                                    MatchCount = 0

                                End If
                            End If

                        ElseIf MatchCount = 1 Then


                            ' With exactly one match the position is refined by the closed loop.
                            ' On success MatchCount stays 1, so the search loop ends, and
                            ' bMovedToPoint carries the result out.
                            bMovedToPoint = AutoOffsetMoveToPoint(PixelErrorX, _
                                                                  PixelErrorY, _
                                                                  sPostFile, _
                                                                  sSourcePath, _
                                                                  XPixelError, _
                                                                  YPixelError, _
                                                                  DisplayedScore, _
                                                                  True)
                            If bMovedToPoint = False Then

                                ' AutoOffsetMoveToPoint returns on cancel without clearing the
                                ' flag, so the flag is checked and cleared here before the next
                                ' offset is tried.
                                If m_bCancelAutoOffset Then
                                    m_bCancelAutoOffset = False
                                    DisplayMessage("Auto Camera Offset Canceled.", MsgBoxStyle.OkOnly, "Auto Offset", False)
                                    Return False
                                End If


                                i = i + 1
                                MatchCount = 0
                            End If
                        End If

                        ' The logged errors are the raw pixel offsets from the image center left
                        ' by the last centering attempt.
                        txtOffsetData.Text = txtOffsetData.Text + "Pixel Error X: " & XPixelError.ToString & _
                                                                  " Y: " & YPixelError.ToString & _
                                                                  " Score: " & DisplayedScore.ToString & ControlChars.NewLine
                    Else
                        ' A frame that could not be grabbed ends the search after the camera grab
                        ' error is shown.
                        i = 24
                        MatchCount = 0

                        DisplayMessage(g_Camera.ErrorMessage(DorrovelCamera.DorrovelCamera.CameraError.ErrorGrabbingImage), _
                                       MsgBoxStyle.OkOnly, _
                                       "Auto Camera Offset", _
                                       True)

                    End If
                End While
                ' One more frame is saved at the final position, so the source image file shows
                ' where the table ended up.
                AutoOffsetDisplayImage(sSourcePath, True)
                sTemplateFilePath = sPostFile
                g_Dorrovel.Cursor = Cursors.Default
                If bMoveError = True Then
                    DisplayMessage(g_Camera.ErrorMessage(CameraError), _
                                   MsgBoxStyle.OkOnly, _
                                    "Auto Camera Offset", _
                                    True)
                    g_Dorrovel.SetStatusMessage("", False)
                    Return False
                End If

                ' Success is decided by bMovedToPoint from the last centering attempt, not by the
                ' match count that ended the loop.
                If bMovedToPoint = True Then
                    g_Dorrovel.SetStatusMessage("", False)
                    Return True
                Else
                    If bMessage = True Then
                        DisplayMessage("Auto Camera Offset is unable to find post due to changes in lighting or PCB appearance. ", _
                                       MsgBoxStyle.OkOnly, _
                                        False, _
                                        True)
                        g_Dorrovel.SetStatusMessage("", False)
                    End If
                    Return False
                End If

            End If


        Catch ex As Exception 'Start error handler
            ' Any exception is shown, and the function falls through to return False.
            DisplayException(ex)
        Finally
            g_Dorrovel.Cursor = Cursors.Default
        End Try 'Complete error handler
        g_Dorrovel.SetStatusMessage("", False)
        Return False
    End Function

    ''' <summary>
    ''' Grabs two frames for the camera chosen by bZ1, pausing 500 ms between them when IsDH2() is
    ''' True. It saves the image then shown in picOffset, resized to m_ImageSizeX by m_ImageSizeY,
    ''' to SourcePath. It returns False when no image is shown or anything throws, and callers treat
    ''' that as a grab failure.
    ''' </summary>
    Private Function AutoOffsetDisplayImage(ByVal SourcePath As String, _
                                            ByVal bZ1 As Boolean) As Boolean

        Dim bcircleImage As Bitmap
        Try

            g_Dorrovel.SetStatusMessage("Offset Post Get First Image", False)
            DisplayCameraImage(bZ1)
            If IsDH2() Then
                Thread.Sleep(500)
            End If
            g_Dorrovel.SetStatusMessage("Offset Post Get Second Image", False)
            DisplayCameraImage(bZ1)

            If Not picOffset.Image Is Nothing Then
                ' The fixed size keeps match coordinates on the same scale as the center
                ' calculation in AutoOffsetMoveToPoint.
                bcircleImage = New Bitmap(picOffset.Image, m_ImageSizeX, m_ImageSizeY)
                bcircleImage.Save(SourcePath)
                ' Only the resized copy is disposed; picOffset keeps its own image.
                bcircleImage.Dispose()
                g_Dorrovel.SetStatusMessage("", False)
                Return True
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
        g_Dorrovel.SetStatusMessage("", False)
        Return False
    End Function


    ''' <summary>
    ''' Closed-loop centering: starts from match pixel coordinates x, y, then repeats grab, match
    ''' and move, for at most 20 moves. It returns True only once the post is within tolerance of
    ''' the image center with a True edge result. dXPixelError and dYPixelError get the last raw
    ''' pixel offset from center, and dReturnScore gets the last match score.
    ''' </summary>
    Private Function AutoOffsetMoveToPoint(ByVal x As Double, _
                                           ByVal y As Double, _
                                           ByVal TemplatePath As String, _
                                           ByVal SourcePath As String, _
                                           ByRef dXPixelError As Double, _
                                           ByRef dYPixelError As Double, _
                                           ByRef dReturnScore As Double, _
                                           ByVal bZ1 As Boolean) As Boolean

        Dim bReturn As Boolean
        Dim CameraError As DorrovelCamera.DorrovelCamera.CameraError
        Dim MatchCount As Integer
        Dim XPixelTol As Double
        Dim YPixelTol As Double
        Dim iX As Integer
        Dim iY As Integer
        Dim XDegreePerPixelError As Double = 0  'correction X factor to be moved in next move
        Dim YDegreePerPixelError As Double = 0 'correction Y factor to be moved in next move
        Dim PixelErrorX As Double = 0
        Dim PixelErrorY As Double = 0
        Dim displayScore As Double
        Dim bLoop As Boolean = True
        Dim bCameraError As Boolean = False
        Dim EdgeScore As Boolean
        Dim iCount As Integer = 0

        iX = ConvertToInteger(x)
        iY = ConvertToInteger(y)
        PixelErrorX = 0
        PixelErrorY = 0
        displayScore = 0
        Dim NewX As Double = 0
        Dim NewY As Double = 0

        Try
            dReturnScore = 0
            ' Both axes share the tolerance from g_OptHardware(28), which is compared against the
            ' scaled errors below.
            XPixelTol = ConvertToDouble(g_OptHardware(28))
            YPixelTol = ConvertToDouble(g_OptHardware(28))

            ' The three-argument overload makes the first move, and True here means the move
            ' worked. The variable is reset next and then means a camera error.
            bCameraError = AutoOffsetMoveToPoint(x, y, True)

            If Not bCameraError Then
                Return False
            End If

            bCameraError = False

            If IsDH2() Then
                Thread.Sleep(500)
            End If

            ' bReturn starts False, so any exit before a converged pass returns False.
            While bLoop = True
                If Not AutoOffsetDisplayImage(SourcePath, bZ1) Then
                    Exit While
                End If

                g_Dorrovel.DoEvents(True)
                If m_bCancelAutoOffset = True Then
                    ' Returns without clearing m_bCancelAutoOffset, so AutoAlignOffsetPost can see
                    ' the cancel and show its message.
                    Return False
                End If
                CameraError = ImageMatch(TemplatePath, _
                                         SourcePath, _
                                         MatchCount, _
                                         NewX, _
                                         NewY, _
                                         ConvertToInteger(g_OptHardware(10)), _
                                         ConvertToInteger(g_OptHardware(11)), _
                                         ConvertToBoolean(g_OptHardware(14)), _
                                         dReturnScore, _
                                         EdgeScore, _
                                         -1, 1, 1, 1, 100, 200, 30, 1)

                If CameraError <> DorrovelCamera.DorrovelCamera.CameraError.NoError Then
                    bCameraError = True
                    Exit While
                End If

                ' No match, several matches, or negative coordinates end the loop. The bReturn
                ' returned is then still False, because a True value would already have ended the
                ' loop.
                If MatchCount <= 0 Or MatchCount > 1 Or NewX < 0 Or NewY < 0 Then
                    dXPixelError = 0
                    dYPixelError = 0

                    DisplayAAStatus(NewX, NewY, dReturnScore, ConvertToString(iCount) + "P", MatchCount, False)
                    Exit While

                End If

                ' A failed move returns at once, without a message.
                bCameraError = Not AutoOffsetMoveToPoint(NewX, NewY, True)
                txtOffsetData.Text = txtOffsetData.Text + "Move to Point From X: " & x.ToString & _
                                                          " Y: " & y.ToString & _
                                                          " To X: " & NewX.ToString & _
                                                          " Y: " & NewY.ToString & _
                                                          " Score: " & dReturnScore.ToString & ControlChars.NewLine

                If bCameraError Then
                    Return False
                End If


                iCount = iCount + 1


                ' The error is measured from the image center and scaled, with the Y sign
                ' inverted. Example: 640 wide, NewX 330 and m_XFactor 0.5 give 0.5 * (320 - 330) =
                ' -5, which is outside a tolerance of 3, so another pass runs.
                PixelErrorX = m_XFactor * ((m_ImageSizeX / 2) - NewX)
                PixelErrorY = m_YFactor * ((m_ImageSizeY / 2) - NewY) * -1
                bReturn = ((Abs(PixelErrorX) <= XPixelTol) And (Abs(PixelErrorY) <= YPixelTol) And EdgeScore)

                DisplayAAStatus(NewX, _
                                NewY, _
                                dReturnScore, _
                                ConvertToString(iCount) + "P XPos:" + _
                                PixelErrorX.ToString + " XTol:" + _
                                XPixelTol.ToString + " YPos:" + PixelErrorY.ToString + _
                                " YTol:" + YPixelTol.ToString, _
                                MatchCount, bReturn)

                ' The loop continues while not converged and fewer than 20 moves have been made.
                bLoop = Not bReturn And iCount < 20
            End While

            ' The reported errors are raw pixels without m_XFactor or m_YFactor applied, with the
            ' same Y sign inversion as the tolerance check.
            dXPixelError = (m_ImageSizeX / 2) - NewX
            dYPixelError = ((m_ImageSizeY / 2) - NewY) * -1

            ' Only ImageMatch errors get a message here; bad matches and failed grabs end
            ' silently.
            If bCameraError Then
                DisplayMessage(g_Camera.ErrorMessage(CameraError), _
                               MsgBoxStyle.OkOnly, _
                               "Auto Offset MTP", _
                               True)
            End If

            Return bReturn

        Catch ex As Exception
            DisplayException(ex)
            Return False
        End Try

    End Function

#End Region

#Region "Buttons"


#End Region

    ''' <summary>
    ''' Selecting Z1 when a position has been acquired shows the camera serial number, switches to
    ''' the right probe and drives the table to the stored Z1 position. With Z1 X or Y at zero, or
    ''' the button unchecked, nothing happens.
    ''' </summary>
    Private Sub rbAcquireZ1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbAcquireZ1.CheckedChanged
        Dim Sn As String = ""

        Try

            If rbAcquireZ1.Checked = True And m_dAcquireZ1X <> 0 And m_dAcquireZ1Y <> 0 Then
                If m_bProbeChanging = False Then
                    m_bProbeChanging = True
                    If g_Camera IsNot Nothing Then


                        If g_Camera.GetSerialNumber(Sn) = DorrovelCamera.DorrovelCamera.CameraError.NoError Then
                            txtCameraStatus.Text = Sn
                        Else
                            txtCameraStatus.Text = "Error SN"
                        End If


                        ChangeProbeRight(Tabs.Acquire, True, False)
                        MoveXY(m_dAcquireZ1X, _
                               m_dAcquireZ1Y, _
                               True, True, False, True, False, True)

                    End If
                End If
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
        ' The flag is cleared outside the Try, so an exception cannot leave the probe-change guard
        ' set.
        m_bProbeChanging = False

    End Sub

    ''' <summary>
    ''' When IsTwoPin() is True, Z2 uses the first camera and the right probe. Otherwise it uses
    ''' g_Camera2 and the left probe, and its MoveXY call differs only in the second flag. When
    ''' neither case applies, nothing moves.
    ''' </summary>
    Private Sub rbAcquireZ2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbAcquireZ2.CheckedChanged
        Dim Sn As String = ""

        Try
            If rbAcquireZ2.Checked = True And m_dAcquireZ2X <> 0 And m_dAcquireZ2Y <> 0 Then
                If m_bProbeChanging = False Then
                    m_bProbeChanging = True

                    If IsTwoPin() Then

                        If g_Camera.GetSerialNumber(Sn) = DorrovelCamera.DorrovelCamera.CameraError.NoError Then
                            txtCameraStatus.Text = Sn
                        Else
                            txtCameraStatus.Text = "Error SN"
                        End If

                        ChangeProbeRight(Tabs.Acquire, True, False)
                        MoveXY(m_dAcquireZ2X, _
                               m_dAcquireZ2Y, _
                               True, True, False, True, False, True)
                    ElseIf Not (g_Camera2 Is Nothing) Then


                        If g_Camera2.GetSerialNumber(Sn) = DorrovelCamera.DorrovelCamera.CameraError.NoError Then
                            txtCameraStatus.Text = Sn
                        Else
                            txtCameraStatus.Text = "Error SN"
                        End If

                        ChangeProbeLeft(Tabs.Acquire, True, False)
                        MoveXY(m_dAcquireZ2X, _
                               m_dAcquireZ2Y, _
                               True, False, False, True, False, True)


                    End If

                End If
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
        m_bProbeChanging = False

    End Sub

    ''' <summary>
    ''' Live view runs off TimerAcquireLiveCamera. Switching it on stops realtime signature tracking
    ''' first; switching it off only stops the timer and does not restart tracking.
    ''' </summary>
    Private Sub chkAcquireLive_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAcquireLive.CheckedChanged

        Try
            If chkAcquireLive.Checked = True Then
                g_Dorrovel.SignatureTrackerRealtime(False)
                TimerAcquireLiveCamera.Enabled = True
            Else
                TimerAcquireLiveCamera.Enabled = False

            End If


        Catch ex As Exception
            DisplayException(ex)
            g_ScanInProcess = False

        End Try
    End Sub


    ''' <summary>
    ''' Lowering is allowed only when both probes are acquired and the Z heights are in order, with
    ''' Up at or below zero and Down strictly lower. Up -100 with Down -500 passes; Up 0 with Down 0
    ''' fails.
    ''' </summary>
    Private Sub btnAcquireDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAcquireDown.Click

        Try


            If m_dAcquireZ1X <> 0 And _
               m_dAcquireZ1Y <> 0 And _
               m_dAcquireZ2X <> 0 And _
               m_dAcquireZ2Y <> 0 And _
               m_dAcquireZ1Down < m_dAcquireZ1Up And _
               m_dAcquireZ1Up <= 0 Then
                ' A failed move returns before the tab switch; otherwise, including when the
                ' settings message is shown, the Z tab is selected.
                If Not AcquireMove(False, False) Then
                    Return
                End If

            Else
                DisplayMessage("Make sure Z1, Z2, Z Up and Z Down positions are set", _
                               MsgBoxStyle.OkOnly, _
                               "Move Down", _
                               False)
            End If

            tcAcquire.SelectedTab = tabAcquireZ

            IsTwoPin()


        Catch ex As Exception
            DisplayException(ex)
            g_ScanInProcess = False

        End Try


    End Sub

    Private Sub btnAcquireUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAcquireUp.Click

        Try


            ' Only the Up height is checked, and its default of zero passes.
            If m_dAcquireZ1Up <= 0 Then

                If Not AcquireMove(True, False) Then
                    Return
                End If
            Else
                DisplayMessage("Make sure Z Up position is set", _
                               MsgBoxStyle.OkOnly, _
                               "Move Down", _
                               False)
            End If


        Catch ex As Exception
            DisplayException(ex)
            g_ScanInProcess = False

        End Try


    End Sub

    ''' <summary>
    ''' Only the XY positions are cleared, and the Up and Down heights keep their values. With zeros
    ''' the Z1/Z2 buttons stop moving and the Down button refuses to run.
    ''' </summary>
    Private Sub btnAcquireResetProbes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAcquireResetProbes.Click

        Try

            m_dAcquireZ1X = 0
            m_dAcquireZ1Y = 0
            m_dAcquireZ2X = 0
            m_dAcquireZ2Y = 0


        Catch ex As Exception
            DisplayException(ex)
            g_ScanInProcess = False

        End Try

    End Sub

    ''' <summary>
    ''' Writes the acquired probe coordinates into the current pin row, after three checks: the
    ''' acquire boxes are filled, the sequence is aligned and the operator confirms.
    ''' </summary>
    Private Sub btnAcquireToPin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAcquireToPin.Click

        Dim SetPinNeeded As Boolean = True
        Dim CurrentPin As DataRow
        Dim probe1X As Double
        Dim probe1Y As Double
        Dim probe2X As Double
        Dim probe2Y As Double
        Dim XformX As Double
        Dim XformY As Double
        Dim u1X As Double
        Dim u1Y As Double

        Try


            ' Only checks that the boxes are not empty; the values written come from the
            ' m_dAcquire fields, not from this text.
            If txtAcquireCurrentX.Text = "" Or txtAcquireCurrentY.Text = "" Then
                DisplayMessage("Acquire X and Y positions must be set!", _
                               MsgBoxStyle.Information, _
                               "Acquire", _
                               False)
                Return
            End If

            If Not SequenceIsAligned() Then
                DisplayMessage("The sequence must be aligned to set the pin!", _
                                MsgBoxStyle.Information, "Acquire", False)
                Return
            End If

            If DisplayMessage("This will update the teach for the current pin of the tree. Do you want to proceed", _
                              MsgBoxStyle.YesNo, _
                              "Acquire", _
                              False) = MsgBoxResult.No Then
                Return
            End If


            CurrentPin = Nothing
            If g_Pin IsNot Nothing Then
                g_Pin.GetCurrentDataRow(CurrentPin)

                ' u1X, u1Y, XformX and XformY are used with the m_AlignmentXY points in both
                ' AlignXY passes below.
                GetStoredAlignmentPoint(u1X, _
                                        u1Y, _
                                        XformX, _
                                        XformY)

                probe1X = m_dAcquireZ1X
                probe1Y = m_dAcquireZ1Y
                probe2X = m_dAcquireZ2X
                probe2Y = m_dAcquireZ2Y
                ' The first pass lists the stored point and transform before the current alignment
                ' points, and ValidatePositions judges the coordinates after this pass.
                AlignXY(probe1X, probe1Y, u1X, u1Y, XformX, XformY, _
                        m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y, False)
                AlignXY(probe2X, probe2Y, u1X, u1Y, XformX, XformY, _
                        m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y, False)

                ' If validation fails, nothing is written and no message is shown.
                If Not g_Prober.ValidatePositions(probe1X, probe1Y, probe2X, probe2Y) Then
                    SetPinNeeded = False
                End If

                If SetPinNeeded = True Then

                    ' The second pass uses the same points in the reverse order before the values
                    ' are stored.
                    AlignXY(probe1X, probe1Y, _
                            m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y, _
                            u1X, u1Y, XformX, XformY, False)
                    AlignXY(probe2X, probe2Y, _
                            m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y, _
                            u1X, u1Y, XformX, XformY, False)


                    ' Coordinates are stored in microns whatever unit the workstation displays;
                    ' ConvertUOM returns text, which StringToDouble parses back.
                    probe1X = StringToDouble(g_Dorrovel.ConvertUOM(probe1X, _
                                                                  g_Dorrovel.m_UnitOfMeasure, _
                                                                  "Microns"))
                    probe1Y = StringToDouble(g_Dorrovel.ConvertUOM(probe1Y, _
                                                                  g_Dorrovel.m_UnitOfMeasure, _
                                                                  "Microns"))

                    probe2X = StringToDouble(g_Dorrovel.ConvertUOM(probe2X, _
                                                                  g_Dorrovel.m_UnitOfMeasure, _
                                                                  "Microns"))
                    probe2Y = StringToDouble(g_Dorrovel.ConvertUOM(probe2Y, _
                                                                  g_Dorrovel.m_UnitOfMeasure, _
                                                                  "Microns"))
                    CurrentPin.Item("Z1X") = probe1X
                    CurrentPin.Item("Z1Y") = probe1Y

                    CurrentPin.Item("Z2X") = probe2X
                    CurrentPin.Item("Z2Y") = probe2Y

                    ' Z1Signal is True when the two radio buttons agree (signal with the right
                    ' probe, or neither) and False when they differ.
                    If rbTeachSignal.Checked Then
                        If rbTeachProbeRight.Checked Then
                            CurrentPin.Item("Z1Signal") = True
                        Else
                            CurrentPin.Item("Z1Signal") = False
                        End If
                    Else
                        If rbTeachProbeRight.Checked Then
                            CurrentPin.Item("Z1Signal") = False
                        Else
                            CurrentPin.Item("Z1Signal") = True
                        End If
                    End If

                    ' The row is written back under its PinId, and grid 2 of the tree form is then
                    ' enabled and refreshed.
                    g_Pin.UpdateDataRow(ConvertToString(CurrentPin.Item("PinId")), CurrentPin.ItemArray)

                    g_Dorrovel.TreeFormGridEnable(True, 2)
                    g_Dorrovel.TreeFormGridUpdate(2, False)
                End If

            Else
                DisplayMessage("The pin found!", _
                               MsgBoxStyle.Information, _
                               "Acquire", _
                               False)


            End If


        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

#End Region

End Class
