Imports HWVDBDatabase

Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills each cell's dtSigData in two queries. First it takes the cell's pin rows for the
    ''' selected scans and picks the Nth distinct RangeId. Then it copies every row of that range
    ''' into a fresh table owned by the cell. The realtime timer is switched off here and this
    ''' method does not turn it back on.
    ''' </summary>
    Private Sub SetSignatureData()
        Try

            Dim drCurrentRow As DataRow() 'Specified Row
            Dim dr As DataRow = Nothing
            Dim iCount As Integer
            Dim iCountNow As Integer
            Dim dtCurrentSig As DataTable

            Dim iRange As Long
            Dim iRangeNow As Long
            Dim sSigCaption As String
            Dim sScanIds As String
            Dim sFilter As String
            Dim sSort As String
            Dim iNumberSignatures As Integer
            Dim iIndex As Integer
            Dim iCell As Integer
            Dim pic As PictureBox

            ' The early returns for an empty scan selection below must clear the guard themselves,
            ' because they leave before the shared reset at the end.
            If m_bSettingSignatures Then Exit Sub
            m_bSettingSignatures = True
            timerSignatureRealtime.Enabled = False

            If Not m_RangeMode Then 'Pin Mode

                iNumberSignatures = m_SignaturesSig

                sScanIds = GetSelectedScanIds()
                If sScanIds Is Nothing Then m_bSettingSignatures = False : Exit Sub
                If sScanIds = "" Then m_bSettingSignatures = False : Exit Sub

                For iIndex = 0 To iNumberSignatures - 1
                    ' This reduces to iIndex + 1 + (VBar.Value - 1) × m_SignaturesSig, so each
                    ' scroll step is a page of pins. With 4 cells and VBar.Value 2, cells 0 to 3
                    ' show pins 5 to 8.
                    sSigCaption = ConvertToString(iIndex + VBar.Value + (VBar.Value - 1) * (m_SignaturesSig - 1))

                    g_Dorrovel.SetStatusMessage("Getting Signature For Pin " + sSigCaption + "...", False)

                    ' With no source table the cell is skipped and keeps whatever data it had
                    ' before.
                    If m_dtCompSigData Is Nothing Then
                        Continue For
                    End If

                    ' sScanIds is already parenthesised, for example "(3, 7)", and the pin number
                    ' is inserted unquoted, so PinNumber must compare as a number.
                    sFilter = "CompScanId IN " + sScanIds + " AND PinNumber = " + sSigCaption
                    sSort = "RangeNumber ASC"

                    drCurrentRow = m_dtCompSigData.Select(sFilter, sSort)

                    ' Clone copies only the schema, so ImportRow is needed to carry the matching
                    ' rows into the working table.
                    dtCurrentSig = m_dtCompSigData.Clone()

                    For Each dr In drCurrentRow
                        dtCurrentSig.ImportRow(dr)
                        dr = Nothing
                    Next

                    drCurrentRow = Nothing

                    If Not dtCurrentSig Is Nothing Then
                        If dtCurrentSig.Rows.Count > 0 Then
                            iCountNow = 0
                            iRange = -1
                            iRangeNow = -1
                            iCount = 0

                            ' Counts distinct RangeIds in RangeNumber order and stops at the
                            ' HBar.Value-th one by pushing iCountNow past the end. For RangeIds
                            ' 11, 11, 14, 20 with HBar.Value 2, the result is 14. If HBar.Value
                            ' exceeds the number of ranges, iRangeNow ends as -1. Rows of one
                            ' range must be adjacent after the sort, or that range is counted
                            ' twice.
                            Do While iCountNow < dtCurrentSig.Rows.Count
                                iRangeNow = ConvertToLong(dtCurrentSig.Rows(iCountNow)("RangeId"))
                                If iRangeNow <> iRange Then
                                    iCount += 1
                                    iRange = iRangeNow
                                End If
                                If iCount = HBar.Value Then
                                    iCountNow = dtCurrentSig.Rows.Count
                                Else
                                    iRangeNow = -1
                                End If
                                iCountNow += 1
                            Loop
                        Else
                            iRangeNow = -1
                        End If


                        ' The pin-filtered table was only needed to find the range, so it is
                        ' discarded before the range query.
                        dtCurrentSig.Clear()
                        dtCurrentSig.Dispose()
                        dtCurrentSig = Nothing

                    Else

                        iRangeNow = -1

                    End If

                    g_Dorrovel.SetStatusMessage("Getting Signature For Range " + iRangeNow.ToString() + "...", False)
                    ' This second query has no pin filter: it takes every row of the chosen range
                    ' across the selected scans. When no range matched, the filter asks for
                    ' RangeId = -1.
                    sFilter = "CompScanId IN " + sScanIds + " AND RangeId = " + iRangeNow.ToString
                    sSort = "RangeNumber ASC"

                    drCurrentRow = m_dtCompSigData.Select(sFilter, sSort)

                    dtCurrentSig = m_dtCompSigData.Clone()

                    For Each dr In drCurrentRow
                        dtCurrentSig.ImportRow(dr)
                        dr = Nothing
                    Next

                    drCurrentRow = Nothing

                    ' The cell owns its table, so the previous one is cleared and disposed before
                    ' being replaced.
                    If Not m_Signatures(iIndex).dtSigData Is Nothing Then
                        m_Signatures(iIndex).dtSigData.Clear()
                        m_Signatures(iIndex).dtSigData.Dispose()
                        m_Signatures(iIndex).dtSigData = Nothing
                    End If
                    m_Signatures(iIndex).dtSigData = dtCurrentSig

                    If m_Signatures(iIndex).sig Is Nothing = False Then
                        m_Signatures(iIndex).sig.ContextMenu = SigContextMenu
                    End If
                    ' Any hardware reading held by the cell is dropped whenever stored data is
                    ' loaded into it.
                    m_Signatures(iIndex).HardwareSig = Nothing
                    m_Signatures(iIndex).HardwareSet = False

                Next

            Else 'Range Mode

                iNumberSignatures = m_SignaturesSig

                sScanIds = GetSelectedScanIds()
                If sScanIds Is Nothing Then m_bSettingSignatures = False : Exit Sub
                If sScanIds = "" Then m_bSettingSignatures = False : Exit Sub

                For iIndex = 0 To iNumberSignatures - 1

                    If m_SigColumns > 0 Then
                        ' Int of a floating division floors the result, so each block of
                        ' m_SigColumns cells shares one pin. With 3 columns, 2 rows and VBar.Value
                        ' 1, cells 0 to 2 get pin 1 and cells 3 to 5 get pin 2. VBar.Value 2 gives
                        ' pins 3 and 4.
                        sSigCaption = ConvertToString(Int(iIndex / m_SigColumns) + (VBar.Value - 1) * m_SigRows + 1)
                    Else
                        sSigCaption = "0"
                    End If

                    g_Dorrovel.SetStatusMessage("Getting Signature For Pin " + sSigCaption + "..", False)

                    If m_dtCompSigData Is Nothing Then
                        Continue For
                    End If

                    sFilter = "CompScanId IN " + sScanIds + " AND PinNumber = " + sSigCaption
                    sSort = "RangeNumber ASC"

                    drCurrentRow = m_dtCompSigData.Select(sFilter, sSort)

                    dtCurrentSig = m_dtCompSigData.Clone()

                    For Each dr In drCurrentRow
                        dtCurrentSig.ImportRow(dr)
                        dr = Nothing
                    Next

                    drCurrentRow = Nothing

                    If Not dtCurrentSig Is Nothing Then
                        If dtCurrentSig.Rows.Count > 0 Then
                            iCountNow = 0
                            iRange = -1
                            iRangeNow = -1
                            iCount = 0

                            Do While iCountNow < dtCurrentSig.Rows.Count
                                iRangeNow = ConvertToLong(dtCurrentSig.Rows(iCountNow)("RangeId"))
                                If iRangeNow <> iRange Then
                                    iCount += 1
                                    iRange = iRangeNow
                                End If
                                ' The column picks the range ordinal, and each HBar step moves by
                                ' a full row of columns. With 3 columns and HBar.Value 2, cell 4
                                ' wants the 5th distinct range (4 Mod 3 + 1 + 3).
                                If iCount = (iIndex Mod m_SigColumns) + 1 + (HBar.Value - 1) * m_SigColumns Then
                                    iCountNow = dtCurrentSig.Rows.Count
                                Else
                                    iRangeNow = -1
                                End If
                                iCountNow += 1
                            Loop

                        Else
                            iRangeNow = -1
                        End If


                        dtCurrentSig.Clear()
                        dtCurrentSig.Dispose()
                        dtCurrentSig = Nothing

                    Else

                        iRangeNow = -1

                    End If

                    g_Dorrovel.SetStatusMessage("Getting Signature For Range " + iRangeNow.ToString() + "...", False)
                    sFilter = "CompScanId IN " + sScanIds + " AND RangeId = " + iRangeNow.ToString
                    sSort = "RangeNumber ASC"

                    drCurrentRow = m_dtCompSigData.Select(sFilter, sSort)

                    dtCurrentSig = m_dtCompSigData.Clone()

                    For Each dr In drCurrentRow
                        dtCurrentSig.ImportRow(dr)
                        dr = Nothing
                    Next

                    drCurrentRow = Nothing

                    If Not m_Signatures(iIndex).dtSigData Is Nothing Then
                        m_Signatures(iIndex).dtSigData.Clear()
                        m_Signatures(iIndex).dtSigData.Dispose()
                        m_Signatures(iIndex).dtSigData = Nothing
                    End If
                    m_Signatures(iIndex).dtSigData = dtCurrentSig

                    If m_Signatures(iIndex).sig Is Nothing = False Then
                        m_Signatures(iIndex).sig.ContextMenu = SigContextMenu
                    End If
                    m_Signatures(iIndex).HardwareSig = Nothing
                    m_Signatures(iIndex).HardwareSet = False

                Next


            End If

            ' Each child of panelSig is taken as a PictureBox. Invalidate queues a repaint so the
            ' newly loaded data gets drawn.
            For Each pic In panelSig.Controls
                pic.Invalidate()
            Next

        Catch ex As Exception
            DisplayException(ex)
        End Try

        ' This reset runs after the Catch as well, so a failed load does not leave the guard set.
        m_bSettingSignatures = False
        g_Dorrovel.SetStatusMessage("", False)

    End Sub

    ''' <summary>
    ''' Builds a one-line label from a range row. For Name "12 ", RangeNumber 3, Voltage 5,
    ''' Resistance 100 and Frequency 60, the label is "P12  R3  5100-60". Voltage and resistance are
    ''' joined with no separator, and a missing row gives "No Data".
    ''' </summary>
    Private Function BuildSigCaption(ByVal dr As DataRow) As String
        Dim sCaption As String = ""

        Try


            If Not dr Is Nothing = True Then
                sCaption = "P" + RTrim(ConvertToString(dr("Name"))) + "  R" + ConvertToString(dr("RangeNumber")) + "  " + _
                ConvertToString(dr("Voltage")) + ConvertToString(dr("Resistance")) + "-" + ConvertToString(dr("Frequency"))
            Else
                sCaption = "No Data"
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try

        Return sCaption

    End Function

    ''' <summary>
    ''' Decides from the selected tab whether the stored data hides the graticule, then draws it
    ''' centred in the picture box. Tabs 3, 4 and any unlisted tab always draw.
    ''' </summary>
    Public Sub DrawGraticule(ByVal p As PictureBox, ByVal g As Graphics, Optional ByVal drRange As DataRow = Nothing)

        Dim bHideGraticule As Boolean = False
        Dim dr As DataRow = Nothing
        Dim dt As DataTable = Nothing
        Dim dc As DataColumn
        Dim iStartDigit As Integer = 1
        Dim iIndex As Integer

        Try

            Select Case TabControl.SelectedIndex
                Case 0

                    If Not (m_Signatures Is Nothing) Then
                        iStartDigit = 1
                        ' Names longer than 4 characters use two trailing digits as the cell
                        ' number, otherwise one. For example, "pic7" gives 7 and "pic12" gives 12.
                        If p.Name.Length > 4 Then
                            iStartDigit = 2
                        End If

                        iIndex = ConvertToInteger(Strings.Right(p.Name, iStartDigit))

                        ' An out-of-range number leaves the graticule visible instead of failing.
                        If iIndex < LBound(m_Signatures) Or iIndex > UBound(m_Signatures) Then
                        Else
                            If Not (m_Signatures(iIndex).dtSigData Is Nothing) Then
                                If Not m_Signatures(iIndex).dtSigData.Rows.Count <= 0 Then
                                    bHideGraticule = ConvertToBoolean(m_Signatures(iIndex).dtSigData.Rows(0)("GetImage"))
                                End If
                            End If
                        End If
                    End If


                ' The null check is made on m_Signatures, but the bounds and data come from
                ' m_SigsTS. An out-of-range number here skips drawing entirely.
                Case 2

                    If Not (m_Signatures Is Nothing) Then
                        iStartDigit = 1
                        If p.Name.Length > 4 Then
                            iStartDigit = 2
                        End If

                        iIndex = ConvertToInteger(Strings.Right(p.Name, iStartDigit))

                        If iIndex < LBound(m_SigsTS) Or iIndex > UBound(m_SigsTS) Then
                            Exit Sub
                        Else
                            If iIndex < LBound(m_SigsTS) Or iIndex > UBound(m_SigsTS) Then
                            Else
                                If Not (m_SigsTS(iIndex).dtSigData Is Nothing) Then
                                    If Not m_SigsTS(iIndex).dtSigData.Rows.Count <= 0 Then
                                        bHideGraticule = ConvertToBoolean(m_SigsTS(iIndex).dtSigData.Rows(0)("GetImage"))
                                    End If
                                End If
                            End If
                        End If
                    End If


                Case 3


                Case 4


                Case 5

                    ' Without a range row, the pin's current row decides. Otherwise the pin is
                    ' looked up by the range row's PinId.
                    If drRange Is Nothing Then
                        g_Pin.GetCurrentDataRow(dr)
                    Else
                        g_Pin.GetDataTable(dt)
                        g_Pin.GetDataRow(ConvertToString(drRange("PinId")), dr)
                    End If

                    If Not (dr Is Nothing) Then
                        bHideGraticule = ConvertToBoolean(dr("GetImage"))
                    End If

            End Select

            If bHideGraticule Then Exit Sub

            ' The option value is read as an ARGB integer.
            m_PenGraticule.Color = Color.FromArgb(ConvertToInteger(g_OptColor(3)))

            ' The graticule spans 70% of the picture width. A 200-pixel-wide box gives a width of
            ' 140 centred at x = 100.
            m_GraticuleWidth = ConvertToInteger(p.Width * 0.7)
            m_GraticuleHeight = ConvertToInteger(m_GraticuleWidth * Ratio)
            m_VCenter = ConvertToInteger(p.Height / 2)
            m_HCenter = ConvertToInteger(p.Width / 2)

            ' Only the exact string "True" enables the drawing.
            If g_OptSignature(3) = "True" Then
                Dim iHalfTic As Integer
                ' Tick half-length is 1/60 of the graticule width, for example about 2 pixels for
                ' a width of 140.
                iHalfTic = ConvertToInteger(m_GraticuleWidth / 60)

                g.DrawLine(m_PenGraticule, m_HCenter, m_VCenter - iHalfTic, m_HCenter, m_VCenter + iHalfTic)        'vertical center line
                g.DrawLine(m_PenGraticule, m_HCenter - iHalfTic, m_VCenter, m_HCenter + iHalfTic, m_VCenter)        'horizontal center
                g.DrawLine(m_PenGraticule, m_HCenter - iHalfTic, ConvertToInteger(m_VCenter - (m_GraticuleHeight / 2)), m_HCenter + iHalfTic, ConvertToInteger(m_VCenter - (m_GraticuleHeight / 2)))             'top
                ' The top and bottom marks also get a short stub pointing inward, of twice the
                ' tick half-length.
                g.DrawLine(m_PenGraticule, m_HCenter, ConvertToInteger(m_VCenter - (m_GraticuleHeight / 2)), m_HCenter, ConvertToInteger(m_VCenter - (m_GraticuleHeight / 2)) + (2 * iHalfTic))             'top
                g.DrawLine(m_PenGraticule, m_HCenter - iHalfTic, ConvertToInteger(m_VCenter + (m_GraticuleHeight / 2)), m_HCenter + iHalfTic, ConvertToInteger(m_VCenter + (m_GraticuleHeight / 2)))             'bottom
                g.DrawLine(m_PenGraticule, m_HCenter, ConvertToInteger(m_VCenter + (m_GraticuleHeight / 2)), m_HCenter, ConvertToInteger(m_VCenter + (m_GraticuleHeight / 2)) - (2 * iHalfTic))             'bottom

                Dim i As Integer
                Dim iHalfWidth As Integer
                ' Ticks are spaced at 1/8 of the width, so the fourth tick on each side lands at
                ' the graticule's outer edge (about ±70 pixels for a width of 140).
                iHalfWidth = ConvertToInteger(m_GraticuleWidth / 8)

                For i = 1 To 4
                    g.DrawLine(m_PenGraticule, m_HCenter - (i * iHalfWidth), m_VCenter - iHalfTic, m_HCenter - (i * iHalfWidth), m_VCenter + iHalfTic)
                Next
                ' A short inward horizontal stub marks the leftmost edge; the right edge gets the
                ' mirror stub below.
                g.DrawLine(m_PenGraticule, m_HCenter - (4 * iHalfWidth), m_VCenter, m_HCenter - (4 * iHalfWidth) + iHalfTic, m_VCenter)

                For i = 1 To 4
                    g.DrawLine(m_PenGraticule, m_HCenter + (i * iHalfWidth), m_VCenter - iHalfTic, m_HCenter + (i * iHalfWidth), m_VCenter + iHalfTic)
                Next
                g.DrawLine(m_PenGraticule, m_HCenter + (4 * iHalfWidth), m_VCenter, m_HCenter + (4 * iHalfWidth) - iHalfTic, m_VCenter)

            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Joins column 1 of each selected list item, each taken as a DataRowView, into the "(a, b)"
    ''' form used by the IN filters. For example, selected ids 3 and 7 give "(3, 7)". Values are not
    ''' quoted. With nothing selected it returns Nothing, which SetSignatureData treats as nothing
    ''' to load.
    ''' </summary>
    Private Function GetSelectedScanIds() As String
        Dim sScanIds As String = Nothing
        Dim drv As DataRowView

        Try

            For Each drv In lstScans.SelectedItems

                If sScanIds Is Nothing Then
                    sScanIds = ConvertToString(drv(1))
                Else
                    sScanIds = sScanIds + ", " + ConvertToString(drv(1))
                End If

            Next
            If Not (sScanIds Is Nothing) Then
                sScanIds = "(" + sScanIds + ")"
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try

        Return sScanIds

    End Function


End Class
