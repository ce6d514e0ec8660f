Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports System.Drawing.Imaging
Imports ZenmeLia.Interop
Imports System.Runtime.InteropServices
Imports System.Math
Imports System.Windows.Forms

Partial Public Class FormProber
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Clears the image on the selected tab only, so images on other tabs stay in place. For that
    ''' tab it takes the image off its PictureBox and disposes it, then disposes the tab's cached
    ''' bitmap field. A tab index outside the tab collection returns at once, as does a disabled tab
    ''' page. Exceptions are shown through DisplayException and never passed on to the caller.
    ''' </summary>
    Private Sub ClearCameraImage()
        Dim bmp As System.Drawing.Image
        Try
            ' Guards the TabPages.Item lookup on the next line against an index of -1 or one past
            ' the last page.
            If (TabControl.SelectedIndex < 0) Or (TabControl.SelectedIndex > TabControl.TabPages.Count - 1) Then Exit Sub
            If Not TabControl.TabPages.Item(TabControl.SelectedIndex).Enabled Then Exit Sub
            Select Case TabControl.SelectedIndex
                ' Each case below detaches the image first and only then disposes it. A PictureBox
                ' that repaints while still holding a disposed image would throw while painting.
                Case 1 'ALIGN
                    If pnlAlign.Enabled Then
                        'clear the camera picture box image
                        If Not picAlign Is Nothing Then
                            If Not picAlign.Image Is Nothing Then
                                bmp = picAlign.Image
                                picAlign.Image = Nothing
                                If Not bmp Is Nothing Then bmp.Dispose()
                            End If
                        End If
                        If Not m_bmpAlign Is Nothing Then
                            m_bmpAlign.Dispose()
                        End If
                    End If
                Case 2 'TEACH
                    If tabTeach.Enabled Then
                        'clear the camera picture box image
                        If Not picTeach Is Nothing Then
                            If Not picTeach.Image Is Nothing Then
                                bmp = picTeach.Image
                                picTeach.Image = Nothing
                                If Not bmp Is Nothing Then bmp.Dispose()
                            End If
                        End If
                        If Not m_bmpTeach Is Nothing Then
                            m_bmpTeach.Dispose()
                        End If
                    End If
                ' Tab 3 holds no image, so nothing is cleared here.
                Case 3 '"TOUCH"

                Case 0 'OFFSET
                    ' Unlike the other cases, this one also switches the box to StretchImage, so
                    ' any later image is scaled to fit the box.
                    If pnlOffset.Enabled Then
                        picOffset.SizeMode = PictureBoxSizeMode.StretchImage
                        'clear the picture box image
                        If Not picOffset Is Nothing Then
                            If Not picOffset.Image Is Nothing Then
                                bmp = picOffset.Image
                                picOffset.Image = Nothing
                                If Not bmp Is Nothing Then bmp.Dispose()
                            End If
                        End If
                        If Not m_bmpOffset Is Nothing Then
                            m_bmpOffset.Dispose()
                        End If
                    End If
                Case 6 'PANELIZE
                    If tabPanelize.Enabled Then
                        'clear the camera picture box image
                        If Not picPanelize Is Nothing Then
                            If Not picPanelize.Image Is Nothing Then
                                bmp = picPanelize.Image
                                picPanelize.Image = Nothing
                                If Not bmp Is Nothing Then bmp.Dispose()
                            End If
                        End If
                        If Not m_bmpPanelize Is Nothing Then
                            m_bmpPanelize.Dispose()
                        End If
                    End If
                Case 5 'REALIGN
                    If tabRealign.Enabled Then
                        'clear the camera picture box image
                        If Not picRealign Is Nothing Then
                            If Not picRealign.Image Is Nothing Then
                                bmp = picRealign.Image
                                picRealign.Image = Nothing
                                If Not bmp Is Nothing Then bmp.Dispose()
                            End If
                        End If
                        If Not m_bmpRealign Is Nothing Then
                            m_bmpRealign.Dispose()
                        End If
                    End If
                Case 7 'CAMERA
                    If tabCamera.Enabled Then
                        'clear the camera picture box image
                        If Not picCamera Is Nothing Then
                            If Not picCamera.Image Is Nothing Then
                                bmp = picCamera.Image
                                picCamera.Image = Nothing
                                If Not bmp Is Nothing Then bmp.Dispose()
                            End If
                        End If
                        If Not m_bmpCamera Is Nothing Then
                            m_bmpCamera.Dispose()
                        End If
                    End If
                Case 4 'ACQUIRE
                    If pnlAcquire.Enabled Then
                        'clear the camera picture box image
                        If Not picAcquire Is Nothing Then
                            If Not picAcquire.Image Is Nothing Then
                                bmp = picAcquire.Image
                                picAcquire.Image = Nothing
                                If Not bmp Is Nothing Then bmp.Dispose()
                            End If
                        End If
                        If Not m_bmpAcquire Is Nothing Then
                            m_bmpAcquire.Dispose()
                        End If
                    End If
            End Select
        Catch ex As Exception
            Call DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Homes Z and then levels the two heads of a two-head prober. g_ScanInProcess blocks this
    ''' handler and ProberZMove from running again while a move is in progress. A failed InitZHome
    ''' shows the prober's error text and stops.
    ''' </summary>
    Private Sub ProberZHome(ByVal sender As Object, ByVal e As EventArgs) Handles btnZHomeOffset.Click, btnZHomeProbe.Click, btnZHome.Click
        Dim nError As TaltaRio.Prober.ProberError
        Dim nProberSlot As TaltaRio.Prober.ProberSlot
        Dim btn As Button
        Dim ZPosition As Double = 0
        Dim ZPosition2 As Double = 0
        Try
            If g_ScanInProcess Then Exit Sub
            g_ScanInProcess = True
            btn = CType(sender, Button)
            If Not g_Prober Is Nothing Then
                'if 1-HEAD PROBER....MOVE both probehead to HOME
                'if 2-HEAD PROBER....first MOVE Z left to HOME
                '                    ....then MOVE Z right to HOME
                nError = g_Prober.InitZHome()
                If nError Then
                    Call ModGlobal.DisplayMessage(g_Prober.ErrorMessage(nError), MsgBoxStyle.Information, "Move Z Home", True)
                    g_ScanInProcess = False
                    Exit Sub
                End If

                nProberSlot = GetProberSlot(True)
                ' Worked example: ZOffset 500 and ZOffset2 200 give 300, so the call is
                ' MoveZZPosition(-300, 0). ZOffset 200 and ZOffset2 500 give -300, so the call is
                ' MoveZZPosition(0, -300). Equal offsets give 0 and no second move is made.
                ZPosition = (m_XYZOffset.ZOffset) - (m_XYZOffset2.ZOffset)      'get difference between the left-from-home VS. right-from-home

                ' A one-head prober only runs InitZHome, and the offset difference is not used.
                If Me.IsTwoHeadProber Then
                    If ZPosition > 0 Then
                        nError = g_Prober.MoveZZPosition(-ZPosition, 0, nProberSlot, False, False)
                        If nError Then
                            Call ModGlobal.DisplayMessage(g_Prober.ErrorMessage(nError), MsgBoxStyle.Information, "Move Z Home", True)
                            g_ScanInProcess = False
                            Exit Sub
                        End If
                    ElseIf ZPosition < 0 Then
                        nError = g_Prober.MoveZZPosition(0, ZPosition, nProberSlot, False, False)
                        If nError Then
                            Call ModGlobal.DisplayMessage(g_Prober.ErrorMessage(nError), MsgBoxStyle.Information, "Move Z Home", True)
                            g_ScanInProcess = False
                            Exit Sub
                        End If
                    End If
                End If
                ' Reads the positions again so the display shows where the heads are after homing.
                Call GetXYZPosition()
            End If
            g_ScanInProcess = False
        Catch ex As Exception
            Call DisplayException(ex)
            g_ScanInProcess = False
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves every Up, Down and Home button. The Tag of the button ("Up", "Down" or
    ''' "Home") picks the direction. m_TabSel picks which heads move and whether the reached height
    ''' is stored as an offset. Heights are worked out in microns and converted back to the
    ''' configured unit just before each move.
    ''' </summary>
    Private Sub ProberZMove(ByVal sender As Object, ByVal e As EventArgs) Handles btnZDown.Click, btnZUp.Click, btnZDownOffset.Click, btnZUpOffset.Click, btnZDownProbe.Click, btnZUpProbe.Click, btnAcquireHomeZ.Click, btnAcquireMoveUp.Click, btnAcquireMoveDown.Click
        Dim ZPosition As Double = 0
        Dim ZPosition2 As Double = 0
        Dim ProbeHead1Position As Double = 0
        Dim ProbeHead2Position As Double = 0
        Dim ZTravel As Double = 0
        Dim nError As TaltaRio.Prober.ProberError
        Dim nProberSlot As TaltaRio.Prober.ProberSlot
        Dim btn As Button
        Dim s As String
        Try
            If g_ScanInProcess Then Exit Sub
            g_ScanInProcess = True
            ' Stops when the Z travel combo box of the selected tab is empty, and clears the busy
            ' flag so later clicks still work.
            If Not m_TextBoxes(m_TabSel).ComboBoxZTravel.Text Is Nothing And m_TextBoxes(m_TabSel).ComboBoxZTravel.Text = "" Then
                Call ModGlobal.DisplayMessage("Please select a valid Z travel distance value.", MsgBoxStyle.Information, "Move Z Position", False)
                g_ScanInProcess = False
                Exit Sub
            End If
            ' Only tab 8 asks GetProberSlot to read the pane. On tabs 0 and 4 the pane is still
            ' read, because those tabs come back to their own combo boxes. A result of 0 means no
            ' slot was found.
            nProberSlot = GetProberSlot(m_TabSel = 8)
            If nProberSlot = 0 Then
                Call ModGlobal.DisplayMessage("Please select a slot.", MsgBoxStyle.Information, "Move Z Position", False)
                g_ScanInProcess = False
                Exit Sub
            End If
            GetZPosition(ZPosition, ztravel, zposition2)
            ' On tab 3 the heights passed in are replaced by the heights queried from the prober
            ' and converted into microns. This keeps the arithmetic below in the same unit as the
            ' other tabs.
            If m_TabSel = 3 Then 'touch
                nError = g_Prober.QueryZZ(ZPosition, zposition2, -1)
                If nError Then
                    Call ModGlobal.DisplayMessage(g_Prober.ErrorMessage(nError), MsgBoxStyle.Information, "Move Z Position", True)
                    g_ScanInProcess = False
                    Exit Sub
                End If
                ZPosition = ModGlobal.StringToDouble(g_Dorrovel.ConvertUOM(ZPosition, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                ZPosition2 = ModGlobal.StringToDouble(g_Dorrovel.ConvertUOM(ZPosition2, g_Dorrovel.m_UnitOfMeasure, "Microns"))
            End If
            btn = CType(sender, Button)
            s = ConvertToString(btn.Tag)
            ' Worked example: heights 100 and 80 with travel 25 become 125 and 105 for "Up", 75
            ' and 55 for "Down", and 0 and 0 for "Home". Any other tag leaves both heights as they
            ' are.
            Select Case s
                Case "Up"
                    ZPosition = ZPosition + ztravel
                    ZPosition2 = ZPosition2 + ztravel
                Case "Down"
                    ZPosition = ZPosition - ztravel
                    ZPosition2 = ZPosition2 - ztravel
                Case "Home"
                    ZPosition = 0
                    ZPosition2 = 0
            End Select
            If Not g_Prober Is Nothing Then
                ' Tab 0 moves only the first height, and only when the mode is not "Camera".
                ' Afterwards it reads the height back and stores it as the Z offset of the current
                ' camera. In Camera mode nothing moves.
                If m_TabSel = 0 Then 'offset
                    If Me.cboMode.Text <> "Camera" Then
                        If MoveZ(StringToDouble(g_Dorrovel.ConvertUOM(ZPosition, "Microns", g_Dorrovel.m_UnitOfMeasure)), True, False) = False Then
                            g_ScanInProcess = False
                            Exit Sub
                        End If
                        Call GetXYZPosition()
                        ' The third argument is 0, so only the first height is read back here.
                        Call GetZPosition(ZPosition, ztravel, 0)
                        ZPosition = StringToDouble(g_Dorrovel.ConvertUOM(ZPosition, "Microns", g_Dorrovel.m_UnitOfMeasure))
                        If Me.GetCamera = 0 Then
                            m_ZOffsetDown = ZPosition
                        Else
                            m_ZOffsetDown2 = ZPosition
                        End If
                    End If
                Else
                    If m_TabSel = 3 Then 'teach
                        ' The radio buttons choose the heads that move. "Both" moves both heights.
                        ' "Right" sends the first height and 0 for the second. Otherwise 0 is sent
                        ' for the first and the second height is sent.
                        If Me.rbTeachHeightBoth.Checked Then
                            nError = g_Prober.MoveZZPosition(StringToDouble(g_Dorrovel.ConvertUOM(ZPosition, "Microns", g_Dorrovel.m_UnitOfMeasure)), StringToDouble(g_Dorrovel.ConvertUOM(ZPosition2, "Microns", g_Dorrovel.m_UnitOfMeasure)), nProberSlot, False, False)
                            If nError Then
                                Call ModGlobal.DisplayMessage(g_Prober.ErrorMessage(nError), MsgBoxStyle.Information, "Move Z Position", True)
                                g_ScanInProcess = False
                                Exit Sub
                            End If
                        ElseIf Me.rbTeachHeightRight.Checked Then
                            nError = g_Prober.MoveZZPosition(StringToDouble(g_Dorrovel.ConvertUOM(ZPosition, "Microns", g_Dorrovel.m_UnitOfMeasure)), 0, nProberSlot, False, False)
                            If nError Then
                                Call ModGlobal.DisplayMessage(g_Prober.ErrorMessage(nError), MsgBoxStyle.Information, "Move Z Position", True)
                                g_ScanInProcess = False
                                Exit Sub
                            End If
                        Else
                            nError = g_Prober.MoveZZPosition(0, StringToDouble(g_Dorrovel.ConvertUOM(ZPosition2, "Microns", g_Dorrovel.m_UnitOfMeasure)), nProberSlot, False, False)
                            If nError Then
                                Call ModGlobal.DisplayMessage(g_Prober.ErrorMessage(nError), MsgBoxStyle.Information, "Move Z Position", True)
                                g_ScanInProcess = False
                                Exit Sub
                            End If
                        End If
                        Call GetXYZPosition()
                        ' Updates the signature after each tab 3 move, using the positions just
                        ' read back.
                        Call UpdateSignature(Nothing, False)
                    Else
                        ' Tab 4 reads the current head positions again before moving, so the Down
                        ' check tests where the head is now.
                        If m_TabSel = 4 Then 'acquire
                            'else just go up or down
                            Call GetZPosition(ProbeHead1Position, ztravel, ProbeHead2Position)
                            Select Case s
                                Case "Up"
                                Case "Down"
                                    ' Worked example: a first head at -10 passes the test (-10 >=
                                    ' -15), so AcquireMove runs before the Z move. A head at -20
                                    ' skips it. A failed AcquireMove ends the click and clears the
                                    ' busy flag.
                                    If ProbeHead1Position >= -15 Then 'toward up so move probehead down
                                        If AcquireMove(True, True) = False Then g_ScanInProcess = False : Exit Sub
                                    End If
                                Case "Home"
                            End Select
                            'move the Z position
                            If MoveZ(StringToDouble(g_Dorrovel.ConvertUOM(ZPosition, "Microns", g_Dorrovel.m_UnitOfMeasure)), True, False) = False Then
                                g_ScanInProcess = False
                                Exit Sub
                            End If
                            Call GetXYZPosition()
                            Call GetZPosition(ZPosition, ztravel, 0)
                            ZPosition = StringToDouble(g_Dorrovel.ConvertUOM(ZPosition, "Microns", g_Dorrovel.m_UnitOfMeasure))
                            If Me.GetCamera = 0 Then
                                m_ZOffsetDown = ZPosition
                            Else
                                m_ZOffsetDown2 = ZPosition
                            End If
                            Call UpdateSignature(Nothing, False)
                        Else
                            ' default movement to down/up arrows
                            If IsTwoHeadProber Then
                                If rbProbeProbeRight.Checked Then
                                    If MoveZ(StringToDouble(g_Dorrovel.ConvertUOM(ZPosition, "Microns", g_Dorrovel.m_UnitOfMeasure)), True, False) = False Then
                                        g_ScanInProcess = False
                                        Exit Sub
                                    End If
                                Else
                                    If MoveZ(StringToDouble(g_Dorrovel.ConvertUOM(ZPosition2, "Microns", g_Dorrovel.m_UnitOfMeasure)), True, False) = False Then
                                        g_ScanInProcess = False
                                        Exit Sub
                                    End If
                                End If
                            Else
                                If MoveZ(StringToDouble(g_Dorrovel.ConvertUOM(ZPosition, "Microns", g_Dorrovel.m_UnitOfMeasure)), True, False) = False Then
                                    g_ScanInProcess = False
                                    Exit Sub
                                End If
                            End If
                            Call GetXYZPosition()
                            Call UpdateSignature(Nothing, False)
                        End If
                    End If
                End If
            End If
            ' Cleared here and in the Catch block, so a finished or failed move lets the next
            ' click through.
            g_ScanInProcess = False
        Catch ex As Exception
            Call DisplayException(ex)
            g_ScanInProcess = False
        End Try
    End Sub

    ''' <summary>
    ''' Turns the slot text "Top", "Middle", "Bottom" or "Base" into Slot1 to Slot4. Any other text,
    ''' a missing data row, or an exception returns 0, which callers treat as no slot chosen.
    ''' </summary>
    Private Function GetProberSlot(Optional ByVal bProberPane As Boolean = True) As TaltaRio.Prober.ProberSlot
        Dim row1 As DataRow = Nothing
        Dim nSlot As String
        Dim cboSlot As ComboBox
        Try
            ' The local cboSlot hides the field of the same name, so Me.cboSlot is used to reach
            ' the field. Tab 0 reads that field, tab 4 reads cboAcquireSlot, and every other tab
            ' reads cboProbeSlot.
            If m_TabSel = 0 Then
                cboSlot = Me.cboSlot
            ElseIf m_TabSel = 4 Then
                cboSlot = Me.cboAcquireSlot
            Else
                cboSlot = Me.cboProbeSlot
            End If
            ' With bProberPane set on tab 0, 4 or 8, the combo box always wins, even while a
            ' sequence is loaded.
            If bProberPane And (m_TabSel = 8 Or m_TabSel = 0 Or m_TabSel = 4) Then
                Select Case cboSlot.Text
                    Case "Top" : Return TaltaRio.Prober.ProberSlot.Slot1
                    Case "Middle" : Return TaltaRio.Prober.ProberSlot.Slot2
                    Case "Bottom" : Return TaltaRio.Prober.ProberSlot.Slot3
                    Case "Base" : Return TaltaRio.Prober.ProberSlot.Slot4
                    Case Else : Return 0
                End Select
            End If
            ' With no sequence, or a sequence whose id is "0" or Nothing, the combo box is read,
            ' in the same way as the pane case above.
            If g_Sequence Is Nothing Then
                Select Case cboSlot.Text
                    Case "Top" : Return TaltaRio.Prober.ProberSlot.Slot1
                    Case "Middle" : Return TaltaRio.Prober.ProberSlot.Slot2
                    Case "Bottom" : Return TaltaRio.Prober.ProberSlot.Slot3
                    Case "Base" : Return TaltaRio.Prober.ProberSlot.Slot4
                    Case Else : Return 0
                End Select
            ElseIf g_Sequence.GetId = "0" Or g_Sequence.GetId = Nothing Then
                Select Case cboSlot.Text
                    Case "Top" : Return TaltaRio.Prober.ProberSlot.Slot1
                    Case "Middle" : Return TaltaRio.Prober.ProberSlot.Slot2
                    Case "Bottom" : Return TaltaRio.Prober.ProberSlot.Slot3
                    Case "Base" : Return TaltaRio.Prober.ProberSlot.Slot4
                    Case Else : Return 0
                End Select
            Else
                ' A loaded sequence supplies the slot from the "Slot" column of its current row.
                ' Worked example: tab 5, sequence id "12", row Slot "Base" returns Slot4 whatever
                ' the combo box shows.
                g_Sequence.GetCurrentDataRow(row1)
                If Not row1 Is Nothing Then
                    nSlot = ConvertToString(row1.Item("Slot"))
                    Select Case nSlot
                        Case "Top" : Return TaltaRio.Prober.ProberSlot.Slot1
                        Case "Middle" : Return TaltaRio.Prober.ProberSlot.Slot2
                        Case "Bottom" : Return TaltaRio.Prober.ProberSlot.Slot3
                        Case "Base" : Return TaltaRio.Prober.ProberSlot.Slot4
                        Case Else : Return 0
                    End Select
                Else
                    Return 0
                End If
            End If
        Catch ex As Exception
            Call DisplayException(ex)
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Builds the window title from the hardware defaults and the prober and frame grabber objects,
    ''' then returns it. EnableTabs runs first, and the XYZ position is read again before the title
    ''' is returned.
    ''' </summary>
    Public Function SetFormTitle(ByVal bAligned As Boolean) As String
        Dim sDefaults() As String
        Dim nIndex As Integer = 0
        Dim sTitle As String
        Dim bProberOK As Boolean
        Dim bFrameGrabberOK As Boolean
        Try
            Call EnableTabs()
            ' The defaults are tab-separated. Field 2 is an index into ModGlobal.Prober and field
            ' 3 is an index into ModGlobal.FrameGrabber. A string with fewer than four fields
            ' throws, and the exception ends in the fallback title at the end of the function.
            sDefaults = Split(g_Defaults.GetHardwareDefaults, vbTab)
            ' A name is shown only when its hardware object exists and its index is below the
            ' length of its name array. Otherwise "None" is shown. For example, an index of 3 with
            ' a three-name array gives "Prober: None".
            If g_Prober Is Nothing Then bProberOK = False Else bProberOK = True
            If g_Camera Is Nothing Then bFrameGrabberOK = False Else bFrameGrabberOK = True
            If ConvertToInteger(sDefaults(2)) >= ModGlobal.Prober.Length Then
                bProberOK = False
            End If
            If ConvertToInteger(sDefaults(3)) >= ModGlobal.FrameGrabber.Length Then
                bFrameGrabberOK = False
            End If
            If bProberOK Then
                sTitle = "Prober - Prober: " & ModGlobal.Prober(ConvertToInteger(sDefaults(2)))
            Else
                sTitle = "Prober - Prober: None"
            End If
            If bFrameGrabberOK Then
                sTitle = sTitle & " Frame Grabber: " & ModGlobal.FrameGrabber(ConvertToInteger(sDefaults(3)))
            Else
                sTitle = sTitle & " Frame Grabber: None"
            End If
            m_Camera = True
            Call GetXYZPosition()
            ' Adds " - Aligned" when the caller says the board is aligned.
            If bAligned Then
                Return sTitle & " - Aligned"
            Else
                Return sTitle
            End If
        Catch ex As Exception
            Call DisplayException(ex)
        End Try
        ' Reached only after an exception has been displayed. This fixed text then becomes the
        ' title.
        Return "Prober: Software Error"
    End Function

End Class
