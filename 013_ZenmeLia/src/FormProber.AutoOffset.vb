Imports TaltaRio.Prober

Imports HWVDBDatabase.ProbeDBDataSet
Imports HWVDBDatabase.ProbeDBDataSetTableAdapters

Imports System.Math

Partial Public Class FormProber
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the whole calibration on the UI thread and returns True only after the offsets are
    ''' computed, written to the registry, shown on the form and the station has been re-homed.
    ''' Every failure path returns False: an operator cancel, a prober error code, no contact with
    ''' the surface or the post, or an edge that cannot be found. bMessage only controls whether the
    ''' light-control and camera-home failures show a message. All other failures always show one.
    ''' Every exit except a call made while a scan is already in process re-enables all panes,
    ''' so a new exit path must also call EnablePanes with all True.
    ''' </summary>
    Public Function DoAutoOffset(ByVal bMessage As Boolean) As Boolean
        Dim bSimulation As Boolean
        Dim bAutoAlign As Boolean
        Dim bDo101and102 As Boolean
        Dim bSingleOffset As Boolean
        Dim bClear, bInContact, bTargetContact As Boolean
        Dim dPX, dPY As Double
        Dim dQX, dQY As Double
        Dim dAveragex1, dAveragex2, dAveragex12, dAveragey1, dAveragey2, dAveragey12, dCenterx, dCentery As Double
        Dim dSumCenterX, dSumCenterY As Double
        Dim dCamOffSetX, dCamOffSetY, dCamOffSet101x, dCamOffSet101y As Double
        Dim dFoundX, dFoundY As Double
        Dim dTestContact, dTouchdown, dOffsetY, dZLift As Double
        Dim dMinimumSpacing, dP1SpacingX, dP1SpacingY, dP2SpacingX, dP2SpacingY As Double
        Dim dP1OffsetX, dP1OffsetY, dP2OffsetX, dP2OffsetY As Double
        Dim dPostDiameter, dSearchRadius, dPostRadius, dLargeMove, dSmallMove As Double
        Dim dMoveDirX, dOffsetX, dSlideStep, dMoveIncrement, dMoveIncrement2 As Double
        Dim dCurX, dCurY, dEdge1, dEdge2 As Double
        Dim dOffsetAngle, dOffsetSpacing As Double
        Dim lCol1, lCol2 As Double
        Dim dP101X, dP101Y, dP101X12, dP101Y12, dP102X, dP102Y, dP102X12, dP102Y12 As Double
        Dim dP103X, dP103Y, dP103X12, dP103Y12, dP104X, dP104Y, dP104X12, dP104Y12 As Double
        Dim dP11801X, dP11801Y, dP11801X12, dP11801Y12, dP11802X, dP11802Y, dP11802X12, dP11802Y12 As Double
        Dim dP11803X, dP11803Y, dP11803X12, dP11803Y12, dP11804X, dP11804Y, dP11804X12, dP11804Y12 As Double
        Dim dP201X, dP201Y, dP201X12, dP201Y12, dP202X, dP202Y, dP202X12, dP202Y12 As Double
        Dim dP203X, dP203Y, dP203X12, dP203Y12, dP204X, dP204Y, dP204X12, dP204Y12 As Double
        Dim dP21801X, dP21801Y, dP21801X12, dP21801Y12, dP21802X, dP21802Y, dP21802X12, dP21802Y12 As Double
        Dim dP21803X, dP21803Y, dP21803X12, dP21803Y12, dP21804X, dP21804Y, dP21804X12, dP21804Y12 As Double
        Dim lRet As TaltaRio.Prober.ProberError
        Dim lProbeCycle As Integer
        Dim iTmp As Integer
        Dim i As Integer
        Dim lStep As Integer
        Dim lTopCount As Integer
        Dim sSerialNumber As String
        Dim dTestContactTopSurfaceMicrons As Double
        Dim sTmp, sCurrentProber, sComboSelection, sStepSelection As String
        Dim TheStartTime As DateTime
        Dim TheLastScreenUpdateTime As DateTime

        Try
            ' With this flag False, lTopCount becomes 2, so only one rotation-0 pass and one
            ' rotation-180 pass run, and the final offsets come from the two-pass formula at the
            ' end.
            bDo101and102 = False
            ' All motion and calculation happen inside this guard. The flag is set just below and
            ' is cleared on the normal and error exits, so a second call made while the routine is
            ' waiting inside DoEvents sees the flag set and skips this body.
            If g_ScanInProcess = False Then

                ' Assigns rather than appends, so each run starts a fresh log. Everything
                ' afterwards appends with &=, and the final block of tab-separated rows is written
                ' in a fixed order.
                txtOffsetData.Text = "Start" & vbTab & Now.ToLongDateString & " " & Now.ToLongTimeString & vbCrLf

                ' sCurrentProber is the registry section for both the brightness read and every
                ' offset key saved at the end. A change here moves where the results are stored.
                sCurrentProber = GetProberType()
                g_ScanInProcess = True

                m_CameraZoom = CameraZoomEnum._1x
                ' Locks every pane except the third one for the duration of the run. The matching
                ' EnablePanes call with all True arguments appears on every exit path.
                Call g_Dorrovel.EnablePanes(False, False, True, False, False, False)

                bSimulation = False
                ' The serial number selects two starting sets. lCol1/lCol2 are handed to
                ' AutoAlignOffsetPost, and dCamOffSetX/Y seed the camera-to-probe offset used to
                ' aim the probe at the post before anything is measured. Any serial other than the
                ' first case takes the Case Else set.
                sSerialNumber = g_Prober.GetSerialNumber()
                Select Case sSerialNumber
                    Case "700-00001"
                        lCol1 = 498900
                        lCol2 = 102800
                        dCamOffSetX = 74800
                        dCamOffSetY = 64700
                    Case Else
                        lCol1 = 492300
                        lCol2 = 102300
                        dCamOffSetX = 67300
                        dCamOffSetY = 62500
                End Select

                dMinimumSpacing = g_Prober.GetMinimumSpacing(CInt(g_OptHardware(32)))
                ' Probe 1 and probe 2 are placed symmetrically about the rotation centre, at minus
                ' and plus half the minimum spacing along X with no Y component. For example, a
                ' minimum spacing of 2000 gives -1000 and +1000. These values feed the rotation
                ' formulas in each pass.
                dP1SpacingX = -dMinimumSpacing / 2
                dP1SpacingY = 0
                dP2SpacingX = dMinimumSpacing / 2
                dP2SpacingY = 0
                dTestContactTopSurfaceMicrons = 0
                ' dTestContact is the Z height each post touchdown search starts from. dOffsetY
                ' (-200) is the Z step added on every miss, so each step goes 200 deeper.
                ' lProbeCycle caps the number of steps, and dZLift (2000) is how far the probe
                ' rises above dTouchdown before every sideways move in the edge search.
                dTestContact = -41200
                dOffsetY = -200
                lProbeCycle = 25
                dZLift = 2000
                dPostDiameter = 1575
                ' Search geometry is derived from the post diameter of 1575. The search ring
                ' radius is 1575/1.3 ≈ 1211.5, the post radius is 787.5, the large edge step is
                ' 157.5 and the small edge step is 15.75. Changing dPostDiameter rescales all of
                ' these and also the width sanity band (diameter ± 500) used after each Y
                ' measurement.
                dSearchRadius = dPostDiameter / 1.3
                dPostRadius = dPostDiameter / 2
                dLargeMove = dPostDiameter / 10
                dSmallMove = dPostDiameter / 100

                ' Both setup prompts come before any motion. Cancelling either one only restores
                ' the flag and panes, so nothing has moved yet.
                If (DisplayMessage("Connect the Camera Offset cables on the back of the Z Head to the Probe tip Cables", _
                                   MsgBoxStyle.OkCancel, _
                                   "Auto Camera Offset", False) = MsgBoxResult.Cancel) Then
                    g_ScanInProcess = False
                    g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                    Return False
                End If

                If DisplayMessage("Install the Camera Offset Post at the J22 location", _
                                   MsgBoxStyle.OkCancel, _
                                   "Auto Camera Offset", False) = MsgBoxResult.Cancel Then
                    g_ScanInProcess = False
                    g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                    Return False
                End If

                ' TheStartTime feeds the duration shown in the completion message.
                ' TheLastScreenUpdateTime is reset after each search log line, so each "Time:"
                ' entry shows the time elapsed since the previous one.
                TheStartTime = Now
                TheLastScreenUpdateTime = TheStartTime

                'Lift the Probes
                lRet = g_Prober.MoveZZPosition(0, 0, ProberSlot.Prober_Slot_2, False, False)
                ' Z is raised to 0 before the camera and stage move. Z 0 is the lifted height this
                ' routine returns to after every pass and before every exit that leaves the post.
                If (lRet <> ProberError.Prober_Error_None) Then
                    DisplayMessage(g_Prober.ErrorMessage(lRet), MsgBoxStyle.OkOnly, "Auto Camera Offset", True)
                    g_ScanInProcess = False
                    g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                    Return False
                End If

                ' Sets the light from the stored "Brightness" value for this prober type. The
                ' value defaults to "0" when the key is absent and is converted with StringToLong.
                lRet = g_Prober.LightControl(StringToLong(GetRegKey("Brightness", "0", sCurrentProber, Nothing)), -1)
                If (lRet <> ProberError.Prober_Error_None) Then
                    If bMessage = True Then
                        DisplayMessage(g_Prober.ErrorMessage(lRet), MsgBoxStyle.OkCancel, "Auto Camera Offset", True)
                    End If
                    g_ScanInProcess = False
                    g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                    Return False
                End If

                ' Homes the camera at 1x zoom, matching m_CameraZoom set above, so the alignment
                ' that follows works at that zoom.
                If MoveCameraHome(CameraZoomEnum._1x) <> DorrovelEnums.DORROVEL_ERROR_Enum.MPLUS_ERROR_SUCCESS Then
                    If bMessage = True Then
                        DisplayMessage("Unable to move the camera home", MsgBoxStyle.OkCancel, "Auto Camera Offset", True)
                    End If
                    g_Dorrovel.EnablePanes(True, True, True, True, True, True)

                    g_ScanInProcess = False
                    Return False
                End If

                sTmp = ""
                ' Locates the offset post with the camera. sTmp is cleared first, and whatever it
                ' holds after the call is logged later on the "Template" row. If the post is not
                ' found, the routine aborts before any probe touches anything.
                bAutoAlign = AutoAlignOffsetPost(lCol1, lCol2, sTmp, True)
                If bAutoAlign = False Then
                    DisplayMessage("Unable to find Offset Post", MsgBoxStyle.OkOnly, "Auto Camera Offset", True)
                    g_ScanInProcess = False
                    g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                    Return False
                End If

                ' Records the camera position over the post as dPX/dPY. Every probe target below
                ' is computed from these two values, as dPX - dCamOffSetX + probe offset. dQX/dQY
                ' are read here too but are overwritten before use.
                lRet = g_Prober.QueryXYXY(dPX, dPY, dQX, dQY, False, -1, False)
                If (lRet <> ProberError.Prober_Error_None) Then
                    DisplayMessage(g_Prober.ErrorMessage(lRet), MsgBoxStyle.OkOnly, "Auto Camera Offset", True)
                    g_ScanInProcess = False
                    g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                    Return False
                End If

                txtOffsetData.Text &= "Camera X:" & vbTab & dPX.ToString & " Y:" & dPY.ToString & vbCrLf

                Dim numclicks2 As Integer = 0
                ' Opens the lower travel limit to -25400 so the surface search below can step down
                ' past the starting height of -23000. The limit is narrowed again once the surface
                ' height is known.
                g_Prober.SetMinimumY2TravelMicrons(-25400)
                Dim dTopHeight As Double = -23000
                dTestContactTopSurfaceMicrons = dTopHeight

                ' Moves the second axis of the RS pair to the starting height with rotation 0. The
                ' same MoveRSPosition call later sets rotation (first argument, in thousandths of
                ' a degree) and this height together.
                lRet = g_Prober.MoveRSPosition(0, dTestContactTopSurfaceMicrons)
                If (lRet <> ProberError.Prober_Error_None) Then
                    DisplayMessage(g_Prober.ErrorMessage(lRet), MsgBoxStyle.OkOnly, "Auto Camera Offset", True)
                    g_ScanInProcess = False
                    g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                    Return False
                End If

                'Probe down to topheight
                Do
                    ' DoEvents lets the operator's cancel request arrive. A cancel homes Z first
                    ' and XY second, so the head is lifted before the stage moves.
                    g_Dorrovel.DoEvents(True)

                    If m_bCancelAutoOffset = True Then
                        m_bCancelAutoOffset = False
                        g_ScanInProcess = False
                        DisplayMessage("Auto Camera Offset Canceled Moving Home.", MsgBoxStyle.OkOnly, Nothing, True)
                        DoScanZHome()
                        DoScanXYHome()
                        g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                        Return False
                    End If

                    ' Steps down 100 at a time until the probes report a short. At most 26 checks
                    ' are made, so the deepest move is -23000 - 26×100 = -25600. For example,
                    ' contact on the fourth check leaves the height at -23300.
                    GetProbesShorted(True, True, bInContact)
                    If bInContact = False Then
                        dTopHeight = dTopHeight - 100
                        dTestContactTopSurfaceMicrons = dTopHeight
                        lRet = g_Prober.MoveRSPosition(0, dTestContactTopSurfaceMicrons)
                        If (lRet <> ProberError.Prober_Error_None) Then
                            DisplayMessage(g_Prober.ErrorMessage(lRet), MsgBoxStyle.OkOnly, "Auto Camera Offset", True)
                            g_ScanInProcess = False
                            g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                            Return False
                        End If
                    End If
                    numclicks2 = numclicks2 + 1
                Loop Until bInContact = True Or numclicks2 > 25

                ' No short after the whole descent means the surface was never reached. The
                ' routine aborts and homes the station.
                If bInContact = False Then 'can't get probes shorted
                    m_bCancelAutoOffset = False
                    g_ScanInProcess = False
                    DisplayMessage("Unable to make probe contact, Auto Camera Offset Canceled Moving Home.", MsgBoxStyle.OkOnly, False, True)
                    DoScanZHome()
                    DoScanXYHome()
                    g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                    Return False
                End If

                ' Contact must have needed at least one 100 step. Contact found at -23100 or lower
                ' passes this test. Contact already present at the starting -23000 fails it and
                ' takes the "Unable to short" branch below.
                If dTestContactTopSurfaceMicrons < -23050 Then 'probes not unshorted when higher than editbox value, when below need to unshort probes

                    numclicks2 = 0
                    ' Now climbs in steps of 20 from the contact height until the short clears,
                    ' with up to 21 checks. For example, contact at -23300 clears after two steps,
                    ' at -23260.
                    dTopHeight = dTestContactTopSurfaceMicrons 'forget about the editbox and go back to top to unshort

                    Do
                        Application.DoEvents()
                        If m_bCancelAutoOffset = True Then
                            m_bCancelAutoOffset = False
                            g_ScanInProcess = False
                            DisplayMessage("Auto Camera Offset Canceled Moving Home.", MsgBoxStyle.OkOnly, Nothing, True)
                            DoScanZHome()
                            DoScanXYHome()
                            g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                            Return False
                        End If

                        GetProbesShorted(True, True, bInContact)
                        If bInContact = True Then
                            dTopHeight = dTopHeight + 20 'reverse the direction of the divot adjustments when unshorting
                            dTestContactTopSurfaceMicrons = dTopHeight
                            lRet = g_Prober.MoveRSPosition(0, dTestContactTopSurfaceMicrons)
                            If (lRet <> ProberError.Prober_Error_None) Then
                                DisplayMessage(g_Prober.ErrorMessage(lRet), MsgBoxStyle.OkOnly, "Auto Camera Offset", True)
                                g_ScanInProcess = False
                                g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                                Return False
                            End If
                        End If
                        numclicks2 = numclicks2 + 1
                    Loop Until bInContact = False Or numclicks2 > 20

                    If bInContact = False Then
                        ' Adds one more 20 step of clearance above the point where the short
                        ' cleared and makes that height the new minimum travel. In the example
                        ' above, -23260 becomes -23240. This height is the dQY used for every pass
                        ' and is saved as the Delta Z value.
                        dTestContactTopSurfaceMicrons = dTestContactTopSurfaceMicrons + 20
                        Call g_Prober.SetMinimumY2TravelMicrons(dTestContactTopSurfaceMicrons)
                    Else 'can't get probes unshorted
                        m_bCancelAutoOffset = False
                        g_ScanInProcess = False
                        DisplayMessage("Unable to unshort Probes Auto Camera Offset Canceled Moving Home.", MsgBoxStyle.OkOnly, False, True)
                        DoScanZHome()
                        DoScanXYHome()
                        g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                        Return False
                    End If

                Else 'can't get the probes shorted
                    ' Reached when contact was made at the starting height without any descent
                    ' step.
                    m_bCancelAutoOffset = False
                    g_ScanInProcess = False
                    DisplayMessage("Unable to short Probes Auto Camera Offset Canceled Moving Home.", MsgBoxStyle.OkOnly, False, True)
                    DoScanZHome()
                    DoScanXYHome()
                    g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                    Return False
                End If

                '*******************************************************************************************************
                '* Do the amount of site clicking selected                                                             *
                '*******************************************************************************************************
                If bDo101and102 = False Then
                    ' lTopCount is the number of rotation passes. Each pass measures the post with
                    ' both probes, so two passes give one rotation-0 and one rotation-180
                    ' measurement.
                    lTopCount = 2
                Else
                    lTopCount = 8
                End If

                txtOffsetData.Text &= "Start Probing" & vbTab & Now.ToLongDateString & " " & Now.ToLongTimeString & vbCrLf

                bSingleOffset = False

                ' One iteration per rotation pass. Each pass sets the rotation and probe offsets,
                ' moves probe 1 over the estimated post, finds a touchdown height and a rough
                ' centre, then runs the 24-step edge program for both probes and lifts to Z 0.
                For lSingleOffset1 As Integer = 0 To lTopCount - 1

                    g_Dorrovel.DoEvents(True)

                    If m_bCancelAutoOffset = True Then
                        m_bCancelAutoOffset = False
                        g_ScanInProcess = False
                        DisplayMessage("Auto Camera Offset Canceled Moving Home.", MsgBoxStyle.OkOnly, False, True)
                        DoScanZHome()
                        DoScanXYHome()
                        g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                        Return False
                    End If
                    Select Case lSingleOffset1
                        'Set the Probe Rotaion and Spacing
                        Case 0 'Position 1 Rotation 0 Spacing 0
                            dQX = 0
                            dQY = dTestContactTopSurfaceMicrons

                            ' Rotates the nominal probe offsets by the pass angle; dQX is in
                            ' thousandths of a degree, so /1000 then ×π/180 gives radians. At 0°
                            ' with a spacing of 2000, probe 1 gets X +1000, Y 0 and probe 2 gets X
                            ' -1000, Y 0.
                            dP1OffsetX = -dP1SpacingX * Cos(dQX / 1000 * (PI / 180)) - dP1SpacingY * Sin(dQX / 1000 * (PI / 180))
                            dP1OffsetY = dP1SpacingX * Sin(dQX / 1000 * (PI / 180)) - dP1SpacingY * Cos(dQX / 1000 * (PI / 180))
                            dP2OffsetX = -dP2SpacingX * Cos(dQX / 1000 * (PI / 180)) - dP2SpacingY * Sin(dQX / 1000 * (PI / 180))
                            dP2OffsetY = dP2SpacingX * Sin(dQX / 1000 * (PI / 180)) - dP2SpacingY * Cos(dQX / 1000 * (PI / 180))

                            sComboSelection = "Rotation 0, Spacing 0"

                        Case 1 'Position 2 Rotation 180 Spacing 0
                            ' 180000 is 180°. Because cos is -1, the offsets swap sign: probe 1
                            ' gets X -1000 and probe 2 gets X +1000 for a spacing of 2000. The Y
                            ' terms come out as sin(π) times the spacing, which is vanishingly
                            ' small rather than exactly 0.
                            dQX = 180000
                            dQY = dTestContactTopSurfaceMicrons

                            dP1OffsetX = -dP1SpacingX * Cos(dQX / 1000 * (PI / 180)) - dP1SpacingY * Sin(dQX / 1000 * (PI / 180))
                            dP1OffsetY = dP1SpacingX * Sin(dQX / 1000 * (PI / 180)) - dP1SpacingY * Cos(dQX / 1000 * (PI / 180))
                            dP2OffsetX = -dP2SpacingX * Cos(dQX / 1000 * (PI / 180)) - dP2SpacingY * Sin(dQX / 1000 * (PI / 180))
                            dP2OffsetY = dP2SpacingX * Sin(dQX / 1000 * (PI / 180)) - dP2SpacingY * Cos(dQX / 1000 * (PI / 180))

                            sComboSelection = "Rotation 180, Spacing 0"

                        Case 2 'Position 3 Rotation 0 Spacing 0
                            dQX = 0
                            dQY = dTestContactTopSurfaceMicrons

                            dP1OffsetX = -dP1SpacingX * Cos(dQX / 1000 * (PI / 180)) - dP1SpacingY * Sin(dQX / 1000 * (PI / 180))
                            dP1OffsetY = dP1SpacingX * Sin(dQX / 1000 * (PI / 180)) - dP1SpacingY * Cos(dQX / 1000 * (PI / 180))
                            dP2OffsetX = -dP2SpacingX * Cos(dQX / 1000 * (PI / 180)) - dP2SpacingY * Sin(dQX / 1000 * (PI / 180))
                            dP2OffsetY = dP2SpacingX * Sin(dQX / 1000 * (PI / 180)) - dP2SpacingY * Cos(dQX / 1000 * (PI / 180))

                            sComboSelection = "Rotation 0, Spacing 0"

                        Case 3 'Position 4 Rotation 180 Spacing 0
                            dQX = 180000
                            dQY = dTestContactTopSurfaceMicrons

                            dP1OffsetX = -dP1SpacingX * Cos(dQX / 1000 * (PI / 180)) - dP1SpacingY * Sin(dQX / 1000 * (PI / 180))
                            dP1OffsetY = dP1SpacingX * Sin(dQX / 1000 * (PI / 180)) - dP1SpacingY * Cos(dQX / 1000 * (PI / 180))
                            dP2OffsetX = -dP2SpacingX * Cos(dQX / 1000 * (PI / 180)) - dP2SpacingY * Sin(dQX / 1000 * (PI / 180))
                            dP2OffsetY = dP2SpacingX * Sin(dQX / 1000 * (PI / 180)) - dP2SpacingY * Cos(dQX / 1000 * (PI / 180))

                            sComboSelection = "Rotation 180, Spacing 0"

                        Case 4 'Position 5 Rotation 0 Spacing 0
                            dQX = 0
                            dQY = dTestContactTopSurfaceMicrons

                            dP1OffsetX = -dP1SpacingX * Cos(dQX / 1000 * (PI / 180)) - dP1SpacingY * Sin(dQX / 1000 * (PI / 180))
                            dP1OffsetY = dP1SpacingX * Sin(dQX / 1000 * (PI / 180)) - dP1SpacingY * Cos(dQX / 1000 * (PI / 180))
                            dP2OffsetX = -dP2SpacingX * Cos(dQX / 1000 * (PI / 180)) - dP2SpacingY * Sin(dQX / 1000 * (PI / 180))
                            dP2OffsetY = dP2SpacingX * Sin(dQX / 1000 * (PI / 180)) - dP2SpacingY * Cos(dQX / 1000 * (PI / 180))

                            sComboSelection = "Rotation 0, Spacing 0"

                        Case 5 'Position 6 Rotation 180 Spacing 0
                            dQX = 180000
                            dQY = dTestContactTopSurfaceMicrons

                            dP1OffsetX = -dP1SpacingX * Cos(dQX / 1000 * (PI / 180)) - dP1SpacingY * Sin(dQX / 1000 * (PI / 180))
                            dP1OffsetY = dP1SpacingX * Sin(dQX / 1000 * (PI / 180)) - dP1SpacingY * Cos(dQX / 1000 * (PI / 180))
                            dP2OffsetX = -dP2SpacingX * Cos(dQX / 1000 * (PI / 180)) - dP2SpacingY * Sin(dQX / 1000 * (PI / 180))
                            dP2OffsetY = dP2SpacingX * Sin(dQX / 1000 * (PI / 180)) - dP2SpacingY * Cos(dQX / 1000 * (PI / 180))

                            sComboSelection = "Rotation 180, Spacing 0"

                        Case 6 'Position 7 Rotation 0 Spacing 0
                            dQX = 0
                            dQY = dTestContactTopSurfaceMicrons

                            dP1OffsetX = -dP1SpacingX * Cos(dQX / 1000 * (PI / 180)) - dP1SpacingY * Sin(dQX / 1000 * (PI / 180))
                            dP1OffsetY = dP1SpacingX * Sin(dQX / 1000 * (PI / 180)) - dP1SpacingY * Cos(dQX / 1000 * (PI / 180))
                            dP2OffsetX = -dP2SpacingX * Cos(dQX / 1000 * (PI / 180)) - dP2SpacingY * Sin(dQX / 1000 * (PI / 180))
                            dP2OffsetY = dP2SpacingX * Sin(dQX / 1000 * (PI / 180)) - dP2SpacingY * Cos(dQX / 1000 * (PI / 180))

                            sComboSelection = "Rotation 0, Spacing 0"

                        Case 7 'Position 8 Rotation 180 Spacing 0
                            dQX = 180000
                            dQY = dTestContactTopSurfaceMicrons

                            dP1OffsetX = -dP1SpacingX * Cos(dQX / 1000 * (PI / 180)) - dP1SpacingY * Sin(dQX / 1000 * (PI / 180))
                            dP1OffsetY = dP1SpacingX * Sin(dQX / 1000 * (PI / 180)) - dP1SpacingY * Cos(dQX / 1000 * (PI / 180))
                            dP2OffsetX = -dP2SpacingX * Cos(dQX / 1000 * (PI / 180)) - dP2SpacingY * Sin(dQX / 1000 * (PI / 180))
                            dP2OffsetY = dP2SpacingX * Sin(dQX / 1000 * (PI / 180)) - dP2SpacingY * Cos(dQX / 1000 * (PI / 180))

                            sComboSelection = "Rotation 180, Spacing 0"

                        Case Else
                            sComboSelection = "Position Else"

                    End Select

                    ' The first log line shows the stage target for probe 1. The second shows the
                    ' three terms that make up that target: the camera position, the current
                    ' camera offset and the probe offset.
                    txtOffsetData.Text &= "Z1 Position: " & vbTab & lSingleOffset1.ToString & " Step:" & i.ToString & vbTab & "X:" & (dPX - dCamOffSetX + dP1OffsetX).ToString & " Y:" & (dPY - dCamOffSetY + dP1OffsetY).ToString & vbCrLf
                    txtOffsetData.Text &= "Z1 X:" & vbTab & dPX.ToString & vbTab & dCamOffSetX.ToString & vbTab & dP1OffsetX.ToString & " Y:" & vbTab & dPY.ToString & vbTab & dCamOffSetY.ToString & vbTab & dP1OffsetY.ToString & vbCrLf

                    ' Saves the starting camera offset as the centre of the ring search below.
                    ' dCamOffSetX/Y are changed during the search, and the ring points are always
                    ' measured from this saved value rather than from the last point tried.
                    dCamOffSet101x = dCamOffSetX
                    dCamOffSet101y = dCamOffSetY

                    ' Probe-1 target is the camera position minus the camera offset plus the
                    ' rotated probe offset. With dPX 100000, dCamOffSetX 67300 and dP1OffsetX
                    ' 1000, the stage goes to X 33700.
                    lRet = g_Prober.MoveXYPosition(dPX - dCamOffSetX + dP1OffsetX, dPY - dCamOffSetY + dP1OffsetY)
                    If (lRet <> ProberError.Prober_Error_None) Then
                        DisplayMessage(g_Prober.ErrorMessage(lRet), MsgBoxStyle.OkOnly, "Auto Camera Offset", True)
                        g_ScanInProcess = False
                        g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                        Return False
                    End If

                    ' Sets this pass's rotation and the surface height found earlier, before any
                    ' probe is lowered.
                    lRet = g_Prober.MoveRSPosition(dQX, dQY)
                    If (lRet <> ProberError.Prober_Error_None) Then
                        DisplayMessage(g_Prober.ErrorMessage(lRet), MsgBoxStyle.OkOnly, "Auto Camera Offset", True)
                        g_ScanInProcess = False
                        g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                        Return False
                    End If

                    ' Lowers to dTestContact, which is the start height of every touchdown search.
                    lRet = g_Prober.MoveZZPosition(dTestContact, 0, ProberSlot.Prober_Slot_2, False, False)
                    If (lRet <> ProberError.Prober_Error_None) Then
                        DisplayMessage(g_Prober.ErrorMessage(lRet), MsgBoxStyle.OkOnly, "Auto Camera Offset", True)
                        g_ScanInProcess = False
                        g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                        Return False
                    End If

                    iTmp = 1
                    'Find the Center of an Offset Post for alignment

                    Do
                        txtOffsetData.Text &= "Find Post Move X:" & (dPX - dCamOffSetX + dP1OffsetX).ToString & " Y:" & (dPY - dCamOffSetY + dP1OffsetY).ToString & vbCrLf & "Time: " & Now().TimeOfDay.ToString & " | " & (Now() - TheLastScreenUpdateTime).ToString & vbCrLf
                        TheLastScreenUpdateTime = Now()

                        ' Restarts the descent from dTestContact at each search point. Each miss
                        ' lowers the probe by 200, with up to 26 checks, so the deepest move is
                        ' -41200 - 26×200 = -46400.
                        dTouchdown = dTestContact
                        bInContact = False
                        lStep = 0
                        Do
                            g_Dorrovel.DoEvents(True)
                            If m_bCancelAutoOffset = True Then
                                m_bCancelAutoOffset = False
                                g_ScanInProcess = False
                                DisplayMessage("Auto Camera Offset Canceled Moving Home.", MsgBoxStyle.OkOnly, Nothing, True)
                                DoScanZHome()
                                DoScanXYHome()
                                g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                                Return False
                            End If
                            GetProbesShorted(True, False, bInContact)
                            If bInContact = False Then
                                dTouchdown = dTouchdown + dOffsetY
                                txtOffsetData.Text &= "Find Post Move Z:" & dTouchdown.ToString & "Try: " & lStep.ToString & vbCrLf
                                lRet = g_Prober.MoveZZPosition(dTouchdown, 0, ProberSlot.Prober_Slot_2, False, False)
                                If (lRet <> ProberError.Prober_Error_None) Then
                                    DisplayMessage(g_Prober.ErrorMessage(lRet), MsgBoxStyle.OkOnly, "Auto Camera Offset", True)
                                    g_ScanInProcess = False
                                    g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                                    Return False
                                End If
                            End If
                            lStep = lStep + 1
                        Loop Until bInContact = True Or lStep > lProbeCycle

                        ' A short at any point ends the ring search with dCamOffSetX/Y still
                        ' holding the offset that produced it.
                        If bInContact = True Then Exit Do
                        ' No contact, so the next point on a ring of radius dSearchRadius
                        ' (≈1211.5) around the saved offset is tried. The points go left,
                        ' lower-left, down, lower-right, right, upper-right, up and upper-left.
                        ' The 0.7 factor places the diagonal points at roughly the same distance
                        ' as the straight ones, for example 0.7×1211.5 ≈ 848 on each axis.
                        Select Case iTmp
                            Case 1
                                dCamOffSetX = dCamOffSet101x - dSearchRadius
                                dCamOffSetY = dCamOffSet101y
                            Case 2
                                dCamOffSetX = dCamOffSet101x - dSearchRadius * 0.7
                                dCamOffSetY = dCamOffSet101y - dSearchRadius * 0.7
                            Case 3
                                dCamOffSetX = dCamOffSet101x
                                dCamOffSetY = dCamOffSet101y - dSearchRadius
                            Case 4
                                dCamOffSetX = dCamOffSet101x + dSearchRadius * 0.7
                                dCamOffSetY = dCamOffSet101y - dSearchRadius * 0.7
                            Case 5
                                dCamOffSetX = dCamOffSet101x + dSearchRadius
                                dCamOffSetY = dCamOffSet101y
                            Case 6
                                dCamOffSetX = dCamOffSet101x + dSearchRadius * 0.7
                                dCamOffSetY = dCamOffSet101y + dSearchRadius * 0.7
                            Case 7
                                dCamOffSetX = dCamOffSet101x
                                dCamOffSetY = dCamOffSet101y + dSearchRadius
                            Case 8
                                dCamOffSetX = dCamOffSet101x - dSearchRadius * 0.7
                                dCamOffSetY = dCamOffSet101y + dSearchRadius * 0.7
                        End Select

                        ' Rises back to dTestContact before the sideways move. Each new point then
                        ' starts its descent from the same height, and the probe is not dragged
                        ' across the post at touchdown depth.
                        lRet = g_Prober.MoveZZPosition(dTestContact, 0, ProberSlot.Prober_Slot_2, False, False)
                        If (lRet <> ProberError.Prober_Error_None) Then
                            DisplayMessage(g_Prober.ErrorMessage(lRet), MsgBoxStyle.OkOnly, "Auto Camera Offset", True)
                            g_ScanInProcess = False
                            g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                            Return False
                        End If

                        lRet = g_Prober.MoveXYPosition(dPX - dCamOffSetX + dP1OffsetX, dPY - dCamOffSetY + dP1OffsetY)
                        If (lRet <> ProberError.Prober_Error_None) Then
                            DisplayMessage(g_Prober.ErrorMessage(lRet), MsgBoxStyle.OkOnly, "Auto Camera Offset", True)
                            g_ScanInProcess = False
                            g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                            Return False
                        End If
                        iTmp = iTmp + 1
                    Loop Until iTmp > 9

                    If bInContact = True Then 'Planned Move down and found edge

                        ' Keeps the offset where contact was made in dFoundX/Y. The first point of
                        ' the second search is one post radius away on both axes, at X - 787.5 and
                        ' Y + 787.5 in offset terms.
                        dFoundX = dCamOffSetX
                        dFoundY = dCamOffSetY
                        dCamOffSetX = dFoundX - dPostRadius
                        dCamOffSetY = dFoundY + dPostRadius

                        ' dOffsetY is -200, so this puts dTouchdown 400 deeper than the height
                        ' where contact was made. For example, contact at -42000 becomes -42400.
                        ' This deeper value is the touchdown depth used by the edge steps, and the
                        ' difference from dTestContact becomes the saved Z offset.
                        dTouchdown = dTouchdown + (dOffsetY * 2)
                        lRet = g_Prober.MoveZZPosition(dTestContact, 0, ProberSlot.Prober_Slot_2, False, False)
                        If (lRet <> ProberError.Prober_Error_None) Then
                            DisplayMessage(g_Prober.ErrorMessage(lRet), MsgBoxStyle.OkOnly, "Auto Camera Offset", True)
                            g_ScanInProcess = False
                            g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                            Return False
                        End If

                        lRet = g_Prober.MoveXYPosition(dPX - dCamOffSetX + dP1OffsetX, dPY - dCamOffSetY + dP1OffsetY)
                        If (lRet <> ProberError.Prober_Error_None) Then
                            DisplayMessage(g_Prober.ErrorMessage(lRet), MsgBoxStyle.OkOnly, "Auto Camera Offset", True)
                            g_ScanInProcess = False
                            g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                            Return False
                        End If

                        ' Second search around the found point. Unlike the first search, each
                        ' point gets a single touchdown at the fixed dTouchdown with one contact
                        ' check and no stepped descent.
                        iTmp = 1
                        Do 'Find Post Center
                            txtOffsetData.Text &= "Find Post Move Again X:" & (dPX - dCamOffSetX + dP1OffsetX).ToString & " Y:" & (dPY - dCamOffSetY + dP1OffsetY).ToString & vbCrLf & "Time: " & Now().TimeOfDay.ToString & " | " & (Now() - TheLastScreenUpdateTime).ToString & vbCrLf
                            TheLastScreenUpdateTime = Now()

                            bInContact = False
                            lStep = 0
                            g_Dorrovel.DoEvents(True)
                            If m_bCancelAutoOffset = True Then
                                m_bCancelAutoOffset = False
                                g_ScanInProcess = False
                                DisplayMessage("Auto Camera Offset Canceled Moving Home.", MsgBoxStyle.OkOnly, Nothing, True)
                                DoScanZHome()
                                DoScanXYHome()
                                g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                                Return False
                            End If
                            lRet = g_Prober.MoveZZPosition(dTouchdown, 0, ProberSlot.Prober_Slot_2, False, False)
                            If (lRet <> ProberError.Prober_Error_None) Then
                                DisplayMessage(g_Prober.ErrorMessage(lRet), MsgBoxStyle.OkOnly, "Auto Camera Offset", True)
                                g_ScanInProcess = False
                                g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                                Return False
                            End If
                            GetProbesShorted(True, False, bInContact)

                            If bInContact = True Then Exit Do
                            ' The candidate points lie one post radius (787.5) from the found
                            ' point, in the same order as the first ring but with full rather than
                            ' 0.7-scaled diagonals. Only seven points are listed.
                            Select Case iTmp
                                Case 1
                                    dCamOffSetX = dFoundX - dPostRadius
                                    dCamOffSetY = dFoundY
                                Case 2
                                    dCamOffSetX = dFoundX - dPostRadius
                                    dCamOffSetY = dFoundY - dPostRadius
                                Case 3
                                    dCamOffSetX = dFoundX
                                    dCamOffSetY = dFoundY - dPostRadius
                                Case 4
                                    dCamOffSetX = dFoundX + dPostRadius
                                    dCamOffSetY = dFoundY - dPostRadius
                                Case 5
                                    dCamOffSetX = dFoundX + dPostRadius
                                    dCamOffSetY = dFoundY
                                Case 6
                                    dCamOffSetX = dFoundX + dPostRadius
                                    dCamOffSetY = dFoundY + dPostRadius
                                Case 7
                                    dCamOffSetX = dFoundX
                                    dCamOffSetY = dFoundY + dPostRadius
                            End Select

                            lRet = g_Prober.MoveZZPosition(dTestContact, 0, ProberSlot.Prober_Slot_2, False, False)
                            If (lRet <> ProberError.Prober_Error_None) Then
                                DisplayMessage(g_Prober.ErrorMessage(lRet), MsgBoxStyle.OkOnly, "Auto Camera Offset", True)
                                g_ScanInProcess = False
                                g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                                Return False
                            End If

                            lRet = g_Prober.MoveXYPosition(dPX - dCamOffSetX + dP1OffsetX, dPY - dCamOffSetY + dP1OffsetY)
                            If (lRet <> ProberError.Prober_Error_None) Then
                                DisplayMessage(g_Prober.ErrorMessage(lRet), MsgBoxStyle.OkOnly, "Auto Camera Offset", True)
                                g_ScanInProcess = False
                                g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                                Return False
                            End If

                            iTmp = iTmp + 1
                        Loop Until iTmp > 8

                        If bInContact = True Then
                            ' Takes the midpoint of the two contact offsets as the rough post
                            ' centre. For example, a contact at offset 67300 and a second one at
                            ' 67300 - 787.5 give 66906.25. The edge program then starts from this
                            ' centre.
                            dCamOffSetX = (dCamOffSetX + dFoundX) / 2
                            dCamOffSetY = (dCamOffSetY + dFoundY) / 2

                            txtOffsetData.Text &= "Find Post Center X:" & (dPX - dCamOffSetX + dP1OffsetX).ToString & " Y:" & (dPY - dCamOffSetY + dP1OffsetY).ToString & vbCrLf & "Time: " & Now().TimeOfDay.ToString & " | " & (Now() - TheLastScreenUpdateTime).ToString & vbCrLf
                            TheLastScreenUpdateTime = Now()

                        Else
                            ' Failing to touch the post a second time aborts the run. The probes
                            ' are lifted to Z 0 first so the stage is not left with a probe down.
                            DisplayMessage("Unable to make contact with post.", _
                                           MsgBoxStyle.ApplicationModal, _
                                          "Auto Camera Offset", _
                                         True)

                            'Lift the Probes
                            lRet = g_Prober.MoveZZPosition(0, 0, ProberSlot.Prober_Slot_2, False, False)
                            If (lRet <> ProberError.Prober_Error_None) Then
                                DisplayMessage(g_Prober.ErrorMessage(lRet), MsgBoxStyle.OkOnly, "Auto Camera Offset", True)
                                g_ScanInProcess = False
                                g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                                Return False
                            End If

                            g_ScanInProcess = False
                            g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                            Return False
                        End If
                    Else
                        ' Reached when the first ring search found no contact at all. The probes
                        ' are lifted before returning.
                        DisplayMessage("Unable to make contact with post.", _
                                       MsgBoxStyle.ApplicationModal, _
                                      "Auto Camera Offset", _
                                     True)
                        'Lift the Probes
                        lRet = g_Prober.MoveZZPosition(0, 0, ProberSlot.Prober_Slot_2, False, False)
                        If (lRet <> ProberError.Prober_Error_None) Then
                            DisplayMessage(g_Prober.ErrorMessage(lRet), MsgBoxStyle.OkOnly, "Auto Camera Offset", True)
                            g_ScanInProcess = False
                            g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                            Return False
                        End If

                        g_ScanInProcess = False
                        g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                        Return False
                    End If

                    'Find the sides of Post 101
                    For i = 0 To 23
                        ' The 24 steps form four edge measurements. Steps 0-5 find probe 1's X
                        ' edges and 6-11 its Y edges, then 12-17 find probe 2's X edges and 18-23
                        ' its Y edges. Each group of three steps is a large step to leave or cross
                        ' the post, a small step back until contact, and a small step away until
                        ' contact is lost. bSingleOffset is cleared at the start of every step.
                        bSingleOffset = False

                        g_Dorrovel.DoEvents(True)
                        If m_bCancelAutoOffset = True Then
                            m_bCancelAutoOffset = False
                            g_ScanInProcess = False
                            DisplayMessage("Auto Camera Offset Canceled Moving Home.", MsgBoxStyle.OkOnly, False, True)
                            DoScanZHome()
                            DoScanXYHome()
                            g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                            Return False
                        End If

                        ' The parameters for one step are: dMoveDirX, the sign of travel (0 means
                        ' no move); dMoveIncrement/dMoveIncrement2, which select X or Y;
                        ' dOffsetX/dSlideStep, the step size; bTargetContact, the contact state
                        ' that ends the step; and bClear, which is passed to GetProbesShorted.
                        Select Case i
                            Case 0  'P1X Right Edge Large Move Right

                                bClear = True
                                dMoveDirX = -1
                                dOffsetX = dLargeMove
                                dSlideStep = dLargeMove
                                bTargetContact = False
                                dMoveIncrement = 1
                                dMoveIncrement2 = 0
                                sStepSelection = "P1X Right Edge Large Move Right"

                                ' Only step 0 lowers to dTouchdown first. Every later step
                                ' inherits the Z left by the previous step, and the stepping loop
                                ' lifts and lowers around every move anyway.
                                lRet = g_Prober.MoveZZPosition(dTouchdown, 0, ProberSlot.Prober_Slot_2, False, False)
                                If (lRet <> ProberError.Prober_Error_None) Then
                                    DisplayMessage(g_Prober.ErrorMessage(lRet), MsgBoxStyle.OkOnly, "Auto Camera Offset", True)
                                    g_ScanInProcess = False
                                    g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                                    Return False
                                End If

                            ' A small step in the positive X direction until contact returns. The
                            ' X reached is recorded as the first estimate of edge 1.
                            Case 1
                                bClear = True
                                dMoveDirX = +1
                                dOffsetX = dSmallMove
                                dSlideStep = dSmallMove
                                bTargetContact = True
                                dMoveIncrement = 1
                                dMoveIncrement2 = 0
                                sStepSelection = "P1X Right Edge Small Move Left"
                            Case 2
                                bClear = True
                                dMoveDirX = -1
                                dOffsetX = dSmallMove
                                dSlideStep = dSmallMove
                                bTargetContact = False
                                dMoveIncrement = 1
                                dMoveIncrement2 = 0
                                sStepSelection = "P1X Right Edge Small Move Right"
                            ' A large step in the positive X direction until contact is lost. This
                            ' carries the probe across the post to the opposite edge before the
                            ' two small-step refinements.
                            Case 3
                                bClear = True
                                dMoveDirX = +1
                                dOffsetX = dLargeMove
                                dSlideStep = dLargeMove
                                bTargetContact = False
                                dMoveIncrement = 1
                                dMoveIncrement2 = 0
                                sStepSelection = "P1X Left Edge Large Move Left"
                            Case 4
                                bClear = True
                                dMoveDirX = -1
                                dOffsetX = dSmallMove
                                dSlideStep = dSmallMove
                                bTargetContact = True
                                dMoveIncrement = 1
                                dMoveIncrement2 = 0
                                sStepSelection = "P1X Left Edge Small Move Right"
                            Case 5
                                bClear = True
                                dMoveDirX = +1
                                dOffsetX = dSmallMove
                                dSlideStep = dSmallMove
                                bTargetContact = False
                                dMoveIncrement = 1
                                dMoveIncrement2 = 0
                                sStepSelection = "P1X Left Edge Small Move Left"
                            Case 6 'P1Y_Back_Edge_Large_Move_Back

                                ' Steps 6-11 repeat the same three-phase pattern in Y.
                                ' dMoveIncrement is 0 and dMoveIncrement2 is 1, so only Y changes,
                                ' and dMoveDirX supplies the sign.
                                bClear = True
                                dMoveDirX = -1
                                dOffsetX = dLargeMove
                                dSlideStep = dLargeMove
                                bTargetContact = False
                                dMoveIncrement = 0
                                dMoveIncrement2 = 1
                                sStepSelection = "P1Y Back Edge Large Move Back"

                            Case 7
                                bClear = True
                                dMoveDirX = +1
                                dOffsetX = dSmallMove
                                dSlideStep = dSmallMove
                                bTargetContact = True
                                dMoveIncrement = 0
                                dMoveIncrement2 = 1
                                sStepSelection = "P1Y Back Edge Small Move Forward"

                            Case 8
                                bClear = True
                                dMoveDirX = -1
                                dOffsetX = dSmallMove
                                dSlideStep = dSmallMove
                                bTargetContact = False
                                dMoveIncrement = 0
                                dMoveIncrement2 = 1
                                sStepSelection = "P1Y Back Edge Small Move Back"
                            Case 9
                                bClear = True
                                dMoveDirX = +1
                                dOffsetX = dLargeMove
                                dSlideStep = dLargeMove
                                bTargetContact = False
                                dMoveIncrement = 0
                                dMoveIncrement2 = 1
                                sStepSelection = "P1Y Front Edge Large Move Forward"

                            Case 10
                                bClear = True
                                dMoveDirX = -1
                                dOffsetX = dSmallMove
                                dSlideStep = dSmallMove
                                bTargetContact = True
                                dMoveIncrement = 0
                                dMoveIncrement2 = 1
                                sStepSelection = "P1Y Front Edge Small Move Back"
                            Case 11
                                bClear = True
                                ' No motion in this step. The loop below forces the target state
                                ' on its first pass, so this step only triggers the Y-centre
                                ' bookkeeping.
                                dMoveDirX = 0
                                dOffsetX = dSmallMove
                                dSlideStep = dSmallMove
                                bTargetContact = False
                                dMoveIncrement = 0
                                dMoveIncrement2 = 1
                                sStepSelection = "P1Y Front Edge Small Move Forward"

                            Case 12
                                ' Switches from probe 1 to probe 2: lift by dZLift, move to the
                                ' same estimated post centre using probe 2's rotated offset, then
                                ' lower to dTouchdown. Steps 12-23 then repeat the edge program
                                ' with bClear False.
                                lRet = g_Prober.MoveZZPosition(dTouchdown + dZLift, 0, ProberSlot.Prober_Slot_2, False, False)
                                If (lRet <> ProberError.Prober_Error_None) Then
                                    DisplayMessage(g_Prober.ErrorMessage(lRet), MsgBoxStyle.OkOnly, "Auto Camera Offset", True)
                                    g_ScanInProcess = False
                                    g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                                    Return False
                                End If

                                txtOffsetData.Text &= "Z2 Position: " & vbTab & lSingleOffset1.ToString & " Step:" & i.ToString & vbTab & (dPX - dCamOffSetX + dP2OffsetX).ToString & " Y:" & (dPY - dCamOffSetY + dP2OffsetY).ToString & vbCrLf
                                txtOffsetData.Text &= "Z2 X:" & vbTab & dPX.ToString & vbTab & dCamOffSetX.ToString & vbTab & dP2OffsetX.ToString & " Y:" & vbTab & dPY.ToString & vbTab & dCamOffSetY.ToString & vbTab & dP2OffsetY.ToString & vbCrLf

                                lRet = g_Prober.MoveXYPosition(dPX - dCamOffSetX + dP2OffsetX, dPY - dCamOffSetY + dP2OffsetY)
                                If (lRet <> ProberError.Prober_Error_None) Then
                                    DisplayMessage(g_Prober.ErrorMessage(lRet), MsgBoxStyle.OkOnly, "Auto Camera Offset", True)
                                    g_ScanInProcess = False
                                    g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                                    Return False
                                End If

                                lRet = g_Prober.MoveZZPosition(dTouchdown, 0, ProberSlot.Prober_Slot_2, False, False)
                                If (lRet <> ProberError.Prober_Error_None) Then
                                    DisplayMessage(g_Prober.ErrorMessage(lRet), MsgBoxStyle.OkOnly, "Auto Camera Offset", True)
                                    g_ScanInProcess = False
                                    g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                                    Return False
                                End If

                                ' From here on bClear is False, which is the only difference in
                                ' the contact check between the probe-1 and probe-2 edge steps.
                                bClear = False
                                dMoveDirX = -1
                                dOffsetX = dLargeMove
                                dSlideStep = dLargeMove
                                bTargetContact = False
                                dMoveIncrement = 1
                                dMoveIncrement2 = 0
                                sStepSelection = "P2X Right Edge Large Move Right"

                            Case 13
                                bClear = False
                                dMoveDirX = +1
                                dOffsetX = dSmallMove
                                dSlideStep = dSmallMove
                                bTargetContact = True
                                dMoveIncrement = 1
                                dMoveIncrement2 = 0
                                sStepSelection = "P2X Right Edge Small Move Left"
                            Case 14
                                bClear = False
                                dMoveDirX = -1
                                dOffsetX = dSmallMove
                                dSlideStep = dSmallMove
                                bTargetContact = False
                                dMoveIncrement = 1
                                dMoveIncrement2 = 0
                                sStepSelection = "P2X Right Edge Small Move Right"
                            Case 15
                                bClear = False
                                dMoveDirX = +1
                                dOffsetX = dLargeMove
                                dSlideStep = dLargeMove
                                bTargetContact = False
                                dMoveIncrement = 1
                                dMoveIncrement2 = 0
                                sStepSelection = "P2X Left Edge Large Move Left"
                            Case 16
                                bClear = False
                                dMoveDirX = -1
                                dOffsetX = dSmallMove
                                dSlideStep = dSmallMove
                                bTargetContact = True
                                dMoveIncrement = 1
                                dMoveIncrement2 = 0
                                sStepSelection = "P2X Left Edge Small Move Right"
                            Case 17
                                bClear = False
                                dMoveDirX = +1
                                dOffsetX = dSmallMove
                                dSlideStep = dSmallMove
                                bTargetContact = False
                                dMoveIncrement = 1
                                dMoveIncrement2 = 0
                                sStepSelection = "P2X Left Edge Small Move Left"

                            Case 18
                                bClear = False
                                dMoveDirX = -1
                                dOffsetX = dLargeMove
                                dSlideStep = dLargeMove
                                bTargetContact = False
                                dMoveIncrement = 0
                                dMoveIncrement2 = 1
                                sStepSelection = "P2X Left Edge Large Move Back"

                            Case 19
                                bClear = False
                                dMoveDirX = +1
                                dOffsetX = dSmallMove
                                dSlideStep = dSmallMove
                                bTargetContact = True
                                dMoveIncrement = 0
                                dMoveIncrement2 = 1
                                sStepSelection = "P2Y Back Edge Small Move Forward"

                            Case 20
                                bClear = False
                                dMoveDirX = -1
                                dOffsetX = dSmallMove
                                dSlideStep = dSmallMove
                                bTargetContact = False
                                dMoveIncrement = 0
                                dMoveIncrement2 = 1
                                sStepSelection = "P2Y Back Edge Small Move Back"

                            Case 21
                                bClear = False
                                dMoveDirX = +1
                                dOffsetX = dLargeMove
                                dSlideStep = dLargeMove
                                bTargetContact = False
                                dMoveIncrement = 0
                                dMoveIncrement2 = 1
                                sStepSelection = "P2Y Front Edge Large Move Forward"

                            Case 22
                                bClear = False
                                dMoveDirX = -1
                                dOffsetX = dSmallMove
                                dSlideStep = dSmallMove
                                bTargetContact = True
                                dMoveIncrement = 0
                                dMoveIncrement2 = 1
                                sStepSelection = "P2Y Front Edge Small Move Back"

                            Case 23
                                bClear = False
                                dMoveDirX = 0
                                dOffsetX = dSmallMove
                                dSlideStep = dSmallMove
                                bTargetContact = False
                                dMoveIncrement = 0
                                dMoveIncrement2 = 1
                                sStepSelection = "P2Y Front Edge Small Move Forward"

                            Case Else
                                sStepSelection = "Step Else"

                        End Select

                        ' Stepping loop. Each step queries the current XY, lifts by dZLift, moves
                        ' one increment, lowers to dTouchdown and checks contact. It stops when
                        ' the contact state equals bTargetContact, or after 46 steps. The lift
                        ' before every move keeps the probe off the post while it travels
                        ' sideways.
                        bInContact = False
                        lStep = 0
                        Do

                            g_Dorrovel.DoEvents(True)
                            If m_bCancelAutoOffset = True Then
                                m_bCancelAutoOffset = False
                                g_ScanInProcess = False
                                DisplayMessage("Auto Camera Offset Canceled Moving Home.", MsgBoxStyle.OkOnly, False, True)
                                DoScanZHome()
                                DoScanXYHome()
                                g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                                Return False
                            End If

                            lStep = lStep + 1

                            ' The status bar shows the pass label, the pass index, the step label,
                            ' the step index and the try count, so an operator can see which edge
                            ' a stalled search is on.
                            g_Dorrovel.SetStatusMessage("Auto Offset " & sComboSelection & " [" & lSingleOffset1.ToString & "] " & sStepSelection & " [" & i.ToString & "] (" & lStep.ToString & ")", False)
                            If dMoveDirX <> 0 Then

                                lRet = g_Prober.QueryXYXY(dCurX, dCurY, dQX, dQY, False, -1, False)
                                If (lRet <> ProberError.Prober_Error_None) Then
                                    DisplayMessage(g_Prober.ErrorMessage(lRet), MsgBoxStyle.OkOnly, "Auto Camera Offset", True)
                                    g_ScanInProcess = False
                                    g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                                    Return False
                                End If

                                lRet = g_Prober.MoveZZPosition(dTouchdown + dZLift, 0, ProberSlot.Prober_Slot_2, False, False)
                                If (lRet <> ProberError.Prober_Error_None) Then
                                    DisplayMessage(g_Prober.ErrorMessage(lRet), MsgBoxStyle.OkOnly, "Auto Camera Offset", True)
                                    g_ScanInProcess = False
                                    g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                                    Return False
                                End If
                                ' The first move of a step uses dOffsetX for X travel and later
                                ' moves use dSlideStep. Y travel always uses dSlideStep. All cases
                                ' set both sizes to the same value, so every move in a step is the
                                ' same length, for example 15.75 for a small step.
                                If lStep = 1 Then
                                    lRet = g_Prober.MoveXYPosition(dCurX + dMoveIncrement * dMoveDirX * dOffsetX, dCurY + dMoveIncrement2 * dMoveDirX * dSlideStep)
                                Else
                                    lRet = g_Prober.MoveXYPosition(dCurX + dMoveIncrement * dMoveDirX * dSlideStep, dCurY + dMoveIncrement2 * dMoveDirX * dSlideStep)
                                End If
                                If (lRet <> ProberError.Prober_Error_None) Then
                                    DisplayMessage(g_Prober.ErrorMessage(lRet), MsgBoxStyle.OkOnly, "Auto Camera Offset", True)
                                    g_ScanInProcess = False
                                    g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                                    Return False
                                End If

                                lRet = g_Prober.MoveZZPosition(dTouchdown, 0, ProberSlot.Prober_Slot_2, False, False)
                                If (lRet <> ProberError.Prober_Error_None) Then
                                    DisplayMessage(g_Prober.ErrorMessage(lRet), MsgBoxStyle.OkOnly, "Auto Camera Offset", True)
                                    g_ScanInProcess = False
                                    g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                                    Return False
                                End If

                                GetProbesShorted(bClear, False, bInContact)
                            Else

                                ' With no axis selected, the loop ends at once with the target
                                ' state. This makes steps 11 and 23 pure bookkeeping steps.
                                bInContact = bTargetContact

                            End If
                        Loop Until bInContact = bTargetContact Or lStep > 45

                        ' Reaching the 46-step cap without the target state means no edge was
                        ' found. The routine lifts to Z 0 and aborts. At a large step of 157.5
                        ' this covers about 7245 of travel.
                        If bInContact <> bTargetContact Then

                            DisplayMessage("Unable to find post center edge, " & lStep.ToString & " tries.", _
                                           MsgBoxStyle.ApplicationModal, _
                                                                 "Auto Camera Offset", _
                                                                True)
                            lRet = g_Prober.MoveZZPosition(0, 0, ProberSlot.Prober_Slot_2, False, False)
                            If (lRet <> ProberError.Prober_Error_None) Then
                                DisplayMessage(g_Prober.ErrorMessage(lRet), MsgBoxStyle.OkOnly, "Auto Camera Offset", True)
                                g_ScanInProcess = False
                                g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                                Return False
                            End If

                            g_ScanInProcess = False
                            g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                            Return False
                        End If

                        ' Reads the stage position where the step ended. This position is the edge
                        ' sample for the bookkeeping below. The call also overwrites dQX/dQY,
                        ' which are reused for the final rotation move.
                        lRet = g_Prober.QueryXYXY(dCurX, dCurY, dQX, dQY, False, -1, False)
                        If (lRet <> ProberError.Prober_Error_None) Then
                            DisplayMessage(g_Prober.ErrorMessage(lRet), MsgBoxStyle.OkOnly, "Auto Camera Offset", True)
                            g_ScanInProcess = False
                            g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                            Return False
                        End If

                        Select Case i
                            Case 0
                            Case 1
                                dEdge1 = dCurX
                            Case 2
                                ' Edge 1 is the average of the X where contact returned and the X
                                ' where it was lost one small step later. For example, 100000 and
                                ' 100015.75 give 100007.875.
                                dEdge1 = (dEdge1 + dCurX) / 2
                            Case 3
                            Case 4
                                dEdge2 = dCurX
                            Case 5
                                ' Edge 2 is the contact-return point plus half a small step,
                                ' 7.875. The centre is the midpoint of the two edges. For example,
                                ' edges 100007.875 and 101575.75 give a width of 1567.875 and a
                                ' centre of 100791.8125.
                                dEdge2 = dEdge2 + (dSmallMove / 2)
                                dCenterx = ((dEdge2 - dEdge1) / 2) + dEdge1
                                dSumCenterX = dSumCenterX + dCenterx
                                ' Stores the width and centre under the pass index, so pass 0 goes
                                ' to dP101X, pass 1 to dP11801X, and so on. dSumCenterX
                                ' accumulates every centre found.
                                Select Case lSingleOffset1
                                    Case 0
                                        dP101X12 = dEdge2 - dEdge1
                                        dP101X = dCenterx
                                    Case 1
                                        dP11801X12 = dEdge2 - dEdge1
                                        dP11801X = dCenterx
                                    Case 2
                                        dP102X12 = dEdge2 - dEdge1
                                        dP102X = dCenterx
                                    Case 3
                                        dP11802X12 = dEdge2 - dEdge1
                                        dP11802X = dCenterx
                                    Case 4
                                        dP103X12 = dEdge2 - dEdge1
                                        dP103X = dCenterx
                                    Case 5
                                        dP11803X12 = dEdge2 - dEdge1
                                        dP11803X = dCenterx
                                    Case 6
                                        dP104X12 = dEdge2 - dEdge1
                                        dP104X = dCenterx
                                    Case 7
                                        dP11804X12 = dEdge2 - dEdge1
                                        dP11804X = dCenterx
                                End Select
                                lRet = g_Prober.MoveZZPosition(dTouchdown + dZLift, 0, ProberSlot.Prober_Slot_2, False, False)
                                If (lRet <> ProberError.Prober_Error_None) Then
                                    DisplayMessage(g_Prober.ErrorMessage(lRet), MsgBoxStyle.OkOnly, "Auto Camera Offset", True)
                                    g_ScanInProcess = False
                                    g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                                    Return False
                                End If
                                ' After the X centre is known, the probe lifts and moves to that X
                                ' at the current Y, so the Y-edge steps run through the middle of
                                ' the post rather than along a chord.
                                If bSingleOffset = False Then
                                    lRet = g_Prober.MoveXYPosition(dCenterx, dCurY)
                                    If (lRet <> ProberError.Prober_Error_None) Then
                                        DisplayMessage(g_Prober.ErrorMessage(lRet), MsgBoxStyle.OkOnly, "Auto Camera Offset", True)
                                        g_ScanInProcess = False
                                        g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                                        Return False
                                    End If
                                End If

                                txtOffsetData.Text &= "Edge 1: " & vbTab & dEdge1.ToString & " Edge 2:" & _
                                dEdge2.ToString & vbTab & " CenterX:" & dCenterx.ToString & vbTab & _
                                " CenterY:" & dCentery.ToString & vbCrLf

                            Case 6
                            Case 7
                                dEdge1 = dCurY
                            Case 8
                                dEdge1 = (dEdge1 + dCurY) / 2
                            Case 9
                            Case 10
                                dEdge2 = dCurY
                            Case 11
                                dEdge2 = dEdge2 + (dSmallMove / 2)
                                ' Y edges and centre use the same averaging and half-step rules as
                                ' X, applied to dCurY.
                                dCentery = ((dEdge2 - dEdge1) / 2) + dEdge1
                                dSumCenterY = dSumCenterY + dCentery
                                Select Case lSingleOffset1
                                    Case 0
                                        dP101Y12 = dEdge2 - dEdge1
                                        dP101Y = dCentery
                                    Case 1
                                        dP11801Y12 = dEdge2 - dEdge1
                                        dP11801Y = dCentery
                                    Case 2
                                        dP102Y12 = dEdge2 - dEdge1
                                        dP102Y = dCentery
                                    Case 3
                                        dP11802Y12 = dEdge2 - dEdge1
                                        dP11802Y = dCentery
                                    Case 4
                                        dP103Y12 = dEdge2 - dEdge1
                                        dP103Y = dCentery
                                    Case 5
                                        dP11803Y12 = dEdge2 - dEdge1
                                        dP11803Y = dCentery
                                    Case 6
                                        dP104Y12 = dEdge2 - dEdge1
                                        dP104Y = dCentery
                                    Case 7
                                        dP11804Y12 = dEdge2 - dEdge1
                                        dP11804Y = dCentery
                                End Select

                                txtOffsetData.Text &= "Edge 1: " & vbTab & dEdge1.ToString & " Edge 2:" & _
                                dEdge2.ToString & vbTab & " CenterX:" & dCenterx.ToString & vbTab & _
                                " CenterY:" & dCentery.ToString & vbCrLf

                                ' The Y width must lie within 1575 ± 500, that is from 1075 to
                                ' 2075. A width such as 900 sets i to 5, so Next resumes at step 6
                                ' and probe 1's Y edges are measured again.
                                If (Abs(dEdge2 - dEdge1) < dPostDiameter - 500) Or (Abs(dEdge2 - dEdge1) > dPostDiameter + 500) Then
                                    i = 5
                                    bSingleOffset = True
                                End If

                            ' Steps 12-23 mirror steps 0-11 for probe 2 and store into the dP2*
                            ' variables with the same pass-index mapping.
                            Case 12
                            Case 13
                                dEdge1 = dCurX
                            Case 14
                                dEdge1 = (dEdge1 + dCurX) / 2
                            Case 15
                            Case 16
                                dEdge2 = dCurX
                            Case 17
                                dEdge2 = dEdge2 + (dSmallMove / 2)
                                dCenterx = ((dEdge2 - dEdge1) / 2) + dEdge1
                                dSumCenterX = dSumCenterX + dCenterx
                                Select Case lSingleOffset1
                                    Case 0
                                        dP201X12 = dEdge2 - dEdge1
                                        dP201X = dCenterx
                                    Case 1
                                        dP21801X12 = dEdge2 - dEdge1
                                        dP21801X = dCenterx
                                    Case 2
                                        dP202X12 = dEdge2 - dEdge1
                                        dP202X = dCenterx
                                    Case 3
                                        dP21802X12 = dEdge2 - dEdge1
                                        dP21802X = dCenterx
                                    Case 4
                                        dP203X12 = dEdge2 - dEdge1
                                        dP203X = dCenterx
                                    Case 5
                                        dP21803X12 = dEdge2 - dEdge1
                                        dP21803X = dCenterx
                                    Case 6
                                        dP204X12 = dEdge2 - dEdge1
                                        dP204X = dCenterx
                                    Case 7
                                        dP21804X12 = dEdge2 - dEdge1
                                        dP21804X = dCenterx
                                End Select
                                lRet = g_Prober.MoveZZPosition(dTouchdown + dZLift, 0, ProberSlot.Prober_Slot_2, False, False)
                                If (lRet <> ProberError.Prober_Error_None) Then
                                    DisplayMessage(g_Prober.ErrorMessage(lRet), MsgBoxStyle.OkOnly, "Auto Camera Offset", True)
                                    g_ScanInProcess = False
                                    g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                                    Return False
                                End If
                                If bSingleOffset = False Then
                                    lRet = g_Prober.MoveXYPosition(dCenterx, dCurY)
                                    If (lRet <> ProberError.Prober_Error_None) Then
                                        DisplayMessage(g_Prober.ErrorMessage(lRet), MsgBoxStyle.OkOnly, "Auto Camera Offset", True)
                                        g_ScanInProcess = False
                                        g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                                        Return False
                                    End If
                                End If

                                txtOffsetData.Text &= "Edge 1: " & vbTab & dEdge1.ToString & " Edge 2:" & _
                                dEdge2.ToString & vbTab & " CenterX:" & dCenterx.ToString & vbTab & _
                                " CenterY:" & dCentery.ToString & vbCrLf

                            Case 18
                            Case 19
                                dEdge1 = dCurY
                            Case 20
                                dEdge1 = (dEdge1 + dCurY) / 2
                            Case 21
                            Case 22
                                dEdge2 = dCurY
                            Case 23
                                dEdge2 = dEdge2 + (dSmallMove / 2)
                                dCentery = ((dEdge2 - dEdge1) / 2) + dEdge1
                                dSumCenterY = dSumCenterY + dCentery
                                Select Case lSingleOffset1
                                    Case 0
                                        dP201Y12 = dEdge2 - dEdge1
                                        dP201Y = dCentery
                                    Case 1
                                        dP21801Y12 = dEdge2 - dEdge1
                                        dP21801Y = dCentery
                                    Case 2
                                        dP202Y12 = dEdge2 - dEdge1
                                        dP202Y = dCentery
                                    Case 3
                                        dP21802Y12 = dEdge2 - dEdge1
                                        dP21802Y = dCentery
                                    Case 4
                                        dP203Y12 = dEdge2 - dEdge1
                                        dP203Y = dCentery
                                    Case 5
                                        dP21803Y12 = dEdge2 - dEdge1
                                        dP21803Y = dCentery
                                    Case 6
                                        dP204Y12 = dEdge2 - dEdge1
                                        dP204Y = dCentery
                                    Case 7
                                        dP21804Y12 = dEdge2 - dEdge1
                                        dP21804Y = dCentery
                                End Select

                                txtOffsetData.Text &= "Edge 1: " & vbTab & dEdge1.ToString & " Edge 2:" & _
                                dEdge2.ToString & vbTab & " CenterX:" & dCenterx.ToString & vbTab & _
                                " CenterY:" & dCentery.ToString & vbCrLf

                                ' Same width band for probe 2. Setting i to 17 makes Next resume
                                ' at step 18, so probe 2's Y measurement restarts from the
                                ' large-step-back phase.
                                If (Abs(dEdge2 - dEdge1) < dPostDiameter - 500) Or (Abs(dEdge2 - dEdge1) > dPostDiameter + 500) Then
                                    i = 17
                                    bSingleOffset = True
                                End If

                        End Select

                        ' Logs the running centres after every step. The values stay unchanged
                        ' until a centre step updates them.
                        txtOffsetData.Text &= "Position: " & vbTab & lSingleOffset1.ToString & " Step:" & i.ToString & vbTab & " CenterX:" & dCenterx.ToString & vbTab & " CenterY:" & dCentery.ToString & vbCrLf

                    Next i
                    ' Lifts to Z 0 at the end of each pass, before the next pass rotates the head
                    ' and moves the stage.
                    lRet = g_Prober.MoveZZPosition(0, 0, ProberSlot.Prober_Slot_2, False, False)
                    If (lRet <> ProberError.Prober_Error_None) Then
                        DisplayMessage(g_Prober.ErrorMessage(lRet), MsgBoxStyle.OkOnly, "Auto Camera Offset", True)
                        g_ScanInProcess = False
                        g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                        Return False
                    End If

                Next

                'Calculate values
                If bDo101and102 = True Then

                    'Calculate X & Y
                    dAveragex1 = dP101X + dP102X + dP103X + dP104X
                    ' Trimmed mean of four samples: subtract the smallest and largest from the sum
                    ' and halve the rest. For example, 10, 12, 13 and 20 give (55 - 10 - 20)/2 =
                    ' 12.5.
                    dAveragex1 = dAveragex1 - Min(Min(Min(dP101X, dP102X), dP103X), dP104X)
                    dAveragex1 = dAveragex1 - Max(Max(Max(dP101X, dP102X), dP103X), dP104X)
                    dAveragex1 = dAveragex1 / 2

                    dAveragex2 = dP11801X + dP11802X + dP11803X + dP11804X
                    dAveragex2 = dAveragex2 - Min(Min(Min(dP11801X, dP11802X), dP11803X), dP11804X)
                    dAveragex2 = dAveragex2 - Max(Max(Max(dP11801X, dP11802X), dP11803X), dP11804X)
                    dAveragex2 = dAveragex2 / 2

                    ' The rotation centre is taken as the midpoint of probe 1's averaged
                    ' rotation-0 and rotation-180 centres. The camera offset is the camera
                    ' position minus that centre.
                    dCenterx = ((dAveragex1 - dAveragex2) / 2) + dAveragex2
                    dCamOffSetX = dPX - dCenterx
                    dP1OffsetX = dAveragex1 - dCenterx

                    dAveragex12 = dP201X + dP202X + dP203X + dP204X
                    dAveragex12 = dAveragex12 - Min(Min(Min(dP201X, dP202X), dP203X), dP204X)
                    dAveragex12 = dAveragex12 - Max(Max(Max(dP201X, dP202X), dP203X), dP204X)
                    dAveragex12 = dAveragex12 / 2

                    dP2OffsetX = dAveragex12 - dCenterx

                    dAveragey1 = dP101Y + dP102Y + dP103Y + dP104Y
                    dAveragey1 = dAveragey1 - Min(Min(Min(dP101Y, dP102Y), dP103Y), dP104Y)
                    dAveragey1 = dAveragey1 - Max(Max(Max(dP101Y, dP102Y), dP103Y), dP104Y)
                    dAveragey1 = dAveragey1 / 2

                    dAveragey2 = dP11801Y + dP11802Y + dP11803Y + dP11804Y
                    dAveragey2 = dAveragey2 - Min(Min(Min(dP11801Y, dP11802Y), dP11803Y), dP11804Y)
                    dAveragey2 = dAveragey2 - Max(Max(Max(dP11801Y, dP11802Y), dP11803Y), dP11804Y)
                    dAveragey2 = dAveragey2 / 2

                    dCentery = ((dAveragey1 - dAveragey2) / 2) + dAveragey2
                    dCamOffSetY = dPY - dCentery
                    dP1OffsetY = dAveragey1 - dCentery

                    dAveragey12 = dP201Y + dP202Y + dP203Y + dP204Y
                    dAveragey12 = dAveragey12 - Min(Min(Min(dP201Y, dP202Y), dP203Y), dP204Y)
                    dAveragey12 = dAveragey12 - Max(Max(Max(dP201Y, dP202Y), dP203Y), dP204Y)
                    dAveragey12 = dAveragey12 / 2

                    dP2OffsetY = dAveragey12 - dCentery

                    ' The angle and spacing are the polar form of probe 1's offset from the
                    ' rotation centre. Atan2 gives radians.
                    dOffsetAngle = Math.Atan2(dAveragey1 - dCentery, dAveragex1 - dCenterx)
                    dOffsetSpacing = Math.Sqrt((dAveragex1 - dCenterx) ^ 2 + (dAveragey1 - dCentery) ^ 2)
                Else

                    ' The rotation axis lies halfway between probe 1's post centre at 0° and at
                    ' 180°. For example, dP101X 30500 and dP11801X 28500 give a centre of 29500.
                    ' With dPX 97000 the camera offset is 67500, probe 1's offset is +1000, and
                    ' probe 2's offset is dP201X - 29500.
                    dCenterx = ((dP101X - dP11801X) / 2) + dP11801X
                    dCamOffSetX = dPX - dCenterx
                    dP1OffsetX = dP101X - dCenterx
                    dP2OffsetX = dP201X - dCenterx

                    dCentery = ((dP101Y - dP11801Y) / 2) + dP11801Y
                    dCamOffSetY = dPY - dCentery
                    dP1OffsetY = dP101Y - dCentery
                    dP2OffsetY = dP201Y - dCentery

                    ' For example, a probe-1 offset of (1000, 10) gives an angle of atan2(10,
                    ' 1000) ≈ 0.01 rad and a spacing of √(1000² + 10²) ≈ 1000.05.
                    dOffsetAngle = Math.Atan2(dP101Y - dCentery, dP101X - dCenterx)
                    dOffsetSpacing = Math.Sqrt((dP101X - dCenterx) ^ 2 + (dP101Y - dCentery) ^ 2)
                End If

                ' The summary rows below are tab-separated label/value lines written in a fixed
                ' order.
                txtOffsetData.Text &= "Finish" & vbTab & Now.ToLongDateString & " " & Now.ToLongTimeString & vbCrLf
                txtOffsetData.Text &= "Template" & vbTab & sTmp & vbCrLf

                txtOffsetData.Text &= "dCamera" & vbTab & dPX.ToString & vbTab & dPY.ToString & vbCrLf

                txtOffsetData.Text &= "dP101" & vbTab & dP101X.ToString & vbTab & dP101Y.ToString & vbCrLf
                txtOffsetData.Text &= "dP11801" & vbTab & dP11801X.ToString & vbTab & dP11801Y.ToString & vbCrLf

                If bDo101and102 = True Then
                    txtOffsetData.Text &= "dP102" & vbTab & dP102X.ToString & vbTab & dP102Y.ToString & vbCrLf
                    txtOffsetData.Text &= "dP11802" & vbTab & dP11802X.ToString & vbTab & dP11802Y.ToString & vbCrLf
                    txtOffsetData.Text &= "dP103" & vbTab & dP103X.ToString & vbTab & dP103Y.ToString & vbCrLf
                    txtOffsetData.Text &= "dP11803" & vbTab & dP11803X.ToString & vbTab & dP11803Y.ToString & vbCrLf
                    txtOffsetData.Text &= "dP104" & vbTab & dP104X.ToString & vbTab & dP104Y.ToString & vbCrLf
                    txtOffsetData.Text &= "dP11804" & vbTab & dP11804X.ToString & vbTab & dP11804Y.ToString & vbCrLf
                Else
                    ' Six empty lines stand in for the six rows of the 102-104 block, so the
                    ' two-pass and eight-pass logs have the same number of rows.
                    txtOffsetData.Text &= vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf
                End If

                txtOffsetData.Text &= "dP201" & vbTab & dP201X.ToString & vbTab & dP201Y.ToString & vbCrLf
                txtOffsetData.Text &= "dP21801" & vbTab & dP21801X.ToString & vbTab & dP21801Y.ToString & vbCrLf

                If bDo101and102 = True Then
                    txtOffsetData.Text &= "dP202" & vbTab & dP202X.ToString & vbTab & dP202Y.ToString & vbCrLf
                    txtOffsetData.Text &= "dP21802" & vbTab & dP21802X.ToString & vbTab & dP21802Y.ToString & vbCrLf
                    txtOffsetData.Text &= "dP203" & vbTab & dP203X.ToString & vbTab & dP203Y.ToString & vbCrLf
                    txtOffsetData.Text &= "dP21803" & vbTab & dP21803X.ToString & vbTab & dP21803Y.ToString & vbCrLf
                    txtOffsetData.Text &= "dP204" & vbTab & dP204X.ToString & vbTab & dP204Y.ToString & vbCrLf
                    txtOffsetData.Text &= "dP21804" & vbTab & dP21804X.ToString & vbTab & dP21804Y.ToString & vbCrLf
                Else
                    txtOffsetData.Text &= vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf
                End If

                txtOffsetData.Text &= "dP101S" & vbTab & dP101X12.ToString & vbTab & dP101Y12.ToString & vbCrLf
                txtOffsetData.Text &= "dP11801S" & vbTab & dP11801X12.ToString & vbTab & dP11801Y12.ToString & vbCrLf
                If bDo101and102 = True Then
                    txtOffsetData.Text &= "dP102S" & vbTab & dP102X12.ToString & vbTab & dP102Y12.ToString & vbCrLf
                    txtOffsetData.Text &= "dP11802S" & vbTab & dP11802X12.ToString & vbTab & dP11802Y12.ToString & vbCrLf
                    txtOffsetData.Text &= "dP103S" & vbTab & dP103X12.ToString & vbTab & dP103Y12.ToString & vbCrLf
                    txtOffsetData.Text &= "dP11803S" & vbTab & dP11803X12.ToString & vbTab & dP11803Y12.ToString & vbCrLf
                    txtOffsetData.Text &= "dP104S" & vbTab & dP104X12.ToString & vbTab & dP104Y12.ToString & vbCrLf
                    txtOffsetData.Text &= "dP11804S" & vbTab & dP11804X12.ToString & vbTab & dP11804Y12.ToString & vbCrLf
                Else
                    txtOffsetData.Text &= vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf
                End If

                txtOffsetData.Text &= "dP201S" & vbTab & dP201X12.ToString & vbTab & dP201Y12.ToString & vbCrLf
                txtOffsetData.Text &= "dP21801S" & vbTab & dP21801X12.ToString & vbTab & dP21801Y12.ToString & vbCrLf

                If bDo101and102 = True Then
                    txtOffsetData.Text &= "dP202S" & vbTab & dP202X12.ToString & vbTab & dP202Y12.ToString & vbCrLf
                    txtOffsetData.Text &= "dP21802S" & vbTab & dP21802X12.ToString & vbTab & dP21802Y12.ToString & vbCrLf
                    txtOffsetData.Text &= "dP203S" & vbTab & dP203X12.ToString & vbTab & dP203Y12.ToString & vbCrLf
                    txtOffsetData.Text &= "dP21803S" & vbTab & dP21803X12.ToString & vbTab & dP21803Y12.ToString & vbCrLf
                    txtOffsetData.Text &= "dP204S" & vbTab & dP204X12.ToString & vbTab & dP204Y12.ToString & vbCrLf
                    txtOffsetData.Text &= "dP21804S" & vbTab & dP21804X12.ToString & vbTab & dP21804Y12.ToString & vbCrLf
                Else
                    txtOffsetData.Text &= vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf
                End If
                ' The third column of dCOffset and dOffset1 is the Z offset, which is dTouchdown
                ' minus dTestContact. dOffset2's third column is the surface height found at the
                ' start.
                txtOffsetData.Text &= "dCOffset" & vbTab & dCamOffSetX.ToString & vbTab & dCamOffSetY.ToString & vbTab & (dTouchdown - dTestContact).ToString & vbCrLf
                txtOffsetData.Text &= "dOffset1" & vbTab & dP1OffsetX.ToString & vbTab & dP1OffsetY.ToString & vbTab & (dTouchdown - dTestContact).ToString & vbCrLf
                txtOffsetData.Text &= "dOffset2" & vbTab & dP2OffsetX.ToString & vbTab & dP2OffsetY.ToString & vbTab & dTestContactTopSurfaceMicrons.ToString & vbCrLf
                txtOffsetData.Text &= "dOffsetAngle" & vbTab & dOffsetAngle.ToString & vbCrLf
                txtOffsetData.Text &= "dOffsetSpacing" & vbTab & dOffsetSpacing.ToString & vbCrLf

                txtOffsetData.Text &= "dAverageX1" & vbTab & dAveragex1.ToString & vbCrLf
                txtOffsetData.Text &= "dAverageX2" & vbTab & dAveragex2.ToString & vbCrLf
                txtOffsetData.Text &= "dAverageX12" & vbTab & dAveragex12.ToString & vbCrLf
                txtOffsetData.Text &= "dAverageY1" & vbTab & dAveragey1.ToString & vbCrLf
                txtOffsetData.Text &= "dAverageY2" & vbTab & dAveragey2.ToString & vbCrLf
                txtOffsetData.Text &= "dAverageY12" & vbTab & dAveragey12.ToString & vbCrLf

                txtOffsetData.Text &= "dCenterX" & vbTab & dCenterx.ToString & vbCrLf
                txtOffsetData.Text &= "dCenterY" & vbTab & dCentery.ToString & vbCrLf

                ' The Z offset comes from the last pass's touchdown depth, including the extra 400
                ' added after contact. For example, contact at -42000 gives dTouchdown -42400 and
                ' a ZOffset of -1200.
                m_XYZOffset.XOffset = dCamOffSetX
                m_XYZOffset.YOffset = dCamOffSetY
                m_XYZOffset.ZOffset = dTouchdown - dTestContact

                m_XYZOffset2.XOffset = dP1OffsetX
                m_XYZOffset2.YOffset = dP1OffsetY
                m_XYZOffset2.ZOffset = dTouchdown - dTestContact

                m_XYZOffsetDelta.XOffset = dP2OffsetX
                m_XYZOffsetDelta.YOffset = dP2OffsetY
                m_XYZOffsetDelta.ZOffset = dTestContactTopSurfaceMicrons

                ' m_P10Offset reuses the X/Y fields to hold the offset angle in radians and the
                ' spacing, not coordinates.
                m_P10Offset.XOffset = dOffsetAngle
                m_P10Offset.YOffset = dOffsetSpacing
                m_P10Offset.ZOffset = 0

                ' These fields hold absolute stage centres from the individual passes rather than
                ' offsets: the 1180x values come from rotation-180 passes and the 10x/20x values
                ' from rotation-0 passes after the first.
                m_P190Offset.XOffset = dP11801X
                m_P190Offset.YOffset = dP11801Y
                m_P190Offset.ZOffset = 0

                m_P1180Offset.XOffset = dP102X
                m_P1180Offset.YOffset = dP102Y
                m_P1180Offset.ZOffset = 0

                m_P1270Offset.XOffset = dP11802X
                m_P1270Offset.YOffset = dP11802Y
                m_P1270Offset.ZOffset = 0

                m_P20Offset.XOffset = dP201X
                m_P20Offset.YOffset = dP201Y
                m_P20Offset.ZOffset = 0

                m_P290Offset.XOffset = dP21801X
                m_P290Offset.YOffset = dP21801Y
                m_P290Offset.ZOffset = 0

                m_P2180Offset.XOffset = dP202X
                m_P2180Offset.YOffset = dP202Y
                m_P2180Offset.ZOffset = 0

                m_P2270Offset.XOffset = dP21802X
                m_P2270Offset.YOffset = dP21802Y
                m_P2270Offset.ZOffset = 0

                ' Each offset set is saved under the slot name from cboSlot, with a fixed suffix,
                ' in the current prober's section. The value is three numbers joined by tabs and
                ' formatted with DoubleToString, so a reader must split on tabs in X, Y, Z order.
                SetRegKey(cboSlot.Text, _
                    DoubleToString(m_XYZOffset.XOffset) & vbTab & _
                    DoubleToString(m_XYZOffset.YOffset) & vbTab & _
                    DoubleToString(m_XYZOffset.ZOffset), sCurrentProber, Nothing)

                SetRegKey(cboSlot.Text & "2", _
                    DoubleToString(m_XYZOffset2.XOffset) & vbTab & _
                    DoubleToString(m_XYZOffset2.YOffset) & vbTab & _
                    DoubleToString(m_XYZOffset2.ZOffset), sCurrentProber, Nothing)

                SetRegKey(cboSlot.Text & "Delta", _
                    DoubleToString(m_XYZOffsetDelta.XOffset) & vbTab & _
                    DoubleToString(m_XYZOffsetDelta.YOffset) & vbTab & _
                    DoubleToString(m_XYZOffsetDelta.ZOffset), sCurrentProber, Nothing)

                SetRegKey(cboSlot.Text & "P10", _
                    DoubleToString(m_P10Offset.XOffset) & vbTab & _
                    DoubleToString(m_P10Offset.YOffset) & vbTab & _
                    DoubleToString(m_P10Offset.ZOffset), sCurrentProber, Nothing)

                SetRegKey(cboSlot.Text & "P190", _
                    DoubleToString(m_P190Offset.XOffset) & vbTab & _
                    DoubleToString(m_P190Offset.YOffset) & vbTab & _
                    DoubleToString(m_P190Offset.ZOffset), sCurrentProber, Nothing)

                SetRegKey(cboSlot.Text & "P1180", _
                    DoubleToString(m_P1180Offset.XOffset) & vbTab & _
                    DoubleToString(m_P1180Offset.YOffset) & vbTab & _
                    DoubleToString(m_P1180Offset.ZOffset), sCurrentProber, Nothing)

                SetRegKey(cboSlot.Text & "P1270", _
                    DoubleToString(m_P1270Offset.XOffset) & vbTab & _
                    DoubleToString(m_P1270Offset.YOffset) & vbTab & _
                    DoubleToString(m_P1270Offset.ZOffset), sCurrentProber, Nothing)

                SetRegKey(cboSlot.Text & "P20", _
                    DoubleToString(m_P20Offset.XOffset) & vbTab & _
                    DoubleToString(m_P20Offset.YOffset) & vbTab & _
                    DoubleToString(m_P20Offset.ZOffset), sCurrentProber, Nothing)

                SetRegKey(cboSlot.Text & "P290", _
                    DoubleToString(m_P290Offset.XOffset) & vbTab & _
                    DoubleToString(m_P290Offset.YOffset) & vbTab & _
                    DoubleToString(m_P290Offset.ZOffset), sCurrentProber, Nothing)

                SetRegKey(cboSlot.Text & "P2180", _
                    DoubleToString(m_P2180Offset.XOffset) & vbTab & _
                    DoubleToString(m_P2180Offset.YOffset) & vbTab & _
                    DoubleToString(m_P2180Offset.ZOffset), sCurrentProber, Nothing)

                SetRegKey(cboSlot.Text & "P2270", _
                    DoubleToString(m_P2270Offset.XOffset) & vbTab & _
                    DoubleToString(m_P2270Offset.YOffset) & vbTab & _
                    DoubleToString(m_P2270Offset.ZOffset), sCurrentProber, Nothing)

                ' Pushes the new camera, probe-1 and delta offsets to the form's displays.
                ' SetOffsetDeltas then applies the stored deltas.
                Call DisplayXYOffsets(m_XYZOffset.XOffset, m_XYZOffset.YOffset, _
                                      m_XYZOffset2.XOffset, m_XYZOffset2.YOffset)
                Call DisplayZOffset(m_XYZOffset.ZOffset)
                Call DisplayDeltaOffsets(m_XYZOffsetDelta.XOffset, _
                                         m_XYZOffsetDelta.YOffset, _
                                         m_XYZOffsetDelta.ZOffset)

                SetOffsetDeltas()

                ' Marks the offsets as valid and clears the previous alignment, which was made
                ' with the old offsets. The teach-height tab is then re-initialised against the
                ' new values.
                m_HaveOffset = True
                ClearAlignment()
                InitTeachHeightTab()

                ' The cursor is reset before the final motion. The lift to Z 0 comes before the
                ' rotation move so the head does not rotate with a probe down.
                g_Dorrovel.Cursor = Cursors.Default
                'Lift the Probes
                lRet = g_Prober.MoveZZPosition(0, 0, ProberSlot.Prober_Slot_2, False, False)
                If (lRet <> ProberError.Prober_Error_None) Then
                    DisplayMessage(g_Prober.ErrorMessage(lRet), MsgBoxStyle.OkOnly, "Auto Camera Offset", True)
                    g_ScanInProcess = False
                    g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                    Return False
                End If
                ' dQX/dQY hold the rotation and height last read by QueryXYXY during the edge
                ' steps, so this move re-applies that reading after the lift.
                lRet = g_Prober.MoveRSPosition(dQX, dQY)
                If (lRet <> ProberError.Prober_Error_None) Then
                    DisplayMessage(g_Prober.ErrorMessage(lRet), MsgBoxStyle.OkOnly, "Auto Camera Offset", True)
                    g_ScanInProcess = False
                    g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                    Return False
                End If

                ' Homes the prober. A failure here still discards nothing already saved, because
                ' the registry keys were written above.
                If ProberInitHome(True, False) = False Then
                    g_ScanInProcess = False
                    g_Dorrovel.EnablePanes(True, True, True, True, True, True)
                    Return False
                End If

            Else
                Return False
            End If

            ' The duration is the time from just after the setup prompts to now, so the time the
            ' operator spent on the setup prompts is not counted.
            DisplayMessage("Offset Complete" & " Start Time: " & TheStartTime.ToLongTimeString & " Time Duration: " & (Now() - TheStartTime).ToString, MsgBoxStyle.OkOnly, Nothing, True)
            g_ScanInProcess = False
            g_Dorrovel.EnablePanes(True, True, True, True, True, True)

            Call g_Dorrovel.SetStatusMessage("", False)

            Return True

        Catch ex As Exception

            ' Any exception raised anywhere in the run is shown to the operator and handled by the
            ' restore-and-return-False lines below.
            DisplayException(ex)

        End Try

        ' Reached only after an exception. It clears the busy flag and re-enables every pane so
        ' the form is usable again.
        g_ScanInProcess = False
        g_Dorrovel.EnablePanes(True, True, True, True, True, True)
        Return False

    End Function

End Class
