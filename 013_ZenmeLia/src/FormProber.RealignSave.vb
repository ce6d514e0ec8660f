#Region " Imports "
Option Explicit On

Imports System.ComponentModel
Imports System.Data
Imports System.Math

Imports DorrovelAppDLL.clsOptionForm

Imports TaltaRio.Prober

Imports DorrovelStimulus
Imports DorrovelStimulus.frmStimulus


#End Region


Partial Public Class FormProber
    Inherits System.Windows.Forms.Form

#Region " Prober Variables "
#End Region

#Region " Designer "
#End Region

#Region "   Realign Tab "


#Region "       Prober Controls         "

#Region " Save Realignment  "
    '--------------------------------------------------------------------------------
    ' click Save Realignment  
    '--------------------------------------------------------------------------------
    Private Sub btnRealignSave_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnRealignSave.Click
        ' Always True. The top-side branch and IndicateAlignedOrNot are checked against it.
        Const cbTopSeq As Boolean = True
        Dim bTopSeq As Boolean
        Dim bValidPoints As Boolean

        ' Never assigned here, so SetSequenceAlignments always receives False. The index variables
        ' below are likewise passed as 0.
        Dim cbTwoHeadProber As Boolean
        Dim iDeviceIndex As Integer
        Dim iJunctionIndex As Integer
        Dim iPinIndex As Integer
        Dim iViewIndex As Integer
        Dim nIndex As Integer
        Dim pAlignmentXY As AlignmentXY
        Dim sMessage As String
        Dim objClsBase As ClsBase
        Dim dblCompX, dblPinX, dblCompY, dblPinY As Double
        Dim sDistance As Double
        Dim cRowCurrent As DataRow
        Dim dtRowComponent As DataRow
        Dim dtRowPin As DataRow
        Dim dtRowComp As DataRow
        Dim dtComp As DataTable
        Dim dtPin As DataTable
        Dim dtRows As DataTable
        Dim sQuery As String
        Dim dblLFX As Double
        Dim dblLFY As Double
        Dim dblRBX As Double
        Dim dblRBY As Double
        Dim sRBX As String
        Dim sRBY As String
        Dim sLFX As String
        Dim sLFY As String

        ' These start as Nothing so the Is Nothing checks below depend only on what the helper
        ' calls fill in.
        cRowCurrent = Nothing
        dtComp = Nothing
        dtRowComp = Nothing
        dtRowPin = Nothing
        dtPin = Nothing
        dtRows = Nothing
        bValidPoints = True
        Try
            g_Dorrovel.SetStatusMessage("ReAligning....", False)
            ' The button stays disabled for the rest of the save so a second click cannot start an
            ' overlapping save.
            btnRealignSave.Enabled = False
            ' Works on a local copy of the set points. Cleared values must be written back to
            ' m_RealignmentXY to stick.
            pAlignmentXY = m_RealignmentXY
            ' Or evaluates both sides, so a point is rejected if either coordinate is zero. Zero
            ' is treated as the home position.
            If pAlignmentXY.Align1X = 0 Or pAlignmentXY.Align1Y = 0 Then
                sMessage = "alignment 1"
            End If
            ' Both failures are joined into one message. For example, Align1Y = 0 and Align2X = 0
            ' gives "alignment 1, alignment 2 ".
            If pAlignmentXY.Align2X = 0 Or pAlignmentXY.Align2Y = 0 Then
                If sMessage IsNot Nothing Then
                    sMessage &= ", alignment 2 "
                Else
                    sMessage = "alignment 2 "
                End If
            End If
            If sMessage IsNot Nothing Then
                DisplayMessage("Please reset realignment points to valid  " & sMessage &
                    "point(s)." & vbCrLf &
                    "Realignment points can not be set at left or right home (0)." & vbCrLf &
                    "The Realignment points have been reset. Please selected new Realignment Points",
                                         MsgBoxStyle.Critical, "Save Alignment Points", False)
                ' On rejection, the alignment and both point images are cleared. Both points are
                ' zeroed so a bad pair can never reach the stored alignment.
                g_Dorrovel.ClearAlignment()
                pAlignmentXY.Align1Img = Nothing
                pAlignmentXY.Align2Img = Nothing
                pAlignmentXY.Align1X = 0
                pAlignmentXY.Align1Y = 0
                pAlignmentXY.Align2X = 0
                pAlignmentXY.Align2Y = 0
                m_RealignmentXY = pAlignmentXY
                Return
            End If

            ' Straight-line distance between the two set points, in the current unit. For example,
            ' (20000, 10000) and (30000, 10000) give 10000, which fails the check below.
            sDistance = Sqrt(Pow(pAlignmentXY.Align1X - pAlignmentXY.Align2X, 2) +
                                    Pow(pAlignmentXY.Align1Y - pAlignmentXY.Align2Y, 2))

            ' 12700 is compared in the current unit, while the message shows it converted to
            ' microns. Points closer than this are cleared exactly as invalid points are.
            If Abs(sDistance) < 12700 Then
                DisplayMessage("Realignment point(s) must be at least " &
                                g_Dorrovel.ConvertUOM(12700, g_Dorrovel.m_UnitOfMeasure, "Microns") & " apart." & vbCrLf &
                                "There further apart the more accurate the alignment." & vbCrLf &
                                "The realignment points have been reset. Please selected new Realignment Points",
                                         MsgBoxStyle.Critical, "Save Alignment Points", False)
                g_Dorrovel.ClearAlignment()
                pAlignmentXY.Align1Img = Nothing
                pAlignmentXY.Align2Img = Nothing
                pAlignmentXY.Align1X = 0
                pAlignmentXY.Align1Y = 0
                pAlignmentXY.Align2X = 0
                pAlignmentXY.Align2Y = 0
                m_RealignmentXY = pAlignmentXY
                Return
            End If

            ' Pending grid edits are applied, and the sequence grid is disabled so it cannot
            ' change while coordinates are rewritten. Each completing path re-enables the grids it
            ' disabled.
            g_Dorrovel.TreeFormApplyChanges(-1, 0, False)
            g_Dorrovel.TreeFormGridEnable(False, 0)

            ' cRowCurrent is left as Nothing when no sequence is current. In that case the grid is
            ' restored and refreshed before nothing is saved.
            g_Sequence.GetCurrentDataRow(cRowCurrent)
            If cRowCurrent Is Nothing Then
                g_Dorrovel.TreeFormGridEnable(True, 0)
                g_Dorrovel.SequenceGridDataOnly(True)
                g_Dorrovel.TreeFormGridUpdate(0, False)
                g_Dorrovel.SequenceGridDataOnly(False)
                DisplayMessage("The Sequence was not found so the realignment was not saved.",
                                        MsgBoxStyle.Information, "Realign Save", True)
                Return
            End If

            ' The confirmation text depends on the mode. Without Update Locations only the stored
            ' alignment moves. With it, every picture, component and pin coordinate of the
            ' sequence is rewritten.
            If chkUpdateLocations.Checked = False Then
                sMessage = "The stored alignment points will be changed to the set points. The distance needed to move to align will not be changed. To remove the distance check Update Locations."
            Else
                sMessage = "The stored alignment points will be changed to the set points. All of the pin XY locations will be updated. Recreate the sequence images for accurate image clicking"
            End If

            ' Cancel leaves every stored value untouched.
            If DisplayMessage(sMessage, MsgBoxStyle.OkCancel, "ZenmeLia", False) =
                MsgBoxResult.Cancel Then
                g_Dorrovel.TreeFormGridEnable(True, 0)
                Return
            End If
            g_Dorrovel.Cursor = Cursors.WaitCursor
            ' The Side column decides whether the new points are written as top or bottom sequence
            ' alignments.
            If ConvertToString(cRowCurrent.Item("Side")) = "Top" Then bTopSeq = True Else bTopSeq = False

            ' Despite the names, these hold the old stored points converted from microns into the
            ' current unit. They must be read before m_AlignStoredXY is overwritten below, because
            ' every transform in this save uses them as the old reference.
            Dim dblAlignStoredXInmicrons As Double = ConvertToDouble(g_Dorrovel.ConvertUOM(m_AlignStoredXY.Align1X, "Microns", g_Dorrovel.m_UnitOfMeasure))
            Dim dblAlignStoredYInmicrons As Double = ConvertToDouble(g_Dorrovel.ConvertUOM(m_AlignStoredXY.Align1Y, "Microns", g_Dorrovel.m_UnitOfMeasure))
            Dim dblAlign2StoredXInmicrons As Double = ConvertToDouble(g_Dorrovel.ConvertUOM(m_AlignStoredXY.Align2X, "Microns", g_Dorrovel.m_UnitOfMeasure))
            Dim dblAlign2StoredYInmicrons As Double = ConvertToDouble(g_Dorrovel.ConvertUOM(m_AlignStoredXY.Align2Y, "Microns", g_Dorrovel.m_UnitOfMeasure))

            ' Alignment-only mode. Each set point is passed to AlignXY with the current alignment
            ' as the first pair. The second pair is the stored points minus the prober offset. A
            ' two-head prober removes only the X offset.
            If chkUpdateLocations.Checked = False Then
                If IsTwoHeadProber() Then
                    AlignXY(pAlignmentXY.Align1X, pAlignmentXY.Align1Y, m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y,
                        m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y,
                        dblAlignStoredXInmicrons - m_XYZOffset.XOffset, dblAlignStoredYInmicrons,
                        dblAlign2StoredXInmicrons - m_XYZOffset.XOffset, dblAlign2StoredYInmicrons,
                                                        False)
                    AlignXY(pAlignmentXY.Align2X, pAlignmentXY.Align2Y, m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y,
                                                m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y,
                                                dblAlignStoredXInmicrons - m_XYZOffset.XOffset, dblAlignStoredYInmicrons,
                        dblAlign2StoredXInmicrons - m_XYZOffset.XOffset, dblAlign2StoredYInmicrons,
                                                                False)
                Else
                    AlignXY(pAlignmentXY.Align1X, pAlignmentXY.Align1Y, m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y,
                                               m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y,
                        dblAlignStoredXInmicrons - m_XYZOffset.XOffset, dblAlignStoredYInmicrons - m_XYZOffset.YOffset,
                        dblAlign2StoredXInmicrons - m_XYZOffset.XOffset, dblAlign2StoredYInmicrons - m_XYZOffset.YOffset, False)
                    AlignXY(pAlignmentXY.Align2X, pAlignmentXY.Align2Y, m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y,
                                                m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y,
                        dblAlignStoredXInmicrons - m_XYZOffset.XOffset, dblAlignStoredYInmicrons - m_XYZOffset.YOffset,
                        dblAlign2StoredXInmicrons - m_XYZOffset.XOffset, dblAlign2StoredYInmicrons - m_XYZOffset.YOffset, False)
                End If
            End If
            ' The prober offset is added back to the set points before they are stored. For
            ' example, Align1X 5000 with XOffset 200 becomes 5200. A two-head prober leaves Y
            ' unchanged.
            If IsTwoHeadProber() Then
                pAlignmentXY.Align1X = pAlignmentXY.Align1X + m_XYZOffset.XOffset
                pAlignmentXY.Align2X = pAlignmentXY.Align2X + m_XYZOffset.XOffset
            Else
                pAlignmentXY.Align1X = pAlignmentXY.Align1X + m_XYZOffset.XOffset
                pAlignmentXY.Align2X = pAlignmentXY.Align2X + m_XYZOffset.XOffset
                pAlignmentXY.Align1Y = pAlignmentXY.Align1Y + m_XYZOffset.YOffset
                pAlignmentXY.Align2Y = pAlignmentXY.Align2Y + m_XYZOffset.YOffset
            End If
            ' update
            m_AlignStoredXY.Align1X = ConvertToDouble(g_Dorrovel.ConvertUOM(pAlignmentXY.Align1X,
                        g_Dorrovel.m_UnitOfMeasure, "Microns"))
            ' m_AlignStoredXY is converted back to microns from the offset-adjusted points. It now
            ' matches what is written to the sequence below.
            m_AlignStoredXY.Align1Y = ConvertToDouble(g_Dorrovel.ConvertUOM(pAlignmentXY.Align1Y,
                        g_Dorrovel.m_UnitOfMeasure, "Microns"))
            m_AlignStoredXY.Align2X = ConvertToDouble(g_Dorrovel.ConvertUOM(pAlignmentXY.Align2X,
                        g_Dorrovel.m_UnitOfMeasure, "Microns"))
            m_AlignStoredXY.Align2Y = ConvertToDouble(g_Dorrovel.ConvertUOM(pAlignmentXY.Align2Y,
                        g_Dorrovel.m_UnitOfMeasure, "Microns"))

            If ConvertToString(cRowCurrent.Item("Side")) = "Top" Then bTopSeq = True Else bTopSeq = False
            ' Bottom sequence. Both new points go out as non-head alignments 1 and 2, in microns,
            ' each with its image.
            If bTopSeq = False Then
                g_Dorrovel.SetSequenceAlignments(bTopSeq, False, 1,
                    ConvertToDouble(g_Dorrovel.ConvertUOM(pAlignmentXY.Align1X, g_Dorrovel.m_UnitOfMeasure, "Microns")),
                    ConvertToDouble(g_Dorrovel.ConvertUOM(pAlignmentXY.Align1Y, g_Dorrovel.m_UnitOfMeasure, "Microns")),
                    pAlignmentXY.Align1Img, iDeviceIndex,
                                                iJunctionIndex, iPinIndex, iViewIndex, cbTwoHeadProber)
                g_Dorrovel.SetSequenceAlignments(bTopSeq, False, 2,
                    ConvertToDouble(g_Dorrovel.ConvertUOM(pAlignmentXY.Align2X, g_Dorrovel.m_UnitOfMeasure, "Microns")),
                    ConvertToDouble(g_Dorrovel.ConvertUOM(pAlignmentXY.Align2Y, g_Dorrovel.m_UnitOfMeasure, "Microns")),
                    pAlignmentXY.Align2Img, iDeviceIndex,
                                                iJunctionIndex, iPinIndex, iViewIndex, cbTwoHeadProber)
                ' When option 6 is on, the head alignment points are also written, flagged True as
                ' head points.
                If ConvertToBoolean(g_OptProber(6)) = True Then
                    g_Dorrovel.SetSequenceAlignments(bTopSeq, True, 1,
                        ConvertToDouble(g_Dorrovel.ConvertUOM(m_AlignHeadsXY.Align1X, g_Dorrovel.m_UnitOfMeasure, "Microns")),
                        ConvertToDouble(g_Dorrovel.ConvertUOM(m_AlignHeadsXY.Align1Y, g_Dorrovel.m_UnitOfMeasure, "Microns")),
                        m_AlignHeadsXY.Align1Img, iDeviceIndex,
                                                    iJunctionIndex, iPinIndex, iViewIndex, cbTwoHeadProber)
                    g_Dorrovel.SetSequenceAlignments(bTopSeq, True, 2,
                        ConvertToDouble(g_Dorrovel.ConvertUOM(m_AlignHeadsXY.Align2X, g_Dorrovel.m_UnitOfMeasure, "Microns")),
                        ConvertToDouble(g_Dorrovel.ConvertUOM(m_AlignHeadsXY.Align2Y, g_Dorrovel.m_UnitOfMeasure, "Microns")),
                        m_AlignHeadsXY.Align2Img, iDeviceIndex,
                                                    iJunctionIndex, iPinIndex, iViewIndex, cbTwoHeadProber)
                End If
            Else
                ' Top sequence. The writes are the same as for the bottom, but bTopSeq is passed
                ' as True.
                If bTopSeq = cbTopSeq Then
                    g_Dorrovel.SetSequenceAlignments(bTopSeq, False, 1,
                        ConvertToDouble(g_Dorrovel.ConvertUOM(pAlignmentXY.Align1X, g_Dorrovel.m_UnitOfMeasure, "Microns")),
                        ConvertToDouble(g_Dorrovel.ConvertUOM(pAlignmentXY.Align1Y, g_Dorrovel.m_UnitOfMeasure, "Microns")),
                        pAlignmentXY.Align1Img, iDeviceIndex,
                                                    iJunctionIndex, iPinIndex, iViewIndex, cbTwoHeadProber)
                    g_Dorrovel.SetSequenceAlignments(bTopSeq, False, 2,
                        ConvertToDouble(g_Dorrovel.ConvertUOM(pAlignmentXY.Align2X, g_Dorrovel.m_UnitOfMeasure, "Microns")),
                        ConvertToDouble(g_Dorrovel.ConvertUOM(pAlignmentXY.Align2Y, g_Dorrovel.m_UnitOfMeasure, "Microns")),
                        pAlignmentXY.Align2Img, iDeviceIndex,
                                                    iJunctionIndex, iPinIndex, iViewIndex, cbTwoHeadProber)
                    If ConvertToBoolean(g_OptProber(6)) = True Then
                        g_Dorrovel.SetSequenceAlignments(bTopSeq, True, 1,
                            ConvertToDouble(g_Dorrovel.ConvertUOM(m_AlignHeadsXY.Align1X, g_Dorrovel.m_UnitOfMeasure, "Microns")),
                            ConvertToDouble(g_Dorrovel.ConvertUOM(m_AlignHeadsXY.Align1Y, g_Dorrovel.m_UnitOfMeasure, "Microns")),
                            m_AlignHeadsXY.Align1Img, iDeviceIndex,
                                                        iJunctionIndex, iPinIndex, iViewIndex, cbTwoHeadProber)
                        g_Dorrovel.SetSequenceAlignments(bTopSeq, True, 2,
                            ConvertToDouble(g_Dorrovel.ConvertUOM(m_AlignHeadsXY.Align2X, g_Dorrovel.m_UnitOfMeasure, "Microns")),
                            ConvertToDouble(g_Dorrovel.ConvertUOM(m_AlignHeadsXY.Align2Y, g_Dorrovel.m_UnitOfMeasure, "Microns")),
                            m_AlignHeadsXY.Align2Img, iDeviceIndex,
                                                        iJunctionIndex, iPinIndex, iViewIndex, cbTwoHeadProber)
                    End If
                End If
            End If
            ' Update Locations mode. Every stored coordinate of the sequence is moved from the old
            ' stored alignment to the current alignment.
            If chkUpdateLocations.Checked = True Then
                Dim bAdded As Boolean
                bAdded = False

                ' Row access to SequencePictures keyed on PictureId. Any failure to build or fetch
                ' the table ends the save with a message.
                objClsBase = New ClsBase(gDatabaseObject, "SequencePictures", "PictureId")
                sQuery = "SELECT * FROM SequencePictures " &
                              "WHERE SeqId = " & g_Sequence.GetId()
                ' SetDataTable must run before GetDataTable, which fills dtRows with the rows
                ' selected here.
                If objClsBase Is Nothing OrElse Not objClsBase.SetDataTable(sQuery) OrElse
                    Not objClsBase.GetDataTable(dtRows) OrElse dtRows Is Nothing Then
                    g_Dorrovel.TreeFormGridEnable(True, 0)
                    DisplayMessage("The sequence pictures could not be read so the " &
                        "realignment did not update any locations.",
                               MsgBoxStyle.Information, "Realign Save", False)
                    Return
                End If

                ' Each picture has two corners. A corner at exactly (0, 0) is left untouched; any
                ' other corner is transformed and then offset.
                For Each dtRowPin In dtRows.Rows
                    ' Despite the LF names, this first pass reads the BackRight corner, converted
                    ' from microns into the current unit.
                    dblLFX = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(dtRowPin.Item("BackRightX")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                    dblLFY = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(dtRowPin.Item("BackRightY")), "Microns", g_Dorrovel.m_UnitOfMeasure))

                    If dblLFX <> 0.0 Or dblLFY <> 0.0 Then
                        ' The back-right corner maps from the old stored points onto
                        ' m_AlignmentXY. The left-front corner below gets the same mapping.
                        AlignXY(dblLFX, dblLFY, dblAlignStoredXInmicrons, dblAlignStoredYInmicrons,
                                                        dblAlign2StoredXInmicrons, dblAlign2StoredYInmicrons,
                                                        m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y, False)
                        dblLFX = dblLFX + m_XYZOffset.XOffset
                        If IsTwoHeadProber() = False Then
                            dblLFY = dblLFY + m_XYZOffset.YOffset
                        End If
                        bAdded = True
                    End If
                    ' BackRight is always written back, even when it was (0, 0). In that case the
                    ' value only makes a unit round trip.
                    dtRowPin.Item("BackRightX") = StringToDouble(g_Dorrovel.ConvertUOM(dblLFX, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                    dtRowPin.Item("BackRightY") = StringToDouble(g_Dorrovel.ConvertUOM(dblLFY, g_Dorrovel.m_UnitOfMeasure, "Microns"))

                    dblLFX = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(dtRowPin.Item("LeftFrontX")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                    dblLFY = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(dtRowPin.Item("LeftFrontY")), "Microns", g_Dorrovel.m_UnitOfMeasure))

                    ' The left-front corner is written back only when it was moved.
                    If dblLFX <> 0.0 Or dblLFY <> 0.0 Then
                        AlignXY(dblLFX, dblLFY, dblAlignStoredXInmicrons, dblAlignStoredYInmicrons,
                                                        dblAlign2StoredXInmicrons, dblAlign2StoredYInmicrons,
                                                        m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y, False)
                        dblLFX = dblLFX + m_XYZOffset.XOffset
                        If IsTwoHeadProber() = False Then
                            dblLFY = dblLFY + m_XYZOffset.YOffset
                        End If
                        dtRowPin.Item("LeftFrontX") = StringToDouble(g_Dorrovel.ConvertUOM(dblLFX, g_Dorrovel.m_UnitOfMeasure, "Microns"))
                        dtRowPin.Item("LeftFrontY") = StringToDouble(g_Dorrovel.ConvertUOM(dblLFY, g_Dorrovel.m_UnitOfMeasure, "Microns"))

                        bAdded = True
                    End If
                    ' bAdded is set before the loop and never reset per row. After the first moved
                    ' corner, every later picture row is also saved.
                    If bAdded = True Then
                        objClsBase.UpdateDataRow(ConvertToString(dtRowPin.Item("PictureId")), dtRowPin.ItemArray)
                    End If
                Next
                g_Dorrovel.SetStatusMessage("Calculating Component Changes....", False)
                ' The component pass runs only when the component data object exists. Otherwise
                ' component positions are left as they were.
                If g_Component IsNot Nothing Then
                    sQuery = "SELECT [Name], CompNetId, X, Y" &
                            " FROM Components WHERE Components.SeqId = " & g_Sequence.GetId()
                    dtComp = New DataTable
                    ' The query selects name, id and X/Y for every component of the current
                    ' sequence.
                    g_Component.ExecuteQuery(sQuery, dtComp)
                    ' If no table comes back, the component grid is restored and the save stops
                    ' before pins. m_AlignmentXY is then left unchanged.
                    If dtComp Is Nothing Then
                        DisplayMessage("No components were found so the " &
                        "realignment did not update any component positions.",
                           MsgBoxStyle.Information, "Relign Save", False)
                        g_Dorrovel.TreeFormGridEnable(True, 1)
                        g_Dorrovel.TreeFormGridUpdate(1, False)
                        Return
                    End If
                    For Each dtRowComponent In dtComp.Rows
                        g_Dorrovel.SetStatusMessage("Updating " & ConvertToString(dtRowComponent.Item("Name")) & " Location", False)
                        Dim mySlot As ProberSlot = GetProberSlot(True)

                        ''set prober location for Comp and pin

                        dblCompX = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(dtRowComponent.Item("X")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                        ' Component X/Y are read from microns into the current unit. A component
                        ' at (0, 0) is skipped, just like picture corners.
                        dblCompY = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(dtRowComponent.Item("Y")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                        If dblCompX <> 0.0 Or dblCompY <> 0.0 Then
                            ' The component position maps from the old stored points onto the
                            ' current alignment, then the prober offset is added.
                            AlignXY(dblCompX, dblCompY, dblAlignStoredXInmicrons, dblAlignStoredYInmicrons,
                                                            dblAlign2StoredXInmicrons, dblAlign2StoredYInmicrons,
                                                            m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y, False)
                            dblCompX = dblCompX + m_XYZOffset.XOffset
                            If IsTwoHeadProber() = False Then
                                dblCompY = dblCompY + m_XYZOffset.YOffset
                            Else
                                dblPinY = dblPinY - m_XYZOffset.YOffset
                            End If
                            ' The converted strings are concatenated straight into the UPDATE. The
                            ' rows are matched by CompNetId.
                            sRBX = g_Dorrovel.ConvertUOM(dblCompX, g_Dorrovel.m_UnitOfMeasure, "Microns")
                            sRBY = g_Dorrovel.ConvertUOM(dblCompY, g_Dorrovel.m_UnitOfMeasure, "Microns")
                            sQuery = "UPDATE Components SET X = " & sRBX &
                                                            ", Y = " & sRBY & " WHERE CompNetId = " &
                                                            ConvertToString(dtRowComponent.Item("CompNetId"))
                            g_Component.ExecuteNonQuery(sQuery, False)
                        End If
                        g_Dorrovel.SetStatusMessage("", False)
                    Next
                    dtComp.Dispose()
                    dtRowComp = Nothing
                End If

                ' The component grid is re-enabled and refreshed. The pin grid stays disabled
                ' while pin rows are rewritten.
                g_Dorrovel.TreeFormGridEnable(True, 1)
                g_Dorrovel.TreeFormGridUpdate(1, False)
                g_Dorrovel.TreeFormGridEnable(False, 2)
                If g_Pin IsNot Nothing Then
                    ' All pins of the sequence's components are selected by joining Pins,
                    ' Components and Sequences on their ids.
                    sQuery = "SELECT Components.Name, Pins.PinId, Pins.Name, Pins.Z1X, Pins.Z1Y, Pins.Z2X, Pins.Z2Y" &
                                 " from Pins, Components, Sequences" &
                                 " WHERE Pins.CompNetId = Components.CompNetId " &
                                     " AND Components.SeqId = Sequences.SeqId" &
                                     " and Sequences.SeqId = " & g_Sequence.GetId()
                    dtPin = New DataTable
                    g_Pin.ExecuteQuery(sQuery, dtPin)
                    ' If no pin table comes back, the pin grid is restored and the save stops. The
                    ' alignment swap at the end is skipped.
                    If dtPin Is Nothing Then
                        DisplayMessage("No pins were found so the " &
                            "realignment did not update any pin positions.",
                                   MsgBoxStyle.Information, "Relign Save", False)
                        g_Dorrovel.TreeFormGridEnable(True, 2)
                        g_Dorrovel.TreeFormGridUpdate(2, False)
                        Return
                    End If
                    'update pin locations
                    For Each dtRowPin In dtPin.Rows
                        ' The status text names the component and the pin. The pin name is read as
                        ' Name_1 because both tables contribute a Name column.
                        g_Dorrovel.SetStatusMessage("Updating " & ConvertToString(dtRowPin.Item("Name")) &
                                                   " Pin " & ConvertToString(dtRowPin.Item("Name_1")) & " Location", False)
                        'update align at 1
                        dblPinX = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(dtRowPin.Item("Z1X")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                        ' Unlike pictures and components, both pin points are always transformed,
                        ' even at (0, 0).
                        dblPinY = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(dtRowPin.Item("Z1Y")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                        ' Point Z1 maps from the old stored points onto the current alignment,
                        ' then the prober offset is added.
                        AlignXY(dblPinX, dblPinY, dblAlignStoredXInmicrons, dblAlignStoredYInmicrons,
                                                        dblAlign2StoredXInmicrons, dblAlign2StoredYInmicrons,
                                                        m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y, False)
                        dblPinX = dblPinX + m_XYZOffset.XOffset
                        If IsTwoHeadProber() = False Then
                            dblPinY = dblPinY + m_XYZOffset.YOffset
                        End If
                        sLFX = g_Dorrovel.ConvertUOM(dblPinX, g_Dorrovel.m_UnitOfMeasure, "Microns")
                        sLFY = g_Dorrovel.ConvertUOM(dblPinY, g_Dorrovel.m_UnitOfMeasure, "Microns")
                        'update align 2
                        dblRBX = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(dtRowPin.Item("Z2X")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                        dblRBY = StringToDouble(g_Dorrovel.ConvertUOM(ConvertToDouble(dtRowPin.Item("Z2Y")), "Microns", g_Dorrovel.m_UnitOfMeasure))
                        ' Point Z2 gets the same mapping and offset as Z1. Both are written in one
                        ' UPDATE keyed on PinId.
                        AlignXY(dblRBX, dblRBY, dblAlignStoredXInmicrons, dblAlignStoredYInmicrons,
                                                        dblAlign2StoredXInmicrons, dblAlign2StoredYInmicrons,
                                                        m_AlignmentXY.Align1X, m_AlignmentXY.Align1Y, m_AlignmentXY.Align2X, m_AlignmentXY.Align2Y, False)
                        dblRBX = dblRBX + m_XYZOffset.XOffset
                        If IsTwoHeadProber() = False Then
                            dblRBY = dblRBY + m_XYZOffset.YOffset
                        End If
                        sRBX = g_Dorrovel.ConvertUOM(dblRBX, g_Dorrovel.m_UnitOfMeasure, "Microns")
                        sRBY = g_Dorrovel.ConvertUOM(dblRBY, g_Dorrovel.m_UnitOfMeasure, "Microns")

                        sQuery = "UPDATE Pins" &
                                " SET Z1X = " & sLFX & ", Z1Y = " & sLFY & ", Z2X = " & sRBX & ", Z2Y = " & sRBY &
                                " WHERE PinId = " & ConvertToString(dtRowPin.Item("PinId"))
                        ' The update runs through g_Signature's ExecuteNonQuery, not g_Pin's.
                        g_Signature.ExecuteNonQuery(sQuery, False)
                    Next
                    g_Dorrovel.SetStatusMessage("", False)
                    dtPin = Nothing
                End If
                g_Dorrovel.TreeFormGridEnable(True, 2)
                g_Dorrovel.TreeFormGridUpdate(2, False)
            Else
                ' In alignment-only mode, only the sequence grid row is refreshed.
                ' SequenceGridDataOnly brackets the update.
                g_Dorrovel.TreeFormGridEnable(True, 0)
                g_Dorrovel.SequenceGridDataOnly(True)
                g_Dorrovel.TreeFormGridUpdate(0, False)
                g_Dorrovel.SequenceGridDataOnly(False)
            End If
            cRowCurrent = Nothing
            ' The set points become the current alignment only now. Every AlignXY call above
            ' therefore used the same previous alignment.
            m_AlignmentXY = m_RealignmentXY
            ' The aligned indicator is always refreshed for the top side. EnableTabs re-enables
            ' the tabs.
            g_Dorrovel.IndicateAlignedOrNot(cbTopSeq)
            EnableTabs()
        Catch oExcept As Exception
            ' On any exception, all three grids are re-enabled. Rows already written stay changed.
            DisplayException(oExcept)
            g_Dorrovel.TreeFormGridEnable(True, 2)
            g_Dorrovel.TreeFormGridEnable(True, 1)
            g_Dorrovel.TreeFormGridEnable(True, 0)
        Finally
            ' Finally runs on every exit, including the early returns, so the wait cursor is
            ' always cleared.
            g_Dorrovel.Cursor = Cursors.Default
        End Try
    End Sub
#End Region

#End Region

#End Region

End Class
