Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

    'Run comparison for all pins for a single component
    Private Function DoPinComparisonFast(ByVal lCompNetId As Long, ByVal lScanId As Long, ByVal sSerialNumber As String) As Double

        ' If any step throws, the exception goes to DisplayException and the function ends without
        ' a Return. The caller then gets 0, the default for Double, instead of a scan result or
        ' 999.
        Try
            Dim lPinScanId As Long
            Dim lMinPass As Integer
            Dim lMinFail As Integer
            Dim lTempLast As Integer
            Dim lTempLastNumber As Integer
            Dim dtComponent As DataRow = Nothing
            Dim dtPin As DataRow
            Dim dtStepControl As DataRow = Nothing
            Dim dtRange As DataRow
            Dim dtTempSignatures As DataTable
            Dim dtTempRanges As DataTable
            Dim dtTempPins As DataTable
            Dim dtTempStored As DataRow
            Dim lMinimum As Integer
            Dim lMaximum As Integer
            Dim dtTempStoredSignatures As DataTable

            Dim bpass As Boolean

            Dim lRecStoredStepControlId As Long
            Dim lFromScanId As Long
            Dim sSql As String 'The SQL statement to be executed
            Dim dtSignature3 As DataRow, dtTempSignature As DataRow
            Dim dPassTolerance As Double 'The pass tolerance for the signature
            Dim dFailTolerance As Double 'The fail tolerance for the signature

            'Step has been selected so get the component details
            Call g_Sequence.GetCurrentDataRow(dtStepControl)
            ' The current sequence step supplies Type and Side, which decide which pins are
            ' compared. The component row is looked up by the CompNetId as text and supplies
            ' TopPin, BottomPin and Name.
            Call g_Component.GetDataRow(lCompNetId.ToString(), dtComponent)

            If (dtComponent Is Nothing) Then
                ' A component that cannot be found returns 999 straight away. No pins are queried,
                ' no signature is updated and UpdateScanFromSignatures is not called.
                Return 999
            End If

            'Determine the range of pins needed
            If (ConvertToString(dtStepControl("Type")) = "Components") Then
                ' A Components step compares every pin of the component in OrderNumber order.
                ' Every other step type narrows the pins by the step's Side.
                sSql = "SELECT PinNumber, PinId, Name, GetImage FROM Pins WHERE CompNetId = " & ConvertToString(lCompNetId) & " ORDER BY OrderNumber"
            Else
                ' For non-Components steps, a Nothing g_Component also returns the 999 value.
                If g_Component Is Nothing Then
                    Return 999
                End If

                ' Any Side other than "Top" takes the BottomPin path.
                If ConvertToString(dtStepControl("Side")) = "Top" Then
                    ' "All" selects every pin. Any other value is taken as a single pin number,
                    ' for example TopPin "3" gives "AND PinNumber = 3". The value is inserted
                    ' unquoted into the query text.
                    If (ConvertToString(dtComponent("TopPin")) = "All") Then
                        sSql = "SELECT PinNumber, PinId, Name, GetImage FROM Pins WHERE CompNetId = " & ConvertToString(lCompNetId) & " ORDER BY OrderNumber"
                        'Is a specific pin
                    Else
                        sSql = "SELECT PinNumber, PinId, Name, GetImage FROM Pins WHERE CompNetId = " & ConvertToString(lCompNetId) & " AND PinNumber = " & ConvertToString(dtComponent("TopPin")) & " ORDER BY OrderNumber"
                    End If
                Else
                    'Going through all pins (no pins are skipped)
                    If (ConvertToString(dtComponent("BottomPin")) = "All") Then
                        sSql = "SELECT PinNumber, PinId, Name, GetImage FROM Pins WHERE CompNetId = " & ConvertToString(lCompNetId) & " ORDER BY OrderNumber"
                        'Is a specific pin
                    Else
                        sSql = "SELECT PinNumber, PinId, Name, GetImage FROM Pins WHERE CompNetId = " & ConvertToString(lCompNetId) & " AND PinNumber = " & ConvertToString(dtComponent("BottomPin")) & " ORDER BY OrderNumber"
                    End If
                End If
            End If

            'Open a recordset of all of the pins needed using the SQL statement
            dtTempPins = New DataTable
            ' Whichever query text was chosen fills dtTempPins. If no pins come back, the loop
            ' does nothing, but UpdateScanFromSignatures still runs at the end.
            g_Pin.ExecuteQuery(sSql, dtTempPins)
            If (Not dtTempPins Is Nothing) Then

                'For each pin, get the signatures
                For Each dtPin In dtTempPins.Rows
                    g_Dorrovel.SetStatusMessage("Comparing (Pin Depth) " & ConvertToString(dtComponent("Name")) & " Pin: " & ConvertToString(dtPin("Name")), False)

                    ' These are per-pin resets. lMinPass starts at 3000 as the ceiling that a
                    ' stored scan's best score must meet or beat to be chosen, and lPinScanId 0
                    ' means no reference scan is chosen yet.
                    lMinPass = 3000
                    lMinFail = 30000
                    lPinScanId = 0

                    ' GetImage picks the comparison style for the whole pin. True compares the
                    ' Picture bytes with CompareImage and the Ranges row. False compares the
                    ' Horizontal curve bytes with CompareSignature and the range Tolerance. Both
                    ' styles run the same three passes: choose the best stored scan, find the
                    ' pin's worst score against it, then score and save each signature.
                    If (ConvertToBoolean(dtPin("GetImage"))) Then
                        'Create a select instruction to extract the relevent signature data and assign the output the dataset

                        If Not m_dtStoredScan Is Nothing Then

                            ' First pass: score every candidate reference scan against this pin,
                            ' to choose the one that matches best.
                            For Each dtTempStored In m_dtStoredScan.Rows

                                ' Gets the pin's signatures from the scan under test, one row per
                                ' range, joined through Ranges to Pins. The same query runs again
                                ' for every stored scan.
                                sSql = "SELECT Picture, SigId, Signatures.RangeId, Tolerance FROM Signatures INNER JOIN Ranges ON Ranges.RangeId = Signatures.RangeId INNER JOIN Pins ON Pins.PinId = Ranges.PinId WHERE Signatures.ScanId = " & ConvertToString(lScanId) & " AND Pins.PinId = " & ConvertToString(dtPin("PinId"))

                                dtTempSignatures = New DataTable
                                g_Signature.ExecuteQuery(sSql, dtTempSignatures)
                                ' lTempLast tracks the lowest pass score over this pin's ranges
                                ' for the current stored scan, and lTempLastNumber the fail score
                                ' paired with it. Both restart at the no-match values 3000 and
                                ' 30000 for each stored scan.
                                lTempLast = 3000
                                lTempLastNumber = 30000

                                If (Not dtTempSignatures Is Nothing) Then
                                    'Cycle through each of the rows in the dataset, this gives the signatures
                                    For Each dtTempSignature In dtTempSignatures.Rows
                                        ' Fetches the reference signature for the same range from
                                        ' the stored scan. Only the first row returned is used.
                                        sSql = "SELECT Picture, SigId FROM Signatures WHERE ScanId = " & ConvertToString(dtTempStored("CompScanId")) & " AND RangeId = " & ConvertToString(dtTempSignature("RangeId"))
                                        dtTempStoredSignatures = New DataTable
                                        g_Signature.ExecuteQuery(sSql, dtTempStoredSignatures)

                                        If (Not dtTempStoredSignatures Is Nothing) Then
                                            'If the dataset contains rows then we can compare with the scanned value
                                            If (dtTempStoredSignatures.Rows.Count > 0) Then
                                                dtSignature3 = dtTempStoredSignatures.Rows(0)
                                                ' The full Ranges row is handed to CompareImage with
                                                ' both pictures. The pass and fail scores come back
                                                ' in dPassTolerance and dFailTolerance.
                                                sSql = "SELECT * FROM Ranges WHERE RangeId = " & ConvertToString(dtTempSignature("RangeId"))
                                                dtTempRanges = New DataTable
                                                g_Range.ExecuteQuery(sSql, dtTempRanges)

                                                'Check the validity of the recordset
                                                If (Not dtTempRanges Is Nothing) Then
                                                    'If the dataset contains rows then we can compare with the scanned value
                                                    If (dtTempRanges.Rows.Count > 0) Then
                                                        dtRange = dtTempRanges.Rows(0)
                                                        'Now compare the signatures
                                                        CompareImage(ConvertToByteArray(dtTempSignature("Picture")), ConvertToByteArray(dtSignature3("Picture")), dtRange, dPassTolerance, dFailTolerance)
                                                        ' The Double scores are turned into integers before
                                                        ' they are compared and saved.
                                                        lMinimum = ConvertToInteger(dPassTolerance)
                                                        lMaximum = ConvertToInteger(dFailTolerance)
                                                        ' Keeps the lowest pass score among the ranges. For
                                                        ' example, range scores of 40 and 120 leave
                                                        ' lTempLast at 40.
                                                        If (lMinimum < lTempLast) Then
                                                            lTempLast = lMinimum
                                                            lTempLastNumber = lMaximum
                                                        End If
                                                    Else
                                                        ' A missing Ranges row, or in the branches below a
                                                        ' missing reference signature, sets lTempLast back
                                                        ' to 3000. This discards any lower score already
                                                        ' found for earlier ranges of this stored scan.
                                                        lTempLast = 3000
                                                        lTempLastNumber = 30000
                                                    End If
                                                    dtTempRanges.Clear()
                                                    dtTempRanges.Dispose()
                                                    dtTempRanges = Nothing
                                                Else
                                                    lTempLast = 3000
                                                    lTempLastNumber = 30000
                                                End If
                                            Else
                                                'This is a problem
                                                lTempLast = 3000
                                                lTempLastNumber = 30000
                                            End If
                                        Else
                                            lTempLast = 3000
                                            lTempLastNumber = 30000
                                        End If
                                    Next

                                    ' Frees the scanned-signature table before the next stored
                                    ' scan runs the same query again.
                                    dtTempSignatures.Clear()
                                    dtTempSignatures.Dispose()
                                    dtTempSignatures = Nothing
                                End If

                                ' Chooses the stored scan with the lowest best score. Because the
                                ' test is <=, a tie goes to the later row. Example: scan A scores
                                ' 40 and scan B scores 15, so A replaces 3000, then B replaces A.
                                ' A stored scan left at 3000 can still be chosen while lMinPass is
                                ' 3000.
                                If lTempLast <= lMinPass Then
                                    lMinPass = lTempLast
                                    ' Int drops any fractional part of CompScanId before it is
                                    ' stored as the chosen reference scan.
                                    lPinScanId = ConvertToLong(Int(dtTempStored("CompScanId")))
                                End If

                            Next

                        End If

                        ' Second pass: lMinPass and lMinFail now track the largest pass score over
                        ' the pin's ranges, compared against the chosen scan. The negative
                        ' starting values ensure the first range always replaces them.
                        lMinPass = -9999
                        lMinFail = -99999

                        ' Re-reads the pin's scanned signatures for the second pass. Each range is
                        ' compared only against lPinScanId now, not against every stored scan.
                        sSql = "SELECT Picture, Vertical, SigId, Signatures.RangeId, Tolerance FROM Signatures INNER JOIN Ranges ON Ranges.RangeId = Signatures.RangeId INNER JOIN Pins ON Pins.PinId = Ranges.PinId WHERE Signatures.ScanId = " & ConvertToString(lScanId) & " AND Pins.PinId = " & ConvertToString(dtPin("PinId"))
                        dtTempSignatures = New DataTable
                        g_Signature.ExecuteQuery(sSql, dtTempSignatures)

                        If (Not dtTempSignatures Is Nothing) Then

                            'Cycle through each of the rows in the dataset, this gives the signatures
                            For Each dtTempSignature In dtTempSignatures.Rows
                                '------------------------------------------------------------------------------

                                sSql = "SELECT Picture, SigId FROM Signatures WHERE ScanId = " & ConvertToString(lPinScanId) & " AND RangeId = " & ConvertToString(dtTempSignature("RangeId"))

                                ' Looks up the reference signature for this range in the chosen
                                ' scan. With lPinScanId still 0, this searches ScanId 0.
                                dtTempStoredSignatures = New DataTable
                                g_Signature.ExecuteQuery(sSql, dtTempStoredSignatures)

                                If (Not dtTempStoredSignatures Is Nothing) Then
                                    'If the dataset contains rows then we can compare with the scanned value
                                    If (dtTempStoredSignatures.Rows.Count > 0) Then

                                        dtSignature3 = dtTempStoredSignatures.Rows(0)

                                        sSql = "SELECT * FROM Ranges WHERE RangeId = " & ConvertToString(dtTempSignature("RangeId"))
                                        dtTempRanges = New DataTable

                                        g_Range.ExecuteQuery(sSql, dtTempRanges)

                                        'Check the validity of the recordset
                                        If (dtTempRanges.Rows.Count > 0) Then

                                            ' The Ranges row supplies the comparison settings for
                                            ' CompareImage, as in the first pass.
                                            dtRange = dtTempRanges.Rows(0)

                                            CompareImage(ConvertToByteArray(dtTempSignature("Picture")), ConvertToByteArray(dtSignature3("Picture")), dtRange, dPassTolerance, dFailTolerance)
                                            lMinimum = ConvertToInteger(dPassTolerance)
                                            lMaximum = ConvertToInteger(dFailTolerance)

                                            ' Records which reference signature matched.
                                            ' lFromScanId is always set to 0 in this method.
                                            lRecStoredStepControlId = ConvertToLong(dtSignature3("SigId"))
                                            lFromScanId = 0
                                        Else
                                            'Not needed since no data
                                            bpass = False
                                            ' With no range data, the pair 3000 and 30000 with
                                            ' SigId 0 marks a no-match. The third pass tests for
                                            ' exactly this combination.
                                            lMinimum = 3000
                                            lMaximum = 30000
                                            lRecStoredStepControlId = 0
                                            lFromScanId = 0
                                        End If

                                        dtTempRanges.Clear()
                                        dtTempRanges.Dispose()
                                        dtTempRanges = Nothing
                                    Else
                                        bpass = False
                                        lMinimum = 3000
                                        lMaximum = 30000
                                        lRecStoredStepControlId = 0
                                        lFromScanId = 0
                                    End If

                                    'Now check if the number is the largest in the group
                                    If (lMinimum > lMinPass) Then
                                        ' Keeps the worst, that is the highest, pass score over
                                        ' the pin's ranges, with its fail score. Example: ranges
                                        ' scoring 10 with fail 50, and 80 with fail 300, leave
                                        ' lMinPass at 80 and lMinFail at 300.
                                        lMinPass = lMinimum
                                        lMinFail = lMaximum
                                    End If

                                    ' The reference table is freed only on this path, since the
                                    ' else branch never got one.
                                    dtTempStoredSignatures.Clear()
                                    dtTempStoredSignatures.Dispose()
                                    dtTempStoredSignatures = Nothing
                                Else
                                    ' When the query returned no table, the range counts as a
                                    ' no-match of 3000, which will beat any real score below it.
                                    bpass = False
                                    lMinimum = 3000
                                    lMaximum = 30000
                                    lRecStoredStepControlId = 0
                                    lFromScanId = 0

                                    'Now check if the number is the largest in the group
                                    If (lMinimum > lMinPass) Then
                                        lMinPass = lMinimum
                                        lMinFail = lMaximum
                                    End If

                                End If

                                '------------------------------------------------------------------------------
                            Next

                            'Cycle through each of the rows in the dataset to update
                            For Each dtTempSignature In dtTempSignatures.Rows

                                ' Third pass: each comparison is run again rather than reused from
                                ' the second pass, and every scanned signature of the pin is saved
                                ' with its own scores.
                                sSql = "SELECT Picture, SigId FROM Signatures WHERE ScanId = " & ConvertToString(lPinScanId) & " AND RangeId = " & ConvertToString(dtTempSignature("RangeId"))
                                dtTempStoredSignatures = New DataTable
                                g_Signature.ExecuteQuery(sSql, dtTempStoredSignatures)

                                If (Not dtTempStoredSignatures Is Nothing) Then
                                    'If the dataset contains rows then we can compare with the scanned value
                                    If (dtTempStoredSignatures.Rows.Count > 0) Then

                                        dtSignature3 = dtTempStoredSignatures.Rows(0)

                                        sSql = "SELECT * FROM Ranges WHERE RangeId = " & ConvertToString(dtTempSignature("RangeId"))
                                        dtTempRanges = New DataTable

                                        g_Range.ExecuteQuery(sSql, dtTempRanges)

                                        'Check the validity of the recordset
                                        If (dtTempRanges.Rows.Count > 0) Then

                                            dtRange = dtTempRanges.Rows(0)

                                            ' Same comparison as the second pass, so lMinimum and
                                            ' lMaximum match the values that fed lMinPass.
                                            CompareImage(ConvertToByteArray(dtTempSignature("Picture")), ConvertToByteArray(dtSignature3("Picture")), dtRange, dPassTolerance, dFailTolerance)
                                            lMinimum = ConvertToInteger(dPassTolerance)
                                            lMaximum = ConvertToInteger(dFailTolerance)

                                            lRecStoredStepControlId = ConvertToLong(dtSignature3("SigId"))
                                            lFromScanId = 0

                                            ' A signature passes only when its pass score is zero
                                            ' or below. Any positive score fails it.
                                            If (lMinimum <= 0) Then
                                                bpass = True
                                            Else
                                                bpass = False
                                            End If
                                        Else
                                            'Not needed since no data
                                            bpass = False
                                            ' With no Ranges row, the signature is saved as a
                                            ' failed no-match with no reference SigId.
                                            lMinimum = 3000
                                            lMaximum = 30000
                                            lRecStoredStepControlId = 0
                                            lFromScanId = 0
                                        End If

                                        dtTempRanges.Clear()
                                        dtTempRanges.Dispose()
                                        dtTempRanges = Nothing
                                    Else
                                        bpass = False
                                        lMinimum = 3000
                                        lMaximum = 30000
                                        lRecStoredStepControlId = 0
                                        lFromScanId = 0
                                    End If


                                    ' The check needs all three values. A real comparison that
                                    ' happens to return 3000 and 30000 still has a nonzero SigId
                                    ' and is not changed. Only no-match rows whose Vertical data
                                    ' IsVerticalOpen accepts move up to 3001 and 30001, which
                                    ' keeps them apart from plain no-matches.
                                    If (lMinimum = 3000 And lMaximum = 30000 And lRecStoredStepControlId = 0) Then
                                        If (IsVerticalOpen(ConvertToByteArray(dtTempSignature("Vertical")))) Then
                                            lMinimum = 3001
                                            lMaximum = 30001

                                            ' The pin-wide fail score is raised once for every
                                            ' open no-match signature, but only while it is
                                            ' already 30000 or more. Example: two such ranges with
                                            ' lMinFail at 30000 save 30001, then 30002.
                                            If (lMinFail >= 30000) Then
                                                lMinFail += 1
                                            End If
                                        End If
                                    End If

                                    ' Saves this signature's own scores, its pass flag and its
                                    ' matched reference SigId, along with the pin-wide lMinFail.
                                    ' Signatures earlier in the loop receive the value as it stood
                                    ' when they were saved.
                                    Call UpdateSignatureRecord(ConvertToLong(dtTempSignature("SigId")), lMinimum, lMaximum, bpass, lRecStoredStepControlId, lFromScanId, lMinFail)
                                    dtTempStoredSignatures.Clear()
                                    dtTempStoredSignatures.Dispose()
                                    dtTempStoredSignatures = Nothing
                                Else
                                    ' A Nothing reference table is saved as a failed no-match,
                                    ' with the same open-vertical adjustment as above.
                                    bpass = False
                                    lMinimum = 3000
                                    lMaximum = 30000
                                    lRecStoredStepControlId = 0
                                    lFromScanId = 0

                                    If (lMinimum = 3000 And lMaximum = 30000 And lRecStoredStepControlId = 0) Then
                                        If (IsVerticalOpen(ConvertToByteArray(dtTempSignature("Vertical")))) Then
                                            lMinimum = 3001
                                            lMaximum = 30001

                                            If (lMinFail >= 30000) Then
                                                lMinFail += 1
                                            End If
                                        End If
                                    End If

                                    ' Written even though no reference was found, so every scanned
                                    ' signature of the pin is updated.
                                    Call UpdateSignatureRecord(ConvertToLong(dtTempSignature("SigId")), lMinimum, lMaximum, bpass, lRecStoredStepControlId, lFromScanId, lMinFail)

                                End If
                            Next

                            ' Releases the pin's scanned-signature table after all of its
                            ' signatures are saved.
                            dtTempSignatures.Clear()
                            dtTempSignatures.Dispose()
                            dtTempSignatures = Nothing
                        End If

                    Else

                        ' Curve branch, first pass: the same best-scan search as the image branch,
                        ' using Horizontal curves instead of pictures.
                        If Not m_dtStoredScan Is Nothing Then

                            ' Each stored-scan row supplies the CompScanId that the pin's ranges
                            ' are compared against.
                            For Each dtTempStored In m_dtStoredScan.Rows

                                'Create a select instruction to extract the relevent signature data and assign the output the dataset
                                sSql = "SELECT Horizontal, Vertical, SigId, Signatures.RangeId, Tolerance FROM Signatures INNER JOIN Ranges ON Ranges.RangeId = Signatures.RangeId INNER JOIN Pins ON Pins.PinId = Ranges.PinId WHERE Signatures.ScanId = " & ConvertToString(lScanId) & " AND Pins.PinId = " & ConvertToString(dtPin("PinId"))

                                ' Vertical is selected alongside Horizontal, but only
                                ' IsVerticalOpen in the third pass reads it.
                                dtTempSignatures = New DataTable
                                g_Signature.ExecuteQuery(sSql, dtTempSignatures)
                                ' The running minimum for this stored scan restarts at the
                                ' no-match values.
                                lTempLast = 3000
                                lTempLastNumber = 30000

                                If (Not dtTempSignatures Is Nothing) Then
                                    'Cycle through each of the rows in the dataset
                                    For Each dtTempSignature In dtTempSignatures.Rows

                                        ' Fetches the reference curve for the same range from the
                                        ' stored scan. Only the first row is used.
                                        sSql = "SELECT Horizontal, Vertical, SigId FROM Signatures WHERE ScanId = " & ConvertToString(dtTempStored("CompScanId")) & " AND RangeId = " & ConvertToString(dtTempSignature("RangeId"))
                                        dtTempStoredSignatures = New DataTable
                                        g_Signature.ExecuteQuery(sSql, dtTempStoredSignatures)
                                        If dtTempStoredSignatures.Rows.Count > 0 Then
                                            dtSignature3 = dtTempStoredSignatures.Rows(0)
                                            ' No Ranges row is fetched here. The range's
                                            ' Tolerance, taken from the join, is the only setting
                                            ' passed, and the scores come back in lMinimum and
                                            ' lMaximum.
                                            CompareSignature(ConvertToByteArray(dtTempSignature("Horizontal")), ConvertToByteArray(dtSignature3("Horizontal")), ConvertToInteger(dtTempSignature("Tolerance")), lMinimum, lMaximum)
                                            ' Keeps the lowest pass score over this stored scan's
                                            ' ranges, as in the image branch.
                                            If (lMinimum < lTempLast) Then
                                                lTempLast = lMinimum
                                                lTempLastNumber = lMaximum
                                            End If
                                        Else
                                            'This is a problem
                                            lTempLast = 3000
                                            lTempLastNumber = 30000
                                        End If

                                    Next
                                End If

                                ' Ties go to the later stored scan, as in the image branch.
                                If lTempLast <= lMinPass Then
                                    lMinPass = lTempLast
                                    lPinScanId = ConvertToLong(Int(dtTempStored("CompScanId")))
                                End If

                            Next
                        End If

                        ' Second pass: the worst pass score over the ranges is tracked against the
                        ' chosen scan.
                        lMinPass = -9999
                        lMinFail = -99999

                        'Create a select instruction to extract the relevent signature data and assign the output the dataset
                        sSql = "SELECT Horizontal, Vertical, SigId, Signatures.RangeId, Tolerance FROM Signatures INNER JOIN Ranges ON Ranges.RangeId = Signatures.RangeId INNER JOIN Pins ON Pins.PinId = Ranges.PinId WHERE Signatures.ScanId = " & ConvertToString(lScanId) & " AND Pins.PinId = " & ConvertToString(dtPin("PinId"))

                        ' The pin's scanned curves are loaded once and walked twice: first to find
                        ' lMinFail, then to save each signature.
                        dtTempSignatures = New DataTable
                        g_Signature.ExecuteQuery(sSql, dtTempSignatures)

                        If (dtTempSignatures IsNot Nothing) Then
                            'Cycle through each of the rows in the dataset
                            For Each dtTempSignature In dtTempSignatures.Rows

                                ' Uses the chosen reference scan, or ScanId 0 if none was chosen.
                                sSql = "SELECT Horizontal, Vertical, SigId FROM Signatures WHERE ScanId = " & ConvertToString(lPinScanId) & " AND RangeId = " & ConvertToString(dtTempSignature("RangeId"))
                                dtTempStoredSignatures = New DataTable
                                g_Signature.ExecuteQuery(sSql, dtTempStoredSignatures)

                                If (Not dtTempStoredSignatures Is Nothing) Then
                                    If (dtTempStoredSignatures.Rows.Count > 0) Then

                                        dtSignature3 = dtTempStoredSignatures.Rows(0)
                                        ' Same Tolerance-driven curve comparison as the first
                                        ' pass.
                                        CompareSignature(ConvertToByteArray(dtTempSignature("Horizontal")), ConvertToByteArray(dtSignature3("Horizontal")), ConvertToInteger(dtTempSignature("Tolerance")), lMinimum, lMaximum)

                                        ' Records which reference signature this range matched.
                                        lRecStoredStepControlId = ConvertToLong(dtSignature3("SigId"))
                                        lFromScanId = 0

                                    Else
                                        ' No reference curve gives the no-match pair 3000 and
                                        ' 30000.
                                        bpass = False
                                        lMinimum = 3000
                                        lMaximum = 30000
                                        lRecStoredStepControlId = 0
                                        lFromScanId = 0
                                    End If

                                    'Now check if the number is the largest in the group
                                    If (lMinimum > lMinPass) Then
                                        ' Keeps the largest pass score over the ranges, together
                                        ' with its fail score.
                                        lMinPass = lMinimum
                                        lMinFail = lMaximum
                                    End If

                                    dtTempStoredSignatures.Clear()
                                    dtTempStoredSignatures.Dispose()
                                    dtTempStoredSignatures = Nothing
                                Else
                                    ' When the query returned no table, the range is also scored
                                    ' as a no-match.
                                    bpass = False
                                    lMinimum = 3000
                                    lMaximum = 30000
                                    lRecStoredStepControlId = 0
                                    lFromScanId = 0

                                    'Now check if the number is the largest in the group
                                    If (lMinimum > lMinPass) Then
                                        lMinPass = lMinimum
                                        lMinFail = lMaximum
                                    End If

                                End If
                            Next

                            'Cycle through each of the rows in the dataset to update
                            For Each dtTempSignature In dtTempSignatures.Rows

                                ' Third pass: recomputes each range's scores against the chosen
                                ' scan before saving them.
                                sSql = "SELECT Horizontal, Vertical, SigId FROM Signatures WHERE ScanId = " & ConvertToString(lPinScanId) & " AND RangeId = " & ConvertToString(dtTempSignature("RangeId"))
                                dtTempStoredSignatures = New DataTable
                                g_Signature.ExecuteQuery(sSql, dtTempStoredSignatures)

                                If (Not dtTempStoredSignatures Is Nothing) Then
                                    If (dtTempStoredSignatures.Rows.Count > 0) Then

                                        dtSignature3 = dtTempStoredSignatures.Rows(0)
                                        ' The comparison is repeated so the saved scores match the
                                        ' ones that fed lMinFail.
                                        CompareSignature(ConvertToByteArray(dtTempSignature("Horizontal")), ConvertToByteArray(dtSignature3("Horizontal")), ConvertToInteger(dtTempSignature("Tolerance")), lMinimum, lMaximum)

                                        lRecStoredStepControlId = ConvertToLong(dtSignature3("SigId"))
                                        lFromScanId = 0

                                        ' A signature passes only when its pass score is zero or
                                        ' below.
                                        If (lMinimum <= 0) Then
                                            bpass = True
                                        Else
                                            bpass = False
                                        End If
                                    Else
                                        bpass = False
                                        lMinimum = 3000
                                        lMaximum = 30000
                                        lRecStoredStepControlId = 0
                                        lFromScanId = 0
                                    End If


                                    ' Only a no-match with no reference SigId and an open Vertical
                                    ' curve is raised to 3001 and 30001.
                                    If (lMinimum = 3000 And lMaximum = 30000 And lRecStoredStepControlId = 0) Then
                                        If (IsVerticalOpen(ConvertToByteArray(dtTempSignature("Vertical")))) Then
                                            lMinimum = 3001
                                            lMaximum = 30001

                                            ' Raises the pin-wide fail score once for each such
                                            ' signature, while it is 30000 or more.
                                            If (lMinFail >= 30000) Then
                                                lMinFail += 1
                                            End If
                                        End If
                                    End If

                                    ' Saves the per-range scores with the pin-wide lMinFail,
                                    ' exactly as the image branch does.
                                    Call UpdateSignatureRecord(ConvertToLong(dtTempSignature("SigId")), lMinimum, lMaximum, bpass, lRecStoredStepControlId, lFromScanId, lMinFail)
                                    dtTempStoredSignatures.Clear()
                                    dtTempStoredSignatures.Dispose()
                                    dtTempStoredSignatures = Nothing
                                Else
                                    ' A Nothing reference table is saved as a failed no-match,
                                    ' with the same open-vertical adjustment.
                                    bpass = False
                                    lMinimum = 3000
                                    lMaximum = 30000
                                    lRecStoredStepControlId = 0
                                    lFromScanId = 0

                                    If (lMinimum = 3000 And lMaximum = 30000 And lRecStoredStepControlId = 0) Then
                                        If (IsVerticalOpen(ConvertToByteArray(dtTempSignature("Vertical")))) Then
                                            lMinimum = 3001
                                            lMaximum = 30001

                                            If (lMinFail >= 30000) Then
                                                lMinFail += 1
                                            End If
                                        End If
                                    End If

                                    ' Written even though no reference was found.
                                    Call UpdateSignatureRecord(ConvertToLong(dtTempSignature("SigId")), lMinimum, lMaximum, bpass, lRecStoredStepControlId, lFromScanId, lMinFail)
                                End If
                            Next

                            ' Releases the scanned-curve table for this pin.
                            dtTempSignatures.Clear()
                            dtTempSignatures.Dispose()
                            dtTempSignatures = Nothing

                        End If
                    End If

                Next


                ' Frees the pin list once every pin's signatures have been saved.
                dtTempPins.Clear()
                dtTempPins.Dispose()
                dtTempPins = Nothing
            End If

            ' Runs once, after the pin loop, so every UpdateSignatureRecord call for this
            ' component has already been made. Its value is returned as the component's result.
            Return (UpdateScanFromSignatures(lScanId, lCompNetId))

        Catch Ex As Exception
            ' The exception is shown to the user rather than passed on to the caller.
            DisplayException(Ex)
        End Try

    End Function
End Class
