#Region "REFERENCES"

Imports System.IO
Imports System.Threading
Imports System.Math
Imports TaltaRio

#End Region

Partial Public Class FormProber
    Inherits System.Windows.Forms.Form

#Region "VARIABLE DECLARATIONS"

#End Region

    ''' <summary>
    ''' Runs the whole alignment: guards, checks the stored images, prompts, disables the GUI, then
    ''' on two-head machines finds Z1 and Z2 to derive head offsets before finding board points 1
    ''' and 2. Returns True only when both board points are found; every failure path resets
    ''' g_ScanInProcess, re-enables the panes and returns False. bMessage controls the operator
    ''' prompts and most of the messages.
    ''' </summary>
    Public Function DoAutoAlign(ByVal bMessage As Boolean) As Boolean

#Region "VARIABLE DECLARATIONS"

        Dim SideName As String = "Top"
        Dim Ret As Boolean = True
        Dim Current As DataRow = Nothing
        Dim X As Double
        Dim Y As Double
        Dim XStored As Double
        Dim YStored As Double
        Dim sMessage As String = ""
        Dim ProberType As String
        Dim perr As TaltaRio.Prober.ProberError

#End Region

        Try

            ' A second call while a scan runs returns False, the default for an unassigned Boolean
            ' result, and leaves the flag alone so the running call still owns it.
            If g_ScanInProcess = True Then
                Exit Function
            End If

            ' These guards return before g_ScanInProcess is set, so there is nothing to undo on
            ' these exits.
            If g_Sequence Is Nothing Then
                DoAutoAlign = False
                Exit Function
            End If

            If g_Prober Is Nothing Then
                DoAutoAlign = False
                Exit Function
            End If

            ProberType = GetProberType()
            ' From here on, every exit must set g_ScanInProcess back to False, or all later calls
            ' would stop at the first guard.
            g_ScanInProcess = True
            lstAutoAlign.Items.Clear()

            'Get the Side Name
            g_Sequence.GetCurrentDataRow(Current)
            ' Any side value other than exactly "Top" is treated as Bottom; SideName is used in
            ' the operator prompt and passed to each AutoAlignPoint call.
            If ConvertToString(Current.Item("Side")) <> "Top" Then
                SideName = "Bottom"
            End If

            'If there are no stored images for align point there is nothing to do.
            If IsDBNull(m_AlignStoredXY.Align1Img) Or IsDBNull(m_AlignStoredXY.Align2Img) Then
                If bMessage = True Then

                    MsgBox("No alignment point image stored. If CAD data was imported, manually align and then realign the sequence.")

                End If

                g_ScanInProcess = False
                DoAutoAlign = False
                Exit Function
            End If

            'If the prober has 2 heads there is 2 more align images to check for each head.
            'These images were saved in the same alignment file just a bit further in the file.
            'If you have part way into the file it won't find these right away but will go further into the file to find them.
            'So don't be confused of why these Stored Z images are in a different alignment than the Stored XY.
            'If the reg key is not set to treat like a single head prober then check the extra images.
            If IsTwoHeadProber() = True Then
                ' The four head images are required only when the BASIC prober option is True;
                ' each must be neither DBNull nor Nothing, and a missing one ends the run before
                ' any motion.
                If g_OptProber(BASIC) = True Then
                    If IsDBNull(m_AlignHeadsXY.Align1Img) Or IsDBNull(m_AlignHeadsXY.Align2Img) _
                    Or IsDBNull(m_AlignStoredZ.Align1Img) Or IsDBNull(m_AlignStoredZ.Align2Img) _
                    Or m_AlignHeadsXY.Align1Img Is Nothing Or m_AlignHeadsXY.Align2Img Is Nothing _
                    Or m_AlignStoredZ.Align1Img Is Nothing Or m_AlignStoredZ.Align2Img Is Nothing Then
                        If bMessage = True Then
                            MsgBox("No head alignment point image stored. If CAD data was imported, manually align and then realign the sequence.")
                        End If

                        g_ScanInProcess = False
                        DoAutoAlign = False
                        Exit Function
                    End If
                End If
            End If

            ' Cancelling the prompt leaves the alignment and the GUI untouched; only the scan flag
            ' is reset.
            If bMessage = True Then
                sMessage = "Insert the board into the " & ConvertToString(Current.Item("Slot")) & " prober slot with the " & SideName & " side up."

                If DisplayMessage(sMessage, MsgBoxStyle.OkCancel, "Auto Align") = vbCancel Then
                    g_ScanInProcess = False
                    DoAutoAlign = False
                    Exit Function
                End If
            End If

            'Set the Aligment X and Y to 0,0
            ClearAlignment()

            'Disable the GUI during the autoalign process.  The GUI is enabled upon completion of the autoalign.
            g_Dorrovel.EnablePanes(False, False, True, False, False, False)

            GetRegOffsetForSequence(True)

            ' Cleared after the GUI is disabled and before any search, so a cancel click left over
            ' from an earlier run can't stop this one.
            m_bCancelAutoAlign = False   'reset canceling the Auto Align process to false


            'If the prober has 2 heads there is 2 more align images to check for each head.
            'These images were saved in the same alignment file just a bit further in the file.
            'If you have part way into the file it won't find these right away but will go further into the file to find them.
            'So don't be confused of why these Stored Z images are in a different alignment than the Stored XY.
            If IsTwoHeadProber() = True Then
                If g_OptProber(BASIC) = True Then

                    'Turn on the prober lights to ALIGN1 brightness level.  This is due to a hardware change.
                    'X and Y camera lights are different reverse current.
                    If IsDH2() Then
                        ' Brightness comes from the registry for this prober type, falling back to
                        ' BRIGHTNESS_DEFAULT; here it goes in the first argument with -1 in the
                        ' second, the reverse of the call made before Z2.
                        perr = g_Prober.LightControl(StringToLong(ModRegistry.GetRegKey(BRIGHTNESS_TEXT, BRIGHTNESS_DEFAULT, ProberType)), -1)

                        ' Every prober error below is handled the same way: the message is shown
                        ' only when bMessage is True, the alignment is zeroed, all panes are
                        ' re-enabled and the function returns False.
                        If perr <> TaltaRio.Prober.ProberError.NO_ERRORS Then

                            If bMessage = True Then
                                DisplayMessage(g_Prober.ErrorMessage(perr), MsgBoxStyle.OkCancel, "Auto Align")
                            End If

                            g_ScanInProcess = False
                            ClearAlignment()   'Set the Aligment X and Y to 0,0
                            g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                            DoAutoAlign = False
                            Exit Function

                        End If
                    End If

                    'Try to find the first Z alignment point
                    Ret = AutoAlignPoint(SideName, "Z1", True, bMessage)
                    ' A failed Z1 search exits through the final Else below, so Ret can only stay
                    ' True when the head points were found.
                    If Ret = True Then

                        'Get the prober position
                        perr = g_Prober.QueryXYXY(X, Y, XStored, YStored, True) 'Y,X,Y,X  Yes really Y,X order

                        If perr <> TaltaRio.Prober.ProberError.NO_ERRORS Then

                            If bMessage = True Then
                                DisplayMessage(g_Prober.ErrorMessage(perr), MsgBoxStyle.OkCancel, "Auto Align")
                            End If

                            g_ScanInProcess = False
                            ClearAlignment()   'Set the Aligment X and Y to 0,0
                            g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                            DoAutoAlign = False
                            Exit Function

                        End If

                        'Save the found Align Point
                        m_AlignHeadsXY.Align1X = X
                        m_AlignHeadsXY.Align1Y = Y
                        ' Replaces the stored head image with the live camera image; the Z2
                        ' capture passes an extra argument of 1.
                        GetCameraImageBytes(0, Me.m_AlignHeadsXY.Align1Img)
                        ' Pumps messages so a cancel click can set m_bCancelAutoAlign before the
                        ' Z2 search starts.
                        g_Dorrovel.DoEvents()

                        'Try to find the 2nd Z alignment point
                        If m_bCancelAutoAlign = False Then    'bypass 2nd pattern match if canceled

                            'Turn on the prober lights to ALIGN2 brightness level.  This is due to a hardware change.
                            'X and Y camera lights are different reverse current.
                            If IsDH2() Then
                                perr = g_Prober.LightControl(-1, StringToLong(ModRegistry.GetRegKey(BRIGHTNESS2_TEXT, BRIGHTNESS_DEFAULT, ProberType)))

                                If perr <> TaltaRio.Prober.ProberError.NO_ERRORS Then

                                    If bMessage = True Then
                                        DisplayMessage(g_Prober.ErrorMessage(perr), MsgBoxStyle.OkCancel, "Auto Align")
                                    End If

                                    g_ScanInProcess = False
                                    ClearAlignment()   'Set the Aligment X and Y to 0,0
                                    g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                                    DoAutoAlign = False
                                    Exit Function

                                End If
                            End If

                            ' bZ1 False makes AAMoveAlignPoint convert the stored point with
                            ' ConvertXY2ToXY1, and it is passed on to the move and capture calls.
                            Ret = AutoAlignPoint(SideName, "Z2", False, bMessage)
                            If Ret = True Then


                                'Get the prober position
                                perr = g_Prober.QueryXYXY(X, Y, XStored, YStored, True) 'Y,X,Y,X  Yes really Y,X order

                                If perr <> TaltaRio.Prober.ProberError.NO_ERRORS Then

                                    If bMessage = True Then
                                        DisplayMessage(g_Prober.ErrorMessage(perr), MsgBoxStyle.OkCancel, "Auto Align")
                                    End If

                                    g_ScanInProcess = False
                                    ClearAlignment()   'Set the Aligment X and Y to 0,0
                                    g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                                    DoAutoAlign = False
                                    Exit Function

                                End If

                                'Save the found Align Point
                                m_AlignHeadsXY.Align2X = XStored
                                m_AlignHeadsXY.Align2Y = YStored
                                GetCameraImageBytes(0, Me.m_AlignHeadsXY.Align2Img, 1)

                                ' X offsets are summed and Y offsets are differenced; for example
                                ' Align1X 10 and Align2X -4 give XOffset 6, and Align1Y 5 and
                                ' Align2Y 2 give YOffset 3. SetOffsetDeltas runs immediately so it
                                ' sees these values.
                                m_XYZOffsetDelta.XOffset = m_AlignHeadsXY.Align1X + m_AlignHeadsXY.Align2X
                                m_XYZOffsetDelta.YOffset = m_AlignHeadsXY.Align1Y - m_AlignHeadsXY.Align2Y
                                SetOffsetDeltas()

                                'Turn off the prober lights to ALIGN1 brightness level.  This is due to a hardware change.
                                'X and Y camera lights are different reverse current.
                                If IsDH2() Then
                                    ' Sets the first-head brightness again after the Z2 capture,
                                    ' before the board points are searched.
                                    perr = g_Prober.LightControl(StringToLong(ModRegistry.GetRegKey(BRIGHTNESS_TEXT, BRIGHTNESS_DEFAULT, ProberType)), -1)

                                    If perr <> TaltaRio.Prober.ProberError.NO_ERRORS Then

                                        If bMessage = True Then
                                            DisplayMessage(g_Prober.ErrorMessage(perr), MsgBoxStyle.OkCancel, "Auto Align")
                                        End If

                                        g_ScanInProcess = False
                                        ClearAlignment()   'Set the Aligment X and Y to 0,0
                                        g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                                        DoAutoAlign = False
                                        Exit Function

                                    End If
                                End If

                            Else  'if head Z1 not found
                                ' Reached when the Z2 search fails; the cleanup is the same as for
                                ' the other failures.
                                g_ScanInProcess = False
                                ClearAlignment()   'Set the Aligment X and Y to 0,0
                                g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                                DoAutoAlign = False
                                Exit Function
                            End If

                        Else  'if cancel during first point
                            ' Reached when a cancel was requested after Z1; this path also clears
                            ' the cancel flag.
                            g_ScanInProcess = False
                            ClearAlignment()   'Set the Aligment X and Y to 0,0
                            g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                            m_bCancelAutoAlign = False
                            DoAutoAlign = False
                            Exit Function

                        End If

                    Else  'if cancel during Z tester find
                        ' Reached when the Z1 search fails.
                        g_ScanInProcess = False
                        ClearAlignment()   'Set the Aligment X and Y to 0,0
                        g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                        DoAutoAlign = False
                        Exit Function

                    End If

                End If

                'DH2.. prober is upmost left
            ElseIf IsTwoPin() Then

                'Turn off the prober lights to ALIGN1 brightness level.  This is due to a hardware change.
                'X and Y camera lights are different reverse current.
                perr = g_Prober.LightControl(StringToLong(ModRegistry.GetRegKey(BRIGHTNESS_TEXT, BRIGHTNESS_DEFAULT, ProberType)), -1)

                ' On two-pin machines only the light level is set and no head points are searched,
                ' so Ret stays True and the board search follows.
                If perr <> TaltaRio.Prober.ProberError.NO_ERRORS Then

                    If bMessage = True Then
                        DisplayMessage(g_Prober.ErrorMessage(perr), MsgBoxStyle.OkCancel, "Auto Align")
                    End If

                    g_ScanInProcess = False
                    ClearAlignment()   'Set the Aligment X and Y to 0,0
                    g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                    DoAutoAlign = False
                    Exit Function

                End If

            End If

            'Only move the prober around if the above found the Z tester.
            If Ret = True Then

                'Go Z home
                If MoveCameraHome() <> 0 Then

                    ' This path resets only the panes and the scan flag; the alignment was already
                    ' zeroed by ClearAlignment before any motion.
                    If bMessage = True Then
                        DisplayMessage("Moving the camera home failed.", MsgBoxStyle.OkCancel, "Auto Align")
                    End If

                    g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                    g_ScanInProcess = False
                    DoAutoAlign = False
                    Exit Function

                End If

                ' Pumps messages so a pending cancel is seen before the first board point.
                g_Dorrovel.DoEvents()

                'Try to find the first alignment point
                If m_bCancelAutoAlign = False Then    'bypass 1st pattern match if canceled

                    ' Board points are searched with bZ1 True, so the stored point is used without
                    ' the second-head conversion.
                    Ret = AutoAlignPoint(SideName, "1", True, bMessage)
                    If Ret = True Then

                        'Get the pattern match coordinates
                        XStored = m_dTextPositionX
                        ' Taken from the shared position fields rather than from a prober query,
                        ' and treated as microns by the conversion that follows.
                        YStored = m_dTextPositionY

                        'Convert the XY from microns to the current Units of Measure
                        XStored = StringToDouble(g_Dorrovel.ConvertUOM((XStored), "Microns", g_Dorrovel.m_UnitOfMeasure))
                        YStored = StringToDouble(g_Dorrovel.ConvertUOM((YStored), "Microns", g_Dorrovel.m_UnitOfMeasure))

                        'Save the found Align Point
                        m_AlignmentXY.Align1X = XStored
                        m_AlignmentXY.Align1Y = YStored
                        g_Dorrovel.DoEvents()

                        'Try to find the 2nd alignment point
                        If m_bCancelAutoAlign = False Then    'bypass 2nd pattern match if canceled

                            ' Point 2 runs only if point 1 succeeded and no cancel arrived in
                            ' between.
                            Ret = AutoAlignPoint(SideName, "2", True, bMessage)
                            If Ret = True Then

                                'Get the pattern match coordinates
                                XStored = m_dTextPositionX
                                YStored = m_dTextPositionY

                                'Convert the XY from microns to the current Units of Measure
                                XStored = StringToDouble(g_Dorrovel.ConvertUOM((XStored), "Microns", g_Dorrovel.m_UnitOfMeasure))
                                YStored = StringToDouble(g_Dorrovel.ConvertUOM((YStored), "Microns", g_Dorrovel.m_UnitOfMeasure))


                                'Save the found Align Point
                                m_AlignmentXY.Align2X = XStored
                                m_AlignmentXY.Align2Y = YStored

                                ' Success path: the tabs are enabled, the board is marked aligned,
                                ' the panes are re-enabled and the scan flag is cleared before the
                                ' optional pane hide.
                                EnableTabs()
                                g_Dorrovel.IndicateAlignedOrNot(True)

                                'Enable the normal GUI.
                                g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                                g_ScanInProcess = False

                                'Hide the prober when findiing images.
                                If m_HideOnAlign = True Then
                                    ' Cleared first so the pane is hidden only once per request.
                                    m_HideOnAlign = False
                                    g_Dorrovel.HideProberPane()
                                End If

                                DoAutoAlign = True
                                Exit Function

                            Else  'if head Z1 not found
                                ' Reached when the point 2 search fails.
                                g_ScanInProcess = False
                                ClearAlignment()   'Set the Aligment X and Y to 0,0
                                g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                                DoAutoAlign = False
                                Exit Function
                            End If

                        Else  'if cancel during first point
                            ' Reached when a cancel was requested after point 1; this path also
                            ' clears the cancel flag.
                            g_ScanInProcess = False
                            ClearAlignment()   'Set the Aligment X and Y to 0,0
                            g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                            m_bCancelAutoAlign = False
                            DoAutoAlign = False
                            Exit Function

                        End If

                    Else  'if cancel during Z tester find
                        ' Reached when the point 1 search fails.
                        g_ScanInProcess = False
                        ClearAlignment()   'Set the Aligment X and Y to 0,0
                        g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                        DoAutoAlign = False
                        Exit Function

                    End If

                Else  'if cancel during console X go
                    ' Reached when a cancel was requested before point 1 was searched.
                    g_ScanInProcess = False
                    ClearAlignment()   'Set the Aligment X and Y to 0,0
                    g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                    m_bCancelAutoAlign = False
                    DoAutoAlign = False
                    Exit Function

                End If

            Else 'This is to erase Current to prevent side effect

                ' This branch resets the flags and the panes without calling ClearAlignment, then
                ' falls through to the final False.
                Current = Nothing
                g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                g_ScanInProcess = False
                m_bCancelAutoAlign = False
            End If

        Catch ex As Exception
            ' Any exception is reported, both flags are reset and the panes are re-enabled; the
            ' alignment is not zeroed here, and the result is False because no value was assigned.
            DisplayException(ex)
            m_bCancelAutoAlign = False
            g_ScanInProcess = False


            'Enable the normal GUI.
            g_Dorrovel.EnablePanes(True, True, True, True, True, True)
            Exit Function

        End Try

        ' Reached only through the branch where Ret is False.
        DoAutoAlign = False

    End Function

    ''' <summary>
    ''' Finds one point: picks its stored position and image, crops a template, moves to the stored
    ''' point, then tries the offsets from CalcSearchXY. Each try grabs an image, pattern-matches
    ''' it, and on a single match lets AAMoveToPoint make the final adjustment. Returns True only
    ''' when that adjustment succeeds; a cancel, a move failure, a camera error or an exception
    ''' gives False.
    ''' </summary>
    Private Function AutoAlignPoint(ByVal SideName As String,
                                    ByVal AlignPoint As String,
                                    ByVal bZ1 As Boolean,
                                    Optional ByVal bMessage As Boolean = True) As Boolean
        Dim SourcePath As String
        Dim TemplatePath As String
        Dim StoredX As Double
        Dim StoredY As Double
        Dim ImgData() As Byte
        Dim Found As Integer = 0
        Dim Attempts As Integer = 0
        Dim bMatch As Boolean
        Dim bError As Boolean
        Dim XPos As Double
        Dim YPos As Double
        Dim Score As Double
        Dim dOffsetX As Double = 0.0
        Dim dOffsetY As Double = 0.0
        Dim arySearchXY(23) As AAxy
        Dim cerr As DorrovelCamera.DorrovelCamera.CameraError
        Dim bFound As Boolean

        Try


            ' Both files are overwritten on every call, so the template and image of each point
            ' replace those of the point before.
            SourcePath = g_BoardFilePath & "\" & "SOURCEXJCZNJ.BMP"
            TemplatePath = g_BoardFilePath & "\" & "TEMPLATEXJCZNJ.BMP"

            'Get the stored image and stored x, y
            Select Case AlignPoint
                Case "1"
                    StoredX = m_AlignStoredXY.Align1X
                    StoredY = m_AlignStoredXY.Align1Y
                    ImgData = m_AlignStoredXY.Align1Img
                Case "2"
                    StoredX = m_AlignStoredXY.Align2X
                    StoredY = m_AlignStoredXY.Align2Y
                    ImgData = m_AlignStoredXY.Align2Img
                Case "Z1"
                    StoredX = m_AlignStoredZ.Align1X
                    StoredY = m_AlignStoredZ.Align1Y
                    ImgData = m_AlignStoredZ.Align1Img
                Case "Z2"
                    StoredX = m_AlignStoredZ.Align2X
                    StoredY = m_AlignStoredZ.Align2Y
                    ImgData = m_AlignStoredZ.Align2Img
            End Select

            ' The template is the centre crop of the stored image, written to TemplatePath, which
            ' ImageMatch then reads.
            If GetTemplateImage(TemplatePath, ImgData) = False Then
                If bMessage = True Then
                    DisplayMessage("Didn't find stored alignment image for Alignment Point " & AlignPoint, MsgBoxStyle.OkOnly, Nothing, True)
                End If
                AutoAlignPoint = False
                Exit Function
            End If

            g_Dorrovel.Cursor = Cursors.WaitCursor

            'calculate random XY's
            CalcSearchXY(arySearchXY)  'find 24 different offsets to the approximate XY

            ' Attempt 0 is the stored point itself, and attempts 1 to 23 use arySearchXY(Attempts
            ' - 1), so entries 0 to 22 are used; for example, after three misses the next move
            ' uses entry 2. Two or more matches end the loop with bMatch still False.
            While Found < 1 And Attempts <= 23

                ' Pumps messages so a cancel click is seen before each attempt.
                g_Dorrovel.DoEvents(True)

                'Did Auto Align Canceled?
                If m_bCancelAutoAlign = True Then
                    m_bCancelAutoAlign = False 'reset the state
                    DisplayMessage("Auto Align Canceled finding point.", MsgBoxStyle.OkOnly, Nothing, False)
                    g_Dorrovel.SetStatusMessage("", False)
                    AutoAlignPoint = False
                    Exit Function
                End If

                ' The first pass moves to the stored point and takes its image there.
                If Attempts <= 0 Then 'first time move and take the 1st image without moving
                    g_Dorrovel.SetStatusMessage("Positioning Initial Alignment Point " & AlignPoint, False)
                    If AAMoveAlignPoint(StoredX, StoredY, bZ1) = False Then
                        DisplayMessage("Position Initial Point Failed.", MsgBoxStyle.OkOnly, Nothing, True)
                        AutoAlignPoint = False
                        Exit Function
                    End If
                Else
                    g_Dorrovel.SetStatusMessage("Positioning Alignment Point " & AlignPoint & " Position " & Attempts, False)
                    ' A failed offset move ends the search for this point at once, with an error
                    ' shown whether or not bMessage is set.
                    If AAMoveAround(StoredX, StoredY, arySearchXY(Attempts - 1).x, arySearchXY(Attempts - 1).y, bZ1) = False Then
                        Attempts = 24   'fail to next align point
                        Found = 0

                        DisplayMessage(g_Prober.ErrorMessage(TaltaRio.Prober.ProberError.FAILTO_MOVE_XY_AACALCSEARCH), MsgBoxStyle.OkOnly, "Auto Align", True)
                        AutoAlignPoint = False
                        Exit Function
                    End If
                End If

                'get an image and save it into a bmp file
                g_Dorrovel.SetStatusMessage("Alignment Point XY " & AlignPoint & " Positioned ", False)
                ' AADisplayImage writes the captured frame to SourcePath, which is the image the
                ' pattern match compares with the template.
                If AADisplayImage(SourcePath, bZ1) = True Then
                    g_Dorrovel.DoEvents(True)
                    ' Do the pattern match
                    g_Dorrovel.SetStatusMessage("Comparing Alignment Point " & AlignPoint & " images", False)
                    ' Hardware option 10 is passed as the minimum contrast, 11 as the score
                    ' threshold and 14 as the sub-pixel flag; the angles run from -10 to 10 in
                    ' steps of 1. Found receives the number of matches.
                    cerr = ImageMatch(TemplatePath, SourcePath, _
                                      Found, XPos, YPos, _
                                      ConvertToInteger(g_OptHardware(10)), _
                                      ConvertToInteger(g_OptHardware(11)), _
                                      ConvertToBoolean(g_OptHardware(14)), _
                                      Score, bFound, -10, 10, 1, 1, 100, 200, 30, 1)

                    ' The status is logged for every attempt, including misses.
                    DisplayAAStatus(XPos, YPos, Score, AlignPoint & "FP", Found, bFound)

                    ' A camera error stops the loop; its message is shown after the loop, once the
                    ' cursor has been restored.
                    If cerr <> DorrovelCamera.DorrovelCamera.CameraError.NO_ERRORS Then
                        bError = True
                        Exit While    'stop and display error message
                    Else
                        ' A count of zero or less is a miss, and the search moves on to the next
                        ' offset.
                        If Found <= 0 Then 'didn't find exact match, try next rotate degree of images
                            If Found <= 0 Then
                                Attempts = Attempts + 1
                            ElseIf Found > 1 Then
                                If bMessage = True Then
                                    DisplayMessage("Cannot find exact match.", MsgBoxStyle.OkOnly, "Auto Align", True)
                                End If
                            Else
                                bMatch = AAMoveToPoint(XPos, YPos, TemplatePath, SourcePath, dOffsetX, dOffsetY, Score, AlignPoint, bZ1)
                                If bMatch = False Then
                                    Attempts = Attempts + 1
                                    Found = 0
                                End If
                            End If
                        ElseIf Found = 1 Then
                            ' With exactly one match, a successful adjustment leaves Found at 1
                            ' and ends the loop; a failed one resets Found so the next offset is
                            ' tried.
                            bMatch = AAMoveToPoint(XPos, YPos, TemplatePath, SourcePath, dOffsetX, dOffsetY, Score, AlignPoint, bZ1)   'final adjustment from pattern match template
                            If bMatch = False Then
                                Attempts = Attempts + 1
                                Found = 0
                            End If
                        End If
                    End If
                Else
                    ' A failed grab sets Attempts to 24 to end the loop; bMatch is still False, so
                    ' the function returns False.
                    Attempts = 24   'fail to next align point
                    Found = 0

                    DisplayMessage(g_Camera.ErrorMessage(DorrovelCamera.DorrovelCamera.CameraError.FAILED_GRAB_IMAGE), MsgBoxStyle.OkOnly, "Auto Align", True)
                End If

            End While

            g_Dorrovel.Cursor = Cursors.Default

            If bError = True Then     'display error message
                DisplayMessage(g_Camera.ErrorMessage(cerr), MsgBoxStyle.OkOnly, "Auto Align", True)
                g_Dorrovel.SetStatusMessage("", False)
                AutoAlignPoint = False
                Exit Function
            End If

            ' bMatch is True only when the last AAMoveToPoint call succeeded.
            If bMatch = True Then
                g_Dorrovel.SetStatusMessage("", False)
                AutoAlignPoint = True
                Exit Function
            Else
                If bMessage = True Then
                    DisplayMessage("Auto Align is unable to find alignment points due to changes in lighting or PCB appearance. Please perform the alignment manually, by selecting and setting Alignment Point 1 and 2 on the Prober pane Align tab.", MsgBoxStyle.OkOnly, Nothing, False)
                    g_Dorrovel.SetStatusMessage("", False)
                End If

                AutoAlignPoint = False
                Exit Function

            End If

        Catch ex As Exception
            ' An exception clears the status line and returns False.
            DisplayException(ex)
            g_Dorrovel.SetStatusMessage("", False)
            AutoAlignPoint = False
        Finally
            g_Dorrovel.Cursor = Cursors.Default
        End Try

        ' Reached only after the exception handler.
        AutoAlignPoint = False
    End Function

    ''' <summary>
    ''' Turns the match's pixel position into an offset from the image centre in microns and appends
    ''' it, along with the match count and score, to the log. For a 640x480 image and a match at
    ''' (400, 200): X = 320 - 400 = -80 and Y = (240 - 200) * -1 = -40, each then scaled by its
    ''' factor, converted to microns and rounded to 4 places.
    ''' </summary>
    Public Sub DisplayAAStatus(ByVal dXPixelPosition As Double, ByVal dYPixelPosition As Double,
                               ByVal dScore As Double, ByVal sAlignPoint As String, ByVal iNumberOfMatches As Integer, ByVal bPointFound As Boolean)
        Dim dXPos As Double
        Dim dYPos As Double
        Dim dTol As Double

        Try

            'Pixels are measured down to the right, so XPos and YPos are backwards from what we're used to
            'In XY space, so we have to reverse the X and Y positions
            dXPos = ConvertToInteger(m_ImageSizeX / 2) - dXPixelPosition
            dYPos = (ConvertToInteger(m_ImageSizeY / 2) - dYPixelPosition) * -1
            dXPos = Round(ConvertToDouble(g_Dorrovel.ConvertUOM(m_XFactor * dXPos, g_Dorrovel.m_UnitOfMeasure, "Microns")), 4)
            dYPos = Round(ConvertToDouble(g_Dorrovel.ConvertUOM(m_YFactor * dYPos, g_Dorrovel.m_UnitOfMeasure, "Microns")), 4)
            ' Hardware option 28 is converted to microns and only shown beside X and Y; it is not
            ' compared with them here.
            dTol = ConvertToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(g_OptHardware(28)), g_Dorrovel.m_UnitOfMeasure, "Microns"))

            ' Each attempt adds five entries prefixed A, M, S, X and Y, with FOUND appended to the
            ' first when the score passed.
            If bPointFound = True Then
                lstAutoAlign.Items.Add("A:" & sAlignPoint & " FOUND")
            Else
                lstAutoAlign.Items.Add("A:" & sAlignPoint)
            End If

            lstAutoAlign.Items.Add("M:" & ConvertToString(iNumberOfMatches) & " Must be 1")
            ' The score is shown as an integer next to hardware option 11, the same value
            ' ImageMatch uses as its threshold.
            lstAutoAlign.Items.Add("S:" & ConvertToString(ConvertToInteger(dScore)) & " Min. Score: " & g_OptHardware(11))
            lstAutoAlign.Items.Add("X:" & DoubleToString(dXPos) & " Tol: " & DoubleToString(dTol))
            lstAutoAlign.Items.Add("Y:" & DoubleToString(dYPos) & " Tol: " & DoubleToString(dTol))

            ' Selecting the last entry scrolls it into view, and the Update calls repaint at once
            ' because the search loop is holding the UI thread.
            lstAutoAlign.SelectedIndex = lstAutoAlign.Items.Count - 1
            lstAutoAlign.Update()
            Me.Update()

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Chooses between two camera matchers based on the AUTO_ALIGN_COMPARE hardware default, then
    ''' sets bFound to True only when the match reported no error and the score reached iScore. For
    ''' example, a score of 72 against an iScore of 70 is found, and 65 is not. The
    ''' ColorPatternMatchMN branch takes the angle and edge arguments instead of contrast and
    ''' sub-pixel, but iScore still judges its score.
    ''' </summary>
    Public Function ImageMatch(ByVal TemplatePath As String, ByVal SourcePath As String, ByRef NumberOfMatches As Integer, ByRef XPos As Double, ByRef YPos As Double, ByVal iMinContrast As Integer, ByVal iScore As Integer, ByVal bSubPixel As Boolean, ByRef dReturnScore As Double, ByRef bFound As Boolean, Optional ByVal dMinDegrees As Double = -10, Optional ByVal dMaxDegrees As Double = 10, Optional ByVal dStepDegrees As Double = 1, Optional ByVal fittingMethod As Integer = 1, Optional ByVal lowerEdgeThreshold As Integer = 100, Optional ByVal upperEdgeThreshold As Integer = 200, Optional ByVal iExclusionBorder As Integer = 30, Optional ByVal iCompareMethod As Integer = 1) As DorrovelCamera.DorrovelCamera.CameraError

        Dim cerr As DorrovelCamera.DorrovelCamera.CameraError
        Dim optHardware() As String

        Try

            ' The defaults are read fresh on every call rather than taken from g_OptHardware, so a
            ' change to the compare setting applies to the next match.
            optHardware = Split(g_Defaults.GetHardwareDefaults(), vbTab)

            If Not CBool(optHardware(AUTO_ALIGN_COMPARE)) Then     'Compare Method
                cerr = g_Camera.ColorPatternMatchMN(SourcePath, TemplatePath, NumberOfMatches, XPos, YPos, dReturnScore, dMinDegrees, dMaxDegrees, dStepDegrees, fittingMethod, lowerEdgeThreshold, upperEdgeThreshold, iExclusionBorder, iCompareMethod)
            Else
                cerr = g_Camera.ColorPatternMatch(TemplatePath, SourcePath, NumberOfMatches, XPos, YPos, iMinContrast, iScore, bSubPixel, dReturnScore)
            End If

            If cerr = DorrovelCamera.DorrovelCamera.CameraError.NO_ERRORS Then
                If dReturnScore >= iScore Then
                    bFound = True
                Else
                    bFound = False
                End If
            Else
                bFound = False  'imagematch failed, so always return not found, not matter what found contains
            End If

            ImageMatch = cerr

        Catch ex As Exception

            ' On an exception the result is FAILED_PATTERN_MATCH and bFound is not assigned, so it
            ' keeps whatever value the caller passed in.
            DisplayException(ex)
            ImageMatch = DorrovelCamera.DorrovelCamera.CameraError.FAILED_PATTERN_MATCH

        End Try

    End Function

    ''' <summary>
    ''' Moves the camera to a stored point: if both coordinates are 0 nothing moves and the result
    ''' is True, so the first image is taken wherever the camera already is. Otherwise the point is
    ''' converted from microns, converted again for the second head when bZ1 is False, Z is homed,
    ''' and then XY is moved.
    ''' </summary>
    Private Function AAMoveAlignPoint(ByVal StoredX As Double, ByVal StoredY As Double, ByVal bZ1 As Boolean) As Boolean

        Try
            If StoredX <> 0.0 Or StoredY <> 0.0 Then
                'Convert StoredX, StoredY from microns to current units of measure
                StoredX = StringToDouble(g_Dorrovel.ConvertUOM(StoredX, "Microns", g_Dorrovel.m_UnitOfMeasure))
                StoredY = StringToDouble(g_Dorrovel.ConvertUOM(StoredY, "Microns", g_Dorrovel.m_UnitOfMeasure))

                'stored point is z1, need to calculate for z2 if it is not automatic Align
                If Not bZ1 Then
                    g_Prober.ConvertXY2ToXY1(StoredX, StoredY)
                End If

                g_Dorrovel.SetStatusMessage("Positioning Initial Alignment Point Z Home ", False)
                ' The XY move starts only after MoveZ reports success, so a Z failure leaves XY
                ' where it was.
                If MoveZ(0, True) = False Then  'move Z to home, w/o down
                    AAMoveAlignPoint = False
                    Exit Function
                End If

                g_Dorrovel.SetStatusMessage("Positioning Initial Alignment Point XY", False)
                If MoveXY(StoredX, StoredY, True, bZ1) = False Then  'move XY to that stored point
                    AAMoveAlignPoint = False
                    Exit Function
                End If
                g_Dorrovel.DoEvents()
                g_Dorrovel.SetStatusMessage("", False)
            End If

            AAMoveAlignPoint = True

        Catch ex As Exception
            DisplayException(ex)
            AAMoveAlignPoint = False

        End Try

        Exit Function

    End Function

    ''' <summary>
    ''' Decodes the stored image bytes and crops a rectangle of the template size (hardware options
    ''' 12 and 13), centred on the point (m_ImageSizeX/2, m_ImageSizeY/2), then saves it over
    ''' TemplatePath. For a 640x480 size and a 100x80 template, the crop starts at (270, 200). Any
    ''' missing piece shows a message and returns False.
    ''' </summary>
    Private Function GetTemplateImage(ByVal TemplatePath As String, ByVal ImgData() As Byte) As Boolean
        Dim ImgAlign As Bitmap = Nothing
        Dim ImgAlignTemplate As Bitmap = Nothing
        Dim Current As DataRow = Nothing
        Dim g As Graphics = Nothing   'The pointer to the bitmap thing.
        Dim TemplateSizeX As Integer
        Dim TemplateSizeY As Integer

        Try

            TemplateSizeX = ConvertToInteger(g_OptHardware(12))
            TemplateSizeY = ConvertToInteger(g_OptHardware(13))

            If Not ImgData Is Nothing Then

                ' Bytes that are not a valid image make the Bitmap constructor throw, and the
                ' handler below then returns False.
                ImgAlign = New Bitmap(New IO.MemoryStream(ImgData))

                If Not ImgAlign Is Nothing Then
                    'This code extracts the middle of the template. (sizex/2, sizey/2)
                    ImgAlignTemplate = New Bitmap(TemplateSizeX, TemplateSizeY)
                    If Not ImgAlignTemplate Is Nothing Then

                        g = Graphics.FromImage(ImgAlignTemplate)
                        If Not g Is Nothing Then
                            ' The crop origin comes from m_ImageSizeX and m_ImageSizeY, not from
                            ' the stored bitmap's own size, so the stored images are expected to
                            ' match that size for the crop to be centred.
                            g.DrawImage(ImgAlign, New Rectangle(0, 0, TemplateSizeX, TemplateSizeY), ConvertToInteger(m_ImageSizeX / 2 - TemplateSizeX / 2), ConvertToInteger(m_ImageSizeY / 2 - TemplateSizeY / 2), TemplateSizeX, TemplateSizeY, GraphicsUnit.Pixel)
                            ImgAlignTemplate.Save(TemplatePath)

                            GetTemplateImage = True
                            Exit Function

                        Else
                            DisplayMessage("Get Image Template - No Image Graphics.", MsgBoxStyle.OkOnly, Nothing, True)
                        End If

                    Else
                        DisplayMessage("Get Image Template - No Image Template.", MsgBoxStyle.OkOnly, Nothing, True)
                    End If

                Else
                    DisplayMessage("Get Image Template - No Image Bitmap.", MsgBoxStyle.OkOnly, Nothing, True)
                End If

            Else
                DisplayMessage("Get Image Template - No image Data.", MsgBoxStyle.OkOnly, Nothing, True)
            End If

            Current = Nothing

        Catch ex As Exception
            DisplayException(ex)

        Finally
            If Not g Is Nothing Then g.Dispose()
            If Not ImgAlignTemplate Is Nothing Then ImgAlignTemplate.Dispose()
            If Not ImgAlign Is Nothing Then ImgAlign.Dispose()
        End Try

        GetTemplateImage = False

    End Function

    ''' <summary>
    ''' Grabs the camera image twice, with a 500 ms pause between grabs on DH2 machines, then saves
    ''' the picture box image, rescaled, to SourcePath. Returns False if the box has no image or if
    ''' an exception occurs.
    ''' </summary>
    Private Function AADisplayImage(ByVal SourcePath As String, ByVal bZ1 As Boolean) As Boolean
        Dim ImgAlign As Bitmap

        Try
            g_Dorrovel.SetStatusMessage("Alignment Point Get First Image", False)
            DisplayCameraImage(bZ1)
            If IsDH2() Then
                Thread.Sleep(500)
            End If
            g_Dorrovel.SetStatusMessage("Alignment Point Get Second Image", False)
            ' Only the second frame is kept: DisplayCameraImage replaces the picture box image,
            ' and that box is what gets saved.
            DisplayCameraImage(bZ1)  'sometimes acquired images are unstable (CCD dual shutting during ccd gain control),so we got 2nd image to ensure stability

            If Not Me.picAlign.Image Is Nothing Then
                ' The rescale to m_ImageSizeX by m_ImageSizeY keeps the match's pixel coordinates
                ' in the same frame as the centre used by DisplayAAStatus and GetTemplateImage.
                ImgAlign = New Bitmap(Me.picAlign.Image, m_ImageSizeX, m_ImageSizeY)
                ImgAlign.Save(SourcePath)
                ImgAlign.Dispose()
                g_Dorrovel.SetStatusMessage("", False)
                AADisplayImage = True
                Exit Function
            End If

        Catch ex As Exception
            DisplayException(ex)

        End Try

        g_Dorrovel.SetStatusMessage("", False)
        AADisplayImage = False
        Exit Function

    End Function

End Class
