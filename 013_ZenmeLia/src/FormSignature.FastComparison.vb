Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

#Region "Private Member Variables"

#End Region

#Region " Comparison Functions "

    ''' <summary>
    ''' Dispatches one comparison by mode and instrument settings and returns whatever the chosen
    ''' routine returns. A True bMinMax forces range comparison whatever mode is set; otherwise
    ''' field 11 of the tab-separated general defaults picks Component/Net, Pin or Range. In each
    ''' branch the local routine runs when tracking is on or all four external inputs are off, so
    ''' tracking wins even with externals on. The external routine needs at least one listed feature
    ''' and one enabled external input.
    ''' </summary>
    Private Function DoComparisonFast(ByVal lCompNetId As Long, ByVal bMinMax As Boolean, ByVal lScanId As Long, ByVal sSerialNumber As String) As Double

        Dim drSequence As DataRow = Nothing

        Dim arrDefaults() As String

        Dim ex As Exception

        Try

            ' The mode text is field 11. A defaults string with fewer than twelve tab-separated
            ' fields raises IndexOutOfRangeException, which the Catch turns into a displayed error
            ' and a return of 0.
            arrDefaults = Split(g_Defaults.GetGeneralDefaults, vbTab)

            ' The sequence flags EnableTracker and EnableExternal1 to EnableExternal4 steer every
            ' branch below, so the current sequence row must be set before this call.
            g_Sequence.GetCurrentDataRow(drSequence)

            'Compare Component or Net
            If bMinMax = True Then
                'Check if external
                If (ConvertToBoolean(drSequence("EnableTracker")) = True) Or _
                   (ConvertToBoolean(drSequence("EnableExternal1")) = False And ConvertToBoolean(drSequence("EnableExternal2")) = False And ConvertToBoolean(drSequence("EnableExternal3")) = False And ConvertToBoolean(drSequence("EnableExternal4")) = False) Then

                    Return DoRangeComparisonFast(lCompNetId, bMinMax, lScanId, sSerialNumber)

                ElseIf (GetNFSAFeature() Or GetL3ScopeFeature() Or GetEMEFeature() Or GetAccessRFFeature() Or GetNIScopeFeature() Or GetWorkstationSDKFeature() Or GetPrototypeFeature()) AndAlso (ConvertToBoolean(drSequence("EnableExternal1")) = True Or ConvertToBoolean(drSequence("EnableExternal2")) = True Or ConvertToBoolean(drSequence("EnableExternal3")) = True Or ConvertToBoolean(drSequence("EnableExternal4")) = True) Then

                    ' This branch is reached only with tracking off and at least one external
                    ' input on. When none of the listed features is present, the function
                    ' returns 999, as the Pin and Range cases do in that state.
                    Return DoExternalRangeComparisonFast(lCompNetId, bMinMax, lScanId)

                Else

                    'Return 999 if external is disabled
                    Return 999

                End If

            Else

                ' Mode text other than the three cases matches nothing, and the function reaches
                ' End Function returning 0.
                Select Case arrDefaults(11)
                    Case "Component/Net"

                        'Check if external
                        If (ConvertToBoolean(drSequence("EnableTracker")) = True) Or _
                           (ConvertToBoolean(drSequence("EnableExternal1")) = False And ConvertToBoolean(drSequence("EnableExternal2")) = False And ConvertToBoolean(drSequence("EnableExternal3")) = False And ConvertToBoolean(drSequence("EnableExternal4")) = False) Then

                            Return DoCompNetComparisonFast(lCompNetId, lScanId, sSerialNumber)

                        ElseIf (GetNFSAFeature() Or GetAccessRFFeature() Or GetL3ScopeFeature() Or GetEMEFeature() Or GetNIScopeFeature() Or GetWorkstationSDKFeature() Or GetPrototypeFeature()) AndAlso (ConvertToBoolean(drSequence("EnableExternal1")) = True Or ConvertToBoolean(drSequence("EnableExternal2")) = True Or ConvertToBoolean(drSequence("EnableExternal3")) = True Or ConvertToBoolean(drSequence("EnableExternal4")) = True) Then

                            ' As in the bMinMax path, externals on with no listed feature
                            ' returns 999.
                            Return DoExternalCompNetComparisonFast(lCompNetId, lScanId)

                        Else

                            'Return 999 if external is disabled
                            Return 999

                        End If

                    ' This case tests the feature flags alone first, and every combination of
                    ' flags ends in an explicit Return.
                    Case "Pin"

                        'Check if external
                        If (ConvertToBoolean(drSequence("EnableTracker")) = True) Or _
                           (ConvertToBoolean(drSequence("EnableExternal1")) = False And ConvertToBoolean(drSequence("EnableExternal2")) = False And ConvertToBoolean(drSequence("EnableExternal3")) = False And ConvertToBoolean(drSequence("EnableExternal4")) = False) Then

                            Return DoPinComparisonFast(lCompNetId, lScanId, sSerialNumber)

                        ElseIf (GetNFSAFeature() Or GetAccessRFFeature() Or GetL3ScopeFeature() Or GetEMEFeature() Or GetNIScopeFeature() Or GetWorkstationSDKFeature() Or GetPrototypeFeature()) Then

                            If (ConvertToBoolean(drSequence("EnableExternal1")) = True Or ConvertToBoolean(drSequence("EnableExternal2")) = True Or ConvertToBoolean(drSequence("EnableExternal3")) = True Or ConvertToBoolean(drSequence("EnableExternal4")) = True) Then
                                Return DoExternalPinComparisonFast(lCompNetId, lScanId)

                            Else

                                'Return 999 if external is disabled
                                Return 999

                            End If

                        Else

                            'Return 999 if external is disabled
                            Return 999

                        End If

                    Case "Range"

                        'Check if external
                        If (ConvertToBoolean(drSequence("EnableTracker")) = True) Or _
                           (ConvertToBoolean(drSequence("EnableExternal1")) = False And ConvertToBoolean(drSequence("EnableExternal2")) = False And ConvertToBoolean(drSequence("EnableExternal3")) = False And ConvertToBoolean(drSequence("EnableExternal4")) = False) Then

                            ' bMinMax is passed through unchanged, so on this path it is always
                            ' False.
                            Return DoRangeComparisonFast(lCompNetId, bMinMax, lScanId, sSerialNumber)

                        ElseIf (GetNFSAFeature() Or GetAccessRFFeature() Or GetL3ScopeFeature() Or GetEMEFeature() Or GetNIScopeFeature() Or GetWorkstationSDKFeature() Or GetPrototypeFeature()) Then

                            If (ConvertToBoolean(drSequence("EnableExternal1")) = True Or ConvertToBoolean(drSequence("EnableExternal2")) = True Or ConvertToBoolean(drSequence("EnableExternal3")) = True Or ConvertToBoolean(drSequence("EnableExternal4")) = True) Then

                                Return DoExternalRangeComparisonFast(lCompNetId, bMinMax, lScanId)

                            Else

                                'Return 999 if external is disabled
                                Return 999

                            End If

                        Else

                            'Return 999 if external is disabled
                            Return 999

                        End If

                End Select

            End If

        Catch ex

            ' Errors are shown and not rethrown; the caller then receives 0.
            DisplayException(ex)

        End Try

    End Function

    ''' <summary>
    ''' Scores one component or net of scan lScanId in three phases. First it picks, from the rows
    ''' of m_dtStoredScan, the stored scan whose worst signature score is lowest, using the cached
    ''' m_dtStoredScanSig. Then it selects the pins to check: all pins in component mode, or in net
    ''' mode the TopPin or BottomPin set for the current side. Finally it compares each pin
    ''' signature with the kept scan's signature for the same range, writes score, depth, open flag
    ''' and reference SigId to each signature record, and returns the result of
    ''' UpdateScanFromSignatures.
    ''' </summary>
    Private Function DoCompNetComparisonFast(ByVal lCompNetId As Long, ByVal lScanId As Long, ByVal sSerialNumber As String) As Double

        Dim drComponent As DataRow = Nothing
        Dim drSequence As DataRow = Nothing
        Dim drRange As DataRow

        Dim dtSignature As DataTable
        Dim dtSigReference As DataTable
        Dim dtPins As DataTable
        Dim dtRange As DataTable

        Dim dCurrentScore As Double
        Dim dCurrentDepth As Double

        Dim iCurrentScore As Integer
        Dim iCurrentDepth As Integer
        Dim iKeptScore As Integer
        Dim iKeptDepth As Integer
        Dim iMaxScore As Integer
        Dim iMinDepth As Integer

        Dim lKeptScanId As Long  '//Best Scan for this net as far
        Dim lTrackerSigId As Long
        Dim lCompareSigId As Long

        Dim sQuery As String

        Dim drPin As DataRow
        Dim drSig As DataRow
        Dim drSigRef As DataRow
        Dim drScore As DataRow

        Dim bVerticalOpen As Boolean
        Dim bFound As Boolean

        Dim ex As Exception

        Try

            ' Both rows are read once. drComponent supplies the status text, and in net mode it is
            ' replaced by a lookup of lCompNetId.
            g_Sequence.GetCurrentDataRow(drSequence)

            g_Component.GetCurrentDataRow(drComponent)

            ' 3000 and 30000 are the score and depth given to a range that cannot be compared.
            ' iKeptScore starts at 3000, so the first stored scan scoring 3000 or less is kept.
            iMaxScore = 3000
            iMinDepth = 30000
            iKeptScore = 3000
            iKeptDepth = 30000
            lKeptScanId = 0

            ' Every signature of this scan on any pin of lCompNetId, with the range Tolerance
            ' needed by CompareSignature and the GetImage flag that chooses picture or trace
            ' comparison.
            sQuery = "SELECT Horizontal, Vertical, Picture, GetImage, SigId, Signatures.RangeId, Tolerance FROM Signatures INNER JOIN Ranges ON Ranges.RangeId = Signatures.RangeId INNER JOIN Pins ON Pins.PinId = Ranges.PinId WHERE Signatures.ScanId = " & lScanId.ToString & " AND Pins.CompNetId = " & ConvertToString(lCompNetId)
            dtSignature = New DataTable
            g_Signature.ExecuteQuery(sQuery, dtSignature)

            'Create a data table of the current scan so that the is no repetative database accesses
            dtSigReference = m_dtStoredScanSig

            'Get Next Scan
            'Try getting needed signatures from the multiple scans stored in m_dtStoredScan
            If Not m_dtStoredScan Is Nothing Then

                'Get all good scans for the component/net
                For Each drScore In m_dtStoredScan.Rows

                    g_Dorrovel.SetStatusMessage("Comparing (Component/Net Depth) " & ConvertToString(drComponent("Name")), False)
                    ' For each stored scan the worst case is sought, so the running maximum starts
                    ' below any real score. A scan with no signatures keeps -999 and always passes
                    ' the keep test below.
                    iMaxScore = -999
                    iMinDepth = 0

                    If Not dtSignature Is Nothing Then

                        For Each drSig In dtSignature.Rows
                            ' bFound records whether any cached reference matched. Each match is
                            ' found by a full pass over dtSigReference, and duplicate rows with
                            ' the same RangeId and CompScanId are each compared.
                            bFound = False
                            If Not dtSigReference Is Nothing Then
                                If dtSigReference.Rows.Count > 0 Then
                                    For Each drSigRef In dtSigReference.Rows

                                        'Find corresponding sig
                                        If (ConvertToString(drSigRef("RangeId")) = ConvertToString(drSig("RangeId"))) And (ConvertToString(drSigRef("CompScanId")) = ConvertToString(drScore("CompScanId"))) Then

                                            bFound = True

                                            ' Picture signatures are scored by CompareImage, which
                                            ' needs the range row for its graphical spec. Its
                                            ' Double score and depth are converted to Integer
                                            ' before the comparison.
                                            If ConvertToBoolean(drSig("GetImage")) = True Then

                                                'Get range for graphical spec
                                                sQuery = "SELECT * FROM Ranges WHERE RangeId = " & ConvertToString(drSig("RangeId"))
                                                dtRange = New DataTable
                                                g_Range.ExecuteQuery(sQuery, dtRange)

                                                If Not dtRange Is Nothing Then

                                                    If dtRange.Rows.Count > 0 Then

                                                        drRange = dtRange.Rows(0)

                                                        CompareImage(ConvertToByteArray(drSig("Picture")), _
                                                                     ConvertToByteArray(drSigRef("Picture")), _
                                                                     drRange, _
                                                                     dCurrentScore, dCurrentDepth)

                                                        iCurrentScore = ConvertToInteger(dCurrentScore)
                                                        iCurrentDepth = ConvertToInteger(dCurrentDepth)

                                                        ' The test is strictly greater, so on equal scores
                                                        ' the depth of the first signature to reach that
                                                        ' score is kept.
                                                        If iCurrentScore > iMaxScore Then
                                                            iMaxScore = iCurrentScore
                                                            iMinDepth = iCurrentDepth
                                                        End If

                                                    End If 'If dtRange.Rows.Count > 0 Then

                                                End If 'If Not dtRange Is Nothing Then

                                                dtRange.Clear()
                                                dtRange.Dispose()
                                                dtRange = Nothing

                                            Else

                                                ' Trace signatures compare the Horizontal data
                                                ' within the range's Tolerance and give an Integer
                                                ' score and depth directly.
                                                CompareSignature(ConvertToByteArray(drSig("Horizontal")), _
                                                                 ConvertToByteArray(drSigRef("Horizontal")), _
                                                                 ConvertToInteger(drSig("Tolerance")), _
                                                                 iCurrentScore, iCurrentDepth)

                                                If iCurrentScore > iMaxScore Then
                                                    iMaxScore = iCurrentScore
                                                    iMinDepth = iCurrentDepth
                                                End If

                                            End If

                                        End If 'If (ConvertToString(drSigRef("RangeId")) = ConvertToString(drSig("RangeId"))) And (ConvertToString(drSigRef("CompScanId")) = ConvertToString(drScore("CompScanId"))) Then

                                    Next 'For Each drSigRef In dtSigReference.Rows

                                End If 'If dtSigReference.Rows.Count > 0 Then

                            End If 'If Not dtSigReference Is Nothing Then

                            ' A signature with no reference in this stored scan resets the running
                            ' result to 3000/30000, discarding higher scores from earlier
                            ' signatures. A later signature can raise it again only by scoring
                            ' above 3000.
                            If bFound = False Then
                                iMaxScore = 3000
                                iMinDepth = 30000
                            End If

                        Next 'For Each drSig In dtSignature.Rows

                    End If 'If Not dtSignature Is Nothing Then

                    ' Lower is better here: the scan whose worst signature scored least is kept,
                    ' and <= lets a later scan replace an equal one. Example: stored scans scoring
                    ' 120, 80 and 80 keep the third, with score 80.
                    If iMaxScore <= iKeptScore Then
                        iKeptScore = iMaxScore
                        iKeptDepth = iMinDepth
                        lKeptScanId = ConvertToLong(drScore("CompScanId"))
                    End If

                Next 'For Each drScore in m_dtStoredScan.Rows

            End If 'If Not m_dtStoredScan Is Nothing Then

            ' dtSignature is released before the pin phase, which queries the signatures again pin
            ' by pin.
            dtSignature.Clear()
            dtSignature.Dispose()
            dtSignature = Nothing

            'Now use the good scan identified for this net/component as a reference to get the other Pins 
            If ConvertToString(drSequence("Type")) = "Components" Then

                ' Component mode checks every pin of the component, in OrderNumber order.
                sQuery = "SELECT PinNumber, PinId, GetImage FROM Pins WHERE CompNetId = " & ConvertToString(lCompNetId) & " ORDER BY OrderNumber"

            Else

                ' Net mode looks up lCompNetId through g_Component and limits the pins to the
                ' side's TopPin or BottomPin, where the text All means no limit.
                If g_Component Is Nothing Then
                    Return 0 'Don't do the comparison and return a score of 0
                Else
                    g_Component.GetDataRow(lCompNetId.ToString, drComponent)
                End If

                If drComponent Is Nothing Then
                    Return 0 'Don't do the comparison and return a score of 0
                Else

                    ' Any Side other than Top, including an empty one, uses BottomPin.
                    If ConvertToString(drSequence("Side")) = "Top" Then

                        If ConvertToString(drComponent("TopPin")) = "All" Then
                            sQuery = "SELECT PinNumber, PinId, GetImage FROM Pins WHERE CompNetId = " & ConvertToString(lCompNetId) & " ORDER BY OrderNumber"
                        Else
                            sQuery = "SELECT PinNumber, PinId, GetImage FROM Pins WHERE CompNetId = " & ConvertToString(lCompNetId) & " AND PinNumber = " & ConvertToString(drComponent("TopPin")) & " ORDER BY OrderNumber"
                        End If

                    Else

                        If ConvertToString(drComponent("BottomPin")) = "All" Then
                            sQuery = "SELECT PinNumber, PinId, GetImage FROM Pins WHERE CompNetId = " & ConvertToString(lCompNetId) & " ORDER BY OrderNumber"
                        Else
                            sQuery = "SELECT PinNumber, PinId, GetImage FROM Pins WHERE CompNetId = " & ConvertToString(lCompNetId) & " AND PinNumber = " & ConvertToString(drComponent("BottomPin")) & " ORDER BY OrderNumber"
                        End If

                    End If

                End If

            End If

            ' One row per selected pin. Each pin's signatures are then fetched with a narrower
            ' query, so the pin's worst score is known before any of its records is written.
            dtPins = New DataTable
            g_Pin.ExecuteQuery(sQuery, dtPins)

            If Not dtPins Is Nothing Then

                For Each drPin In dtPins.Rows

                    ' These start below any real score and below the 3000/30000 fallback, so the
                    ' first range sets the pin's worst case.
                    iMaxScore = -9999
                    iMinDepth = -99999

                    'Get comparison pin signature
                    sQuery = "SELECT Horizontal, Vertical, Picture, GetImage, SigId, Signatures.RangeId, CompareMinSigId, CompareMaxSigId, Tolerance FROM Pins INNER JOIN Ranges ON Pins.PinId = Ranges.PinId  INNER JOIN Signatures ON Ranges.RangeId = Signatures.RangeId WHERE Signatures.ScanId = " & ConvertToString(lScanId) & " AND Pins.CompNetId = " & ConvertToString(lCompNetId) & " AND Pins.PinId = " & ConvertToString(drPin("PinId"))
                    ' One row per range of the pin; both passes below walk this same table.
                    dtSignature = New DataTable
                    g_Signature.ExecuteQuery(sQuery, dtSignature)

                    If Not dtSignature Is Nothing Then

                        'CompareMinimum
                        For Each drSig In dtSignature.Rows

                            ' The first pass only finds the pin's worst range. For each range it
                            ' fetches and scores the kept scan's signature with the same RangeId,
                            ' keeping the highest score and its depth in iMaxScore and iMinDepth;
                            ' nothing is written yet.
                            sQuery = "SELECT Horizontal, Vertical, Picture, SigId FROM Signatures WHERE ScanId = " & ConvertToString(lKeptScanId) & " AND RangeId = " & ConvertToString(drSig("RangeId"))
                            dtSigReference = New DataTable
                            g_Signature.ExecuteQuery(sQuery, dtSigReference)

                            If Not dtSigReference Is Nothing Then

                                If dtSigReference.Rows.Count > 0 Then

                                    drSigRef = dtSigReference.Rows(0)

                                    If ConvertToBoolean(drSig("GetImage")) = True Then

                                        'Get range for graphical spec
                                        sQuery = "SELECT * FROM Ranges WHERE RangeId = " & ConvertToString(drSig("RangeId"))
                                        dtRange = New DataTable
                                        g_Range.ExecuteQuery(sQuery, dtRange)

                                        ' A picture signature whose range row is missing counts as
                                        ' uncompared, 3000/30000.
                                        If dtRange.Rows.Count > 0 Then

                                            drRange = dtRange.Rows(0)

                                            CompareImage(ConvertToByteArray(drSig("Picture")), _
                                                         ConvertToByteArray(drSigRef("Picture")), _
                                                         drRange, _
                                                         dCurrentScore, dCurrentDepth)

                                            iCurrentScore = ConvertToInteger(dCurrentScore)
                                            iCurrentDepth = ConvertToInteger(dCurrentDepth)

                                            ' The tracker SigId is set in this pass too, but only
                                            ' the second pass stores it.
                                            lTrackerSigId = ConvertToLong(drSigRef("SigId"))
                                            lCompareSigId = 0

                                        Else

                                            iCurrentScore = 3000
                                            iCurrentDepth = 30000

                                        End If

                                        dtRange.Clear()
                                        dtRange.Dispose()
                                        dtRange = Nothing

                                    Else

                                        CompareSignature(ConvertToByteArray(drSig("Horizontal")), _
                                                         ConvertToByteArray(drSigRef("Horizontal")), _
                                                         ConvertToInteger(drSig("Tolerance")), _
                                                         iCurrentScore, iCurrentDepth)

                                        lTrackerSigId = ConvertToLong(drSigRef("SigId"))
                                        lCompareSigId = 0

                                    End If

                                Else

                                    ' A range with no kept-scan signature counts as the 3000/30000
                                    ' fallback. This includes the case where lKeptScanId stayed 0
                                    ' and the query asks for ScanId 0.
                                    iCurrentScore = 3000
                                    iCurrentDepth = 30000

                                End If

                                ' Example: ranges scoring 40, 3000 and 75 leave iMaxScore at 3000
                                ' with the fallback depth 30000, so one missing reference sets the
                                ' result for the whole pin.
                                If iCurrentScore > iMaxScore Then
                                    iMaxScore = iCurrentScore
                                    iMinDepth = iCurrentDepth
                                End If

                                dtSigReference.Clear()
                                dtSigReference.Dispose()
                                dtSigReference = Nothing

                            End If 'If Not dtSigReference Is Nothing Then

                        Next 'For Each drSig In dtSignature.Rows

                        'CompareMaximum
                        For Each drSig In dtSignature.Rows

                            ' The second pass repeats the same lookup and comparison for each
                            ' range. This time it records the open-circuit flag and the reference
                            ' SigId, and writes one signature record per range using the pin-wide
                            ' depth from the first pass.
                            sQuery = "SELECT Horizontal, Vertical, Picture, SigId FROM Signatures WHERE ScanId = " & ConvertToString(lKeptScanId) & " AND RangeId = " & ConvertToString(drSig("RangeId"))
                            dtSigReference = New DataTable
                            g_Signature.ExecuteQuery(sQuery, dtSigReference)

                            If Not dtSigReference Is Nothing Then

                                If dtSigReference.Rows.Count > 0 Then

                                    drSigRef = dtSigReference.Rows(0)

                                    If ConvertToBoolean(drSig("GetImage")) = True Then

                                        'Get range for graphical spec
                                        sQuery = "SELECT * FROM Ranges WHERE RangeId = " & ConvertToString(drSig("RangeId"))
                                        dtRange = New DataTable
                                        g_Range.ExecuteQuery(sQuery, dtRange)

                                        If dtRange.Rows.Count > 0 Then

                                            drRange = dtRange.Rows(0)

                                            CompareImage(ConvertToByteArray(drSig("Picture")), _
                                                         ConvertToByteArray(drSigRef("Picture")), _
                                                         drRange, _
                                                         dCurrentScore, dCurrentDepth)

                                            iCurrentScore = ConvertToInteger(dCurrentScore)
                                            iCurrentDepth = ConvertToInteger(dCurrentDepth)

                                            lTrackerSigId = ConvertToLong(drSigRef("SigId"))
                                            lCompareSigId = 0

                                            ' A score of zero or less marks the range as
                                            ' vertically open.
                                            If iCurrentScore <= 0 Then
                                                bVerticalOpen = True
                                            Else
                                                bVerticalOpen = False
                                            End If

                                        Else

                                            ' All five values are reset here and in the two Else
                                            ' branches below, so the 3000/30000/0 test that
                                            ' follows can recognise an uncompared range.
                                            bVerticalOpen = False
                                            iCurrentScore = 3000
                                            iCurrentDepth = 30000
                                            lTrackerSigId = 0
                                            lCompareSigId = 0

                                        End If

                                        dtRange.Clear()
                                        dtRange.Dispose()
                                        dtRange = Nothing

                                    Else

                                        CompareSignature(ConvertToByteArray(drSig("Horizontal")), _
                                                         ConvertToByteArray(drSigRef("Horizontal")), _
                                                         ConvertToInteger(drSig("Tolerance")), _
                                                         iCurrentScore, iCurrentDepth)

                                        lTrackerSigId = ConvertToLong(drSigRef("SigId"))
                                        lCompareSigId = 0

                                        If iCurrentScore <= 0 Then
                                            bVerticalOpen = True
                                        Else
                                            bVerticalOpen = False
                                        End If

                                    End If

                                Else

                                    bVerticalOpen = False
                                    iCurrentScore = 3000
                                    iCurrentDepth = 30000
                                    lTrackerSigId = 0
                                    lCompareSigId = 0

                                End If 'If dtSigReference.Rows.Count > 0 Then

                            Else

                                bVerticalOpen = False
                                iCurrentScore = 3000
                                iCurrentDepth = 30000
                                lTrackerSigId = 0
                                lCompareSigId = 0

                            End If 'If Not dtSigReference Is Nothing Then

                            ' Only an uncompared range is checked for an open circuit, using its
                            ' own Vertical data. An open one is marked 3001/30001 to tell it apart
                            ' from a plain missing reference.
                            If iCurrentScore = 3000 And iCurrentDepth = 30000 And lTrackerSigId = 0 Then

                                If IsVerticalOpen(ConvertToByteArray(drSig("Vertical"))) Then

                                    iCurrentScore = 3001
                                    iCurrentDepth = 30001

                                    ' The pin depth rises by one only when it is already at 30000
                                    ' or more, so it grows with each open, uncompared range.
                                    ' Example: a pin with two ranges, both without reference and
                                    ' both open, gets 30000 from pass one; the first record is
                                    ' written with 30001 and the second with 30002.
                                    If iMinDepth >= 30000 Then
                                        iMinDepth += 1
                                    End If

                                End If

                            End If

                            ' Each record gets this range's own score and depth plus the pin-wide
                            ' iMinDepth as it stands now, so earlier ranges of a pin may carry a
                            ' smaller value than later ones.
                            UpdateSignatureRecord(ConvertToLong(drSig("SigId")), iCurrentScore, iCurrentDepth, bVerticalOpen, lTrackerSigId, lCompareSigId, iMinDepth)

                            dtSigReference.Clear()
                            dtSigReference.Dispose()
                            dtSigReference = Nothing

                        Next

                        dtSignature.Clear()
                        dtSignature.Dispose()
                        dtSignature = Nothing

                    End If 'If Not dtSignature Is Nothing Then

                Next 'For Each drPin In dtPins.Rows

                dtPins.Clear()
                dtPins.Dispose()
                dtPins = Nothing

            End If 'If Not dtPins Is Nothing Then

            ' This runs after every pin's records are written, and its result is this method's
            ' return value.
            Return UpdateScanFromSignatures(lScanId, lCompNetId)

        Catch ex

            ' On any error the message is shown, UpdateScanFromSignatures is skipped and the
            ' function returns 0.
            DisplayException(ex)

        End Try

    End Function

#End Region

End Class
