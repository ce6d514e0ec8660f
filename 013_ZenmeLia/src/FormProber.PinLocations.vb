Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports TaltaRio
Imports HWVDBDatabase
Imports DorrovelAppDLL
Imports StimulusControl

Partial Public Class FormProber
    Inherits System.Windows.Forms.Form

#Region " Declarations "
    ''' <summary>
    ''' Holds one x,y pair of doubles; no code here reads or writes it.
    ''' </summary>
    Public Structure AAxy

        Dim x As Double
        Dim y As Double
    End Structure
    ''' <summary>
    ''' Pairs a camera coordinate with a prober coordinate for one point; no code here reads or
    ''' writes it.
    ''' </summary>
    Public Structure XYPosition

        Dim CameraX As Double
        Dim CameraY As Double
        Dim ProberX As Double
        Dim ProberY As Double
    End Structure
    ''' <summary>
    ''' Groups the travel, position, Z and mouse-coordinate controls so they can be passed around as
    ''' one value.
    ''' </summary>
    Public Structure TextBoxes

        Dim TextBoxTravel As TextBox
        Dim TextBoxTravel2 As TextBox

        Dim TextBoxXPos As TextBox
        Dim TextBoxYPos As TextBox

        Dim ComboBoxZTravel As ComboBox
        Dim TextBoxZPos As TextBox
        Dim TextBoxZ2Pos As TextBox

        Dim TextBoxMouseX As TextBox
        Dim TextBoxMouseY As TextBox

    End Structure
    ''' <summary>
    ''' A start corner and an end corner, each as an X and Y in doubles.
    ''' </summary>
    Public Structure GroupXY

        Dim StartX As Double
        Dim StartY As Double
        Dim EndX As Double
        Dim EndY As Double
    End Structure
    ''' <summary>
    ''' Two alignment targets, each with its position, template image bytes, region-of-interest
    ''' size, score, minimum contrast and a sub-pixel flag. GetPinLocations passes only the four
    ''' position fields to AlignXY, as the current alignment points.
    ''' </summary>
    Public Structure AlignmentXY

        Dim Align1X As Double
        Dim Align1Y As Double
        Dim Align1Img() As Byte
        Dim Align1ROIX As Integer
        Dim Align1ROIY As Integer
        Dim Align1Score As Integer
        Dim Align1MinimumContrast As Integer
        Dim Align1SubPixel As Boolean

        Dim Align2X As Double
        Dim Align2Y As Double
        Dim Align2Img() As Byte
        Dim Align2ROIX As Integer
        Dim Align2ROIY As Integer
        Dim Align2Score As Integer
        Dim Align2MinimumContrast As Integer
        Dim Align2SubPixel As Boolean

    End Structure
    ''' <summary>
    ''' Per-machine offsets used by GetPinLocations. XOffset and YOffset are added to the aligned
    ''' pin coordinates, and ZOffset is subtracted from the maximum Z travel when computing heights.
    ''' </summary>
    Public Structure XYZOffset

        Dim XOffset As Double
        Dim YOffset As Double
        Dim ZOffset As Double

    End Structure

    Public Delegate Sub CtrlKeyPressedEventHandler(ByVal k As Integer)

#End Region

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Numeric tab indexes; m_TabSel is compared against Tabs.Prober to choose which prober slot
    ''' the height calculation uses.
    ''' </summary>
    Public Enum Tabs
        Offset = 0
        Align = 1
        Teach = 2
        Teach_Height = 3
        Acquire = 4
        Realign = 5
        Panelize = 6
        Camera = 7
        Prober = 8
        Alignment = Align
        Panel = Panelize
        ' Tab names of pages this pane no longer has; no page index reaches them.
        Pins = 9
        Statistics = 10
        Reference = 11
        [Goto] = 12
    End Enum


#End Region

#Region " Private "

    ''' <summary>
    ''' Computes the aligned, offset-corrected XY targets and Z heights for the current pin and
    ''' stores them in the m_dAcquire fields. It does nothing until the sequence is aligned, and it
    ''' leaves the fields untouched when the positions fail validation.
    ''' </summary>
    Private Sub GetPinLocations()

        Dim bIsValid As Boolean = True

        Try
            If Not SequenceIsAligned() Then
                DisplayMessage("The sequence must be aligned to get the pin!", MsgBoxStyle.Information, "Acquire", False)
                Exit Sub
            End If

            Dim PinRow As DataRow = Nothing
            Dim ComponentRow As DataRow = Nothing
            If Not g_Pin Is Nothing Then
                g_Pin.GetCurrentDataRow(PinRow)

                Dim dGetX As Double
                Dim dGetY As Double
                Dim dGet2X As Double
                Dim dGet2Y As Double

                Dim dAlignmentY As Double
                Dim dAlignmentX As Double
                Dim dAlignment2Y As Double
                Dim dAlignment2X As Double
                ' Fills the four locals with the stored alignment points; these are the reference
                ' pair handed to AlignXY below.
                GetStoredAlignmentPoint(dAlignmentX, dAlignmentY, dAlignment2X, dAlignment2Y)

                dGetX = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(PinRow("Z1X")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                dGetY = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(PinRow("Z1Y")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                dGet2X = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(PinRow("Z2X")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                dGet2Y = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(PinRow("Z2Y")), "Microns", g_Dorrovel.m_UnitOfMeasure))

                ' Down heights come from the pin row, one per probe, and are converted below.
                Dim dDownZ As Double = ConvertToDouble(PinRow("Z1Z"))
                Dim dDown2Z As Double = ConvertToDouble(PinRow("Z2Z"))
                Dim dUpZ As Double

                ' The up height comes from the component row and depends on its side. When
                ' g_Sequence is Nothing, dUpZ stays 0 before the offset step.
                If Not g_Sequence Is Nothing Then
                    g_Sequence.GetCurrentDataRow(ComponentRow)

                    If ConvertToString(ComponentRow("Side")).ToUpper = "TOP" Then
                        dUpZ = ConvertToDouble(ComponentRow("TopZUp"))
                    Else
                        dUpZ = ConvertToDouble(ComponentRow("BottomZUp"))
                    End If
                End If

                ' The Boolean argument is True only while the Prober tab is selected.
                Dim ps As TaltaRio.Prober.ProberSlot = Me.GetProberSlot(m_TabSel = Tabs.Prober)

                ' Each height is the slot's maximum Z travel, minus ZOffset, plus the converted
                ' value. For example, a maximum of 10000, a ZOffset of 500 and a converted pin Z
                ' of -12000 give -2500.
                dDownZ = g_Prober.GetMaximumZTravelMicrons(ps) - m_XYZOffset.ZOffset + StringToDouble(g_Dorrovel.ConvertUOM(dDownZ, "Microns", g_Dorrovel.m_UnitOfMeasure))
                dDown2Z = g_Prober.GetMaximumZTravelMicrons(ps) - m_XYZOffset.ZOffset + StringToDouble(g_Dorrovel.ConvertUOM(dDown2Z, "Microns", g_Dorrovel.m_UnitOfMeasure))
                dUpZ = g_Prober.GetMaximumZTravelMicrons(ps) - m_XYZOffset.ZOffset + StringToDouble(g_Dorrovel.ConvertUOM(dUpZ, "Microns", g_Dorrovel.m_UnitOfMeasure))

                Dim dUp2Z As Double
                ' The component row holds a single up height for each side, so both probes share
                ' it.
                dUp2Z = dUpZ

                ' Both pin points go through AlignXY with the same stored and current alignment
                ' pairs, so Z1 and Z2 are handled identically.
                AlignXY(dGetX, dGetY, dAlignmentX, dAlignmentY, dAlignment2X, dAlignment2Y, _
                        m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, _
                        m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y, _
                        False)

                AlignXY(dGet2X, dGet2Y, dAlignmentX, dAlignmentY, dAlignment2X, dAlignment2Y, _
                        m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, _
                        m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y, _
                        False)

                'This calculation will not handle more than 2 cameras imaging same location. ASSUMPTION BOTTOOM HEADS DOES NOT REQUIRE ANY MIRROR OFFSET
                If IsTwoHeadProber() Then
                    ' Every other branch adds both offsets. Y is skipped only on a two-head prober
                    ' when camera 0 is active.
                    If GetCamera() = 0 Then  ' only x is adjusted , not y
                        dGetX += m_XYZOffset.XOffset
                        dGet2X += m_XYZOffset.XOffset
                    Else
                        dGetX += m_XYZOffset.XOffset
                        dGet2X += m_XYZOffset.XOffset

                        dGetY += m_XYZOffset.YOffset
                        dGet2Y += m_XYZOffset.YOffset
                    End If
                Else
                    dGetX += m_XYZOffset.XOffset
                    dGet2X += m_XYZOffset.XOffset

                    dGetY += m_XYZOffset.YOffset
                    dGet2Y += m_XYZOffset.YOffset
                End If

                'Check to see if the moves are valid
                If Not g_Prober.ValidatePositions(dGetX, dGetY, dGet2X, dGet2Y) Then
                    ' One rejected coordinate rejects the whole pin, so the stored targets keep
                    ' their earlier values.
                    bIsValid = False
                End If

                If bIsValid Then
                    m_dAcquireZ1X = dGetX
                    m_dAcquireZ1Y = dGetY
                    m_dAcquireZ2X = dGet2X
                    m_dAcquireZ2Y = dGet2Y

                    m_dAcquireZ1Down = dDownZ
                    m_dAcquireZ2Down = dDown2Z
                    m_dAcquireZ1Up = dUpZ
                    m_dAcquireZ2Up = dUp2Z
                Else
                    DisplayMessage("The pin locations invalid to probe!", MsgBoxStyle.Information, "Acquire", False)
                End If

            Else
                DisplayMessage("The pin found!", MsgBoxStyle.Information, "Acquire", False)
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Advances to the next pin, recomputes its targets and moves there if they look usable, then
    ''' shows the Z tab.
    ''' </summary>
    Private Sub btnAcquireNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAcquireNext.Click
        Try

            Dim bEndOfSegment As Boolean
            ' AndAlso means NextComponent is tried only when the current component has no next
            ' pin. The message appears only when both calls fail.
            If Not g_Dorrovel.NextPin AndAlso Not g_Dorrovel.NextComponent(bEndOfSegment) Then
                DisplayMessage("There is no next pin!", MsgBoxStyle.OkOnly, Nothing, True)
                Exit Sub
            End If

            g_Dorrovel.DoEvents(False)
            ' The targets are cleared first, so a pin that GetPinLocations rejects leaves none of
            ' the previous pin's to move to.
            m_dAcquireZ1X = 0
            m_dAcquireZ1Y = 0
            m_dAcquireZ2X = 0
            m_dAcquireZ2Y = 0
            Me.GetPinLocations()

            ' Requires all four XY targets to be non-zero and Z1 Down to sit below a non-positive
            ' Z1 Up. For example, Up -2000 with Down -5000 passes, while Up 100 fails.
            If Not m_dAcquireZ1X = 0 And Not m_dAcquireZ1Y = 0 And Not m_dAcquireZ2X = 0 And Not m_dAcquireZ2Y = 0 And m_dAcquireZ1Down < m_dAcquireZ1Up And m_dAcquireZ1Up <= 0 Then

                'Check if the Acquire is not successful
                If Not AcquireMove(False, False) Then
                    ' A failed move leaves the tab and the two-pin state as they are.
                    Exit Sub
                End If

            Else

                DisplayMessage("Make sure Z1, Z2, Z Up and Z Down positions are set", MsgBoxStyle.OkOnly, "Move Down", False)
            End If

            ' This runs whether or not the height check passed, as long as no move failed.
            Me.tcAcquire.SelectedTab = Me.tabAcquireZ
            Me.IsTwoPin()

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the Next handler, but steps backward through pins and then components.
    ''' </summary>
    Private Sub btnAcquirePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAcquirePrevious.Click
        Try
            Dim bEndOfSegment As Boolean
            ' PreviousComponent is tried only when there is no earlier pin on the current
            ' component.
            If Not g_Dorrovel.PreviousPin AndAlso Not g_Dorrovel.PreviousComponent(bEndOfSegment) Then
                DisplayMessage("There is no previous pin!", MsgBoxStyle.OkOnly, Nothing, True)
                Exit Sub
            End If

            g_Dorrovel.DoEvents(False)
            ' The targets are cleared first, so a pin that GetPinLocations rejects leaves none of
            ' the previous pin's to move to.
            m_dAcquireZ1X = 0
            m_dAcquireZ1Y = 0
            m_dAcquireZ2X = 0
            m_dAcquireZ2Y = 0
            Me.GetPinLocations()

            If Not m_dAcquireZ1X = 0 And Not m_dAcquireZ1Y = 0 And Not m_dAcquireZ2X = 0 And Not m_dAcquireZ2Y = 0 And m_dAcquireZ1Down < m_dAcquireZ1Up And m_dAcquireZ1Up <= 0 Then

                'Check if the Acquire is not successful
                If Not AcquireMove(False, False) Then
                    Exit Sub
                End If
            Else

                DisplayMessage("Make sure Z1, Z2, Z Up and Z Down positions are set", MsgBoxStyle.OkOnly, "Move Down", False)
            End If

            Me.tcAcquire.SelectedTab = Me.tabAcquireZ
            Me.IsTwoPin()

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
#End Region


#Region " Offset Tab "

    Private Sub btnOffsetPost_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOffsetPost.Click
        ' Passes True so that a light-control failure is reported to the user.
        Call MoveToPost(True)
    End Sub
    ''' <summary>
    ''' Asks the user to fit the post, moves Z to 0 on the probe-card slot, switches the light on
    ''' and then drives XY to the post. It returns True only when all of these succeed. Cancelling,
    ''' or a Z or light failure, clears g_ScanInProcess and re-enables all panes before returning
    ''' False.
    ''' </summary>
    Private Function MoveToPost(ByVal bMessage As Boolean) As Boolean
        Try
            Dim proberError As TaltaRio.Prober.ProberError
            Dim sProberType As String = Me.GetProberType
            Dim sProberSerialNumber As String = g_Prober.GetSerialNumber
            Dim RightX As Double
            Dim RightY As Double

            ' The post coordinates depend on the prober serial number: one serial has its own
            ' pair, and every other serial shares the default pair.
            Select Case sProberSerialNumber
                Case "700-00001"
                    RightX = 498100
                    RightY = 101400
                Case Else
                    RightX = 492300
                    RightY = 102300
            End Select
            'Get Calibrated X,Y,Z to go to the Post location
            If DisplayMessage("Install the Camera Offset Post at the J22 location", MsgBoxStyle.OkCancel, "Auto Camera Offset", False) = MsgBoxResult.Cancel Then
                g_ScanInProcess = False
                g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                Return False
            End If

            'This is a hack to avoid 1024 error on quad. We should use MoveZZPosition. MoveToPostPosition should be called for the post card
            proberError = g_Prober.MoveZZPosition(0, 0, TaltaRio.Prober.ProberSlot.ProbeCard, False, False)

            ' ProberError converts to a Boolean, so any non-zero code counts as a failure. This
            ' message is shown whatever bMessage is.
            If proberError Then
                DisplayMessage(g_Prober.ErrorMessage(proberError), MsgBoxStyle.OkOnly, "Auto Camera Offset", True)
                g_ScanInProcess = False
                g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                Return False
            End If

            'Turn the Light On
            proberError = g_Prober.LightControl(StringToLong(ModRegistry.GetRegKey("Brightness", "0", sProberType, Nothing)), True)
            If proberError Then
                If bMessage Then DisplayMessage(g_Prober.ErrorMessage(proberError), MsgBoxStyle.OkCancel, "Auto Camera Offset", True)
                g_ScanInProcess = False
                g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                Return False
            End If

            ' The target values are passed unchanged to MoveXY. A False result here returns False
            ' without showing a message.
            If MoveXY(RightX, RightY, True, True, False, True, False, False) = False Then
                Return False
            End If

            Return True

        Catch ex As Exception
            ' After an exception the function reaches its end without a Return, so VB yields the
            ' default value False.
            DisplayException(ex)
        End Try

    End Function

#End Region

End Class
