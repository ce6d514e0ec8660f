Imports System.ComponentModel
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Data.OleDb
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Partial Public Class FormSignature
    Inherits Form

#Region " Udt and Variables"
    'dt of any values stored from a scan to use in the comparison


#End Region

#Region "  Range Depth Pin Level Signature Comparisons"
    ''' <summary>
    ''' Scores each signature of scan lScanId on one pin, range by range. When bMinMax is True it
    ''' compares against the SigMin/SigMax reference signatures of the same range; otherwise it
    ''' compares against that range in every scan listed in m_dtStoredScan. It writes the best
    ''' tolerance, min range, open flag and matched reference ids to each signature through
    ''' UpdateSignatureRecord. A second pass then gives every signature of the pin's ranges one
    ''' shared pin-area value.
    ''' </summary>
    Private Function DoRangePinComparison(ByVal drSeq As DataRow, ByVal drComp As DataRow, ByVal drPin As DataRow, _
                                   ByVal lScanId As Long, ByVal bMinMax As Boolean) As Double
        Dim strSQL As String
        Dim drRange As DataRow
        Dim drSig As DataRow
        Dim dtRanges As DataTable
        Dim dtSignatures As DataTable

        Dim nMax As Double
        Dim nMin As Double
        Dim nMin2 As Integer
        Dim nMax2 As Integer
        Dim drSigMin As DataRow = Nothing
        Dim drSigMax As DataRow = Nothing
        Dim drCompSig As DataRow
        Dim drStoredScan As DataRow
        Dim dtScanSig As DataTable
        Dim bOpen As Boolean
        ' Running results across ranges; they start below any score the code produces, so the
        ' first range processed replaces them at 301 or 297.
        Dim nScanSig As Integer = -999
        Dim nLastScanSig As Integer = -9999

        ' Best match for the current range; reset to 3000/30000 at the top of each range, so
        ' within one range the best match carries over from one signature to the next.
        Dim nTolerance As Integer
        Dim nMinRange As Integer
        Dim lSigIdMin As Long
        Dim lSigIdMax As Long

        ' Set from the whole range list before the loop, so it describes the pin rather than the
        ' range being compared.
        Dim bHR As Boolean

        Dim sRes As String

        g_Dorrovel.SetStatusMessage("Comparing (Range Depth) " & ConvertToString(drComp.Item("Name")) & _
             " Pin: " & ConvertToString(drPin.Item("Name")), False)

        'If there is a compomemt range use that for the comparison.  Get all ranges unless there is a high resistance than just get high resistance
        strSQL = "SELECT * FROM Ranges WHERE Ranges.PinId = " & ConvertToString(drPin.Item("PinId")) & _
            " AND ((Ranges.Enable = True) OR (Ranges.Resistance = 'High'))"

        dtRanges = New DataTable
        g_Range.ExecuteQuery(strSQL, dtRanges)
        ' Without a table there is nothing to compare, so the pin is left untouched.
        If dtRanges Is Nothing Then Exit Function
        ' bHr ends True only when the pin has exactly one range and its Resistance reads High in
        ' any letter case; with two or more ranges it stays False even if one of them is High.
        bHr = False
        If dtRanges.Rows.Count > 1 Then
            bHr = False
        ElseIf dtRanges.Rows.Count = 1 Then
            sRes = ConvertToString(dtRanges.Rows(0).Item("Resistance"))
            If sRes.ToUpper = "HIGH" Then bHr = True
        End If

        'loop around the ranges, match range with signature
        For Each drRange In dtRanges.Rows
            g_Dorrovel.SetStatusMessage("Comparing (Range Depth) " & ConvertToString(drComp.Item("Name")) & _
                " Pin: " & ConvertToString(drPin.Item("Name")) & " Range: " & ConvertToString(drRange.Item("RangeId")), False)

            ' 3000 and 30000 are the "no match" values; the open checks at 254 test for them.
            nTolerance = 3000
            nMinRange = 30000
            lSigIdMin = 0
            lSigIdMax = 0
            ' sRes now holds this range's resistance and is tested at 271 in the
            ' Horizontal/Vertical path only.
            sRes = ConvertToString(drRange.Item("Resistance"))

            ' GetImage chooses picture comparison; otherwise the Horizontal and Vertical byte
            ' arrays are compared.
            If ConvertToBoolean(drPin.Item("GetImage")) = True Then
                ' The join limits rows to this scan's signatures in the current range; Tolerance
                ' comes back but this path does not read it.
                strSQL = "SELECT Picture, SigId, Signatures.RangeId, Tolerance FROM Ranges " & _
                    "INNER JOIN Signatures ON Ranges.RangeId = Signatures.RangeId " & _
                    "WHERE Signatures.ScanId = " & ConvertToString(lScanId) & _
                    " AND Ranges.RangeId = " & ConvertToString(drRange.Item("RangeId"))

                dtSignatures = New DataTable
                g_Signature.ExecuteQuery(strSQL, dtSignatures)
                If dtSignatures Is Nothing = False Then
                    'loop around the ranges, match range with signature
                    For Each drSig In dtSignatures.Rows
                        g_Dorrovel.SetStatusMessage("Comparing (Range Depth) " & ConvertToString(drComp.Item("Name")) & _
                            " Pin: " & ConvertToString(drPin.Item("Name")) & " Range: " & ConvertToString(drRange.Item("RangeId")) & _
                            " Signature: " & ConvertToString(drSig.Item("SigId")), False)
                        ' Defaults equal the starting best, and the test at 126 uses strict <, so
                        ' a signature with no usable reference adds no candidate.
                        nMin2 = 3000
                        nMax2 = 30000
                        If bMinMax = True Then
                            ' The reference query is not limited to one scan: any signature in
                            ' this range flagged SigMin or SigMax qualifies.
                            strSQL = "SELECT Picture, SigMin, SigMax, SigId FROM Signatures WHERE RangeId = " & _
                                ConvertToString(drSig.Item("RangeId")) & " AND ((SigMin = True) OR (SigMax = True))"
                            dtScanSig = New DataTable
                            g_Signature.ExecuteQuery(strSQL, dtScanSig)
                            If dtScanSig Is Nothing = False Then
                                If dtScanSig.Rows.Count > 0 Then
                                    drSigMin = Nothing
                                    drSigMax = Nothing
                                    ' Only the first two rows are examined; a row flagged both
                                    ' fills both slots, and the second row overrides the first.
                                    drStoredScan = dtScanSig.Rows(0)
                                    If ConvertToBoolean(drStoredScan.Item("SigMin")) = True Then drSigMin = drStoredScan
                                    If ConvertToBoolean(drStoredScan.Item("SigMax")) = True Then drSigMax = drStoredScan
                                    If dtScanSig.Rows.Count > 1 Then
                                        drStoredScan = dtScanSig.Rows(1)
                                        If ConvertToBoolean(drStoredScan.Item("SigMin")) = True Then drSigMin = drStoredScan
                                        If ConvertToBoolean(drStoredScan.Item("SigMax")) = True Then drSigMax = drStoredScan
                                    End If
                                    ' Three cases: only a min reference gives a single-image
                                    ' compare; min and max give a merged compare; only a max
                                    ' reference runs nothing and keeps the defaults.
                                    If drSigMax Is Nothing Then
                                        If drSigMin Is Nothing = False Then
                                            Call CompareImage(ConvertToByteArray(drSig.Item("Picture")), ConvertToByteArray(drSigMin.Item("Picture")), drRange, nMax, nMin)
                                            ' The value CompareImage writes to nMax becomes nMin2,
                                            ' and the one written to nMin becomes nMax2, as in the
                                            ' stored-scan branch at 147.
                                            nMin2 = ConvertToInteger(nMax)
                                            nMax2 = ConvertToInteger(nMin)
                                        End If
                                    Else
                                        If drSigMin Is Nothing = False Then
                                            Call CompareMergeImage(ConvertToByteArray(drSig.Item("Picture")), ConvertToByteArray(drSigMin.Item("Picture")), ConvertToByteArray(drSigMax.Item("Picture")), drRange, nMin2, nMax2)
                                        End If
                                    End If

                                    ' Picture matches are ranked by nMin2. Example: with
                                    ' 3000/30000, a result of 1200/15000 gives nTolerance 1200 and
                                    ' nMinRange 15000, and a later 1500 is ignored.
                                    If nMin2 < nTolerance Then
                                        nTolerance = nMin2
                                        nMinRange = nMax2
                                        ' A zero id records that no min or max reference took part
                                        ' in the winning match.
                                        If drSigMin Is Nothing = False Then lSigIdMin = ConvertToLong(drSigMin.Item("SigId")) Else lSigIdMin = 0
                                        If drSigMax Is Nothing = False Then lSigIdMax = ConvertToLong(drSigMax.Item("SigId")) Else lSigIdMax = 0
                                    End If
                                End If
                                ' Disposed per signature because the reference query runs again
                                ' for every signature.
                                dtScanSig.Clear()
                                dtScanSig.Dispose()
                                dtScanSig = Nothing
                            End If
                        ElseIf m_dtStoredScan Is Nothing = False Then
                            ' Each stored scan is tried in turn, and only the first signature it
                            ' has in this range is compared.
                            For Each drCompSig In m_dtStoredScan.Rows
                                strSQL = "SELECT Picture, SigId FROM Signatures WHERE ScanId = " & ConvertToString(drCompSig.Item("CompScanId")) _
                                         & " AND RangeId = " & ConvertToString(drSig.Item("RangeId"))
                                dtScanSig = New DataTable
                                g_Signature.ExecuteQuery(strSQL, dtScanSig)
                                If dtScanSig Is Nothing Then Continue For
                                If dtScanSig.Rows.Count > 0 Then
                                    drStoredScan = dtScanSig.Rows(0)
                                    Call CompareImage(ConvertToByteArray(drSig.Item("Picture")), ConvertToByteArray(drStoredScan.Item("Picture")), drRange, nMax, nMin)
                                    nMin2 = ConvertToInteger(nMax)
                                    nMax2 = ConvertToInteger(nMin)
                                    If nMin2 < nTolerance Then
                                        nTolerance = nMin2
                                        nMinRange = nMax2
                                        lSigIdMin = ConvertToLong(drStoredScan.Item("SigId"))
                                        ' A stored-scan match has only one reference, so the max
                                        ' id is cleared.
                                        lSigIdMax = 0
                                    End If
                                End If
                                dtScanSig.Clear()
                                dtScanSig.Dispose()
                                dtScanSig = Nothing
                            Next
                        End If

                        ' bOpen is True only when the best tolerance is zero or below; the default
                        ' 3000 gives False.
                        If (nTolerance <= 0) Then
                            bOpen = True
                        Else
                            bOpen = False
                        End If

                        ' The trailing 0 is passed unchanged for every signature in both paths.
                        Call UpdateSignatureRecord(ConvertToLong(drSig.Item("SigId")), nTolerance, nMinRange, bOpen, ConvertToLong(lSigIdMin), ConvertToLong(lSigIdMax), 0)

                    Next
                    dtSignatures.Clear()
                    dtSignatures.Dispose()
                    dtSignatures = Nothing
                End If
            Else
                ' Same join as 82 but returning the Horizontal and Vertical arrays used by the
                ' signature compares and the open checks below.
                strSQL = "SELECT Horizontal, Vertical, SigId, Signatures.RangeId, Tolerance FROM Ranges " & _
                    "INNER JOIN Signatures ON Ranges.RangeId = Signatures.RangeId " & _
                    "WHERE Signatures.ScanId = " & ConvertToString(lScanId) & _
                    " AND Ranges.RangeId = " & ConvertToString(drRange.Item("RangeId"))

                dtSignatures = New DataTable
                g_Signature.ExecuteQuery(strSQL, dtSignatures)
                If dtSignatures Is Nothing = False Then
                    'loop around the ranges, match range with signature
                    For Each drSig In dtSignatures.Rows
                        g_Dorrovel.SetStatusMessage("Comparing (Range Depth) " & ConvertToString(drComp.Item("Name")) & _
                             " Pin: " & ConvertToString(drPin.Item("Name")) & " Range: " & ConvertToString(drRange.Item("RangeId")) & _
                             " Signature: " & ConvertToString(drSig.Item("SigId")), False)
                        ' Reset per signature as at 95, so a signature with no reference rows
                        ' cannot win at 221, since 30000 < 30000 is false.
                        nMin2 = 3000
                        nMax2 = 30000
                        If bMinMax = True Then
                            strSQL = "SELECT Horizontal, Vertical, SigMin, SigMax, SigId FROM Signatures WHERE RangeId = " & _
                                ConvertToString(drSig.Item("RangeId")) & " AND ((SigMin = True) OR (SigMax = True))"
                            dtScanSig = New DataTable
                            g_Signature.ExecuteQuery(strSQL, dtScanSig)
                            If dtScanSig Is Nothing = False Then
                                If dtScanSig.Rows.Count > 0 Then
                                    drSigMin = Nothing
                                    drSigMax = Nothing
                                    drStoredScan = dtScanSig.Rows(0)
                                    If ConvertToBoolean(drStoredScan.Item("SigMin")) = True Then drSigMin = drStoredScan
                                    If ConvertToBoolean(drStoredScan.Item("SigMax")) = True Then drSigMax = drStoredScan
                                    If dtScanSig.Rows.Count > 1 Then
                                        drStoredScan = dtScanSig.Rows(1)
                                        If ConvertToBoolean(drStoredScan.Item("SigMin")) = True Then drSigMin = drStoredScan
                                        If ConvertToBoolean(drStoredScan.Item("SigMax")) = True Then drSigMax = drStoredScan
                                    End If
                                    If drSigMax Is Nothing Then
                                        If drSigMin Is Nothing = False Then
                                            ' Only the Horizontal arrays are compared, with the
                                            ' scanned signature's own Tolerance passed in.
                                            Call CompareSignature(ConvertToByteArray(drSig.Item("Horizontal")), ConvertToByteArray(drSigMin.Item("Horizontal")), _
                                                                        ConvertToInteger(drSig.Item("Tolerance")), nMin2, nMax2)
                                        End If
                                    Else
                                        If drSigMin Is Nothing = False Then
                                            Call CompareMergeSiganture(ConvertToByteArray(drSig.Item("Horizontal")), ConvertToByteArray(drSigMin.Item("Horizontal")), ConvertToByteArray(drSigMax.Item("Horizontal")), _
                                                                        ConvertToInteger(drSig.Item("Tolerance")), nMin2, nMax2)
                                        End If
                                    End If
                                End If

                                ' Here candidates are ranked by the lower nMax2, and nTolerance
                                ' simply follows. Example: best 1200/15000, candidate 2000/12000,
                                ' giving 2000/12000. This test sits outside the row-count check,
                                ' so when no rows come back it still runs with whatever is in
                                ' nMin2 and nMax2.
                                If nMax2 < nMinRange Then
                                    nTolerance = nMin2
                                    nMinRange = nMax2
                                    If drSigMin Is Nothing = False Then lSigIdMin = ConvertToLong(drSigMin.Item("SigId")) Else lSigIdMin = 0
                                    If drSigMax Is Nothing = False Then lSigIdMax = ConvertToLong(drSigMax.Item("SigId")) Else lSigIdMax = 0
                                End If
                                dtScanSig.Clear()
                                dtScanSig.Dispose()
                                dtScanSig = Nothing
                            End If
                        ElseIf m_dtStoredScan Is Nothing = False Then
                            ' Same stored-scan loop as 138, using the Horizontal comparison and
                            ' the nMax2 ranking.
                            For Each drCompSig In m_dtStoredScan.Rows
                                strSQL = "SELECT Horizontal, Vertical, SigId FROM Signatures WHERE ScanId = " & ConvertToString(drCompSig.Item("CompScanId")) _
                                         & " AND RangeId = " & ConvertToString(drSig.Item("RangeId"))
                                dtScanSig = New DataTable
                                g_Signature.ExecuteQuery(strSQL, dtScanSig)
                                If dtScanSig Is Nothing Then Continue For
                                If dtScanSig.Rows.Count > 0 Then
                                    drStoredScan = dtScanSig.Rows(0)
                                    Call CompareSignature(ConvertToByteArray(drSig.Item("Horizontal")), ConvertToByteArray(drStoredScan.Item("Horizontal")), ConvertToInteger(drSig.Item("Tolerance")), nMin2, nMax2)
                                    If nMax2 < nMinRange Then
                                        nTolerance = nMin2
                                        nMinRange = nMax2
                                        lSigIdMin = ConvertToLong(drStoredScan.Item("SigId"))
                                        lSigIdMax = 0
                                    End If
                                End If
                                dtScanSig.Clear()
                                dtScanSig.Dispose()
                                dtScanSig = Nothing
                            Next
                        End If

                        ' Both values still at or above the defaults means no reference brought
                        ' either one below, so the open tests run.
                        If nTolerance >= 3000 And nMinRange >= 30000 Then
                            g_Dorrovel.SetStatusMessage("Opens (Range Depth) " & ConvertToString(drComp.Item("Name")) & _
                               " Pin: " & ConvertToString(drPin.Item("Name")) & " Range: " & ConvertToString(drRange.Item("RangeId")) & _
                               " Signature: " & ConvertToString(drSig.Item("SigId")), False)

                            ' A vertical open raises the pair to 3001/30001, which the per-range
                            ' step at 291 treats as a special case.
                            If IsVerticalOpen(ConvertToByteArray(drSig.Item("Vertical"))) = True Then
                                nTolerance = 3001
                                nMinRange = 30001
                            End If
                            ' Checked after the vertical test, so an all-zero signature ends at
                            ' 3100/31000 even when the vertical test also matched.
                            If IsSignatureZeros(ConvertToByteArray(drSig.Item("Horizontal")), ConvertToByteArray(drSig.Item("Vertical"))) = True Then
                                nTolerance = 3100
                                nMinRange = 31000
                            End If
                        End If

                        'if scan is open but range isn't then just use the min check with no range so mark as pass.
                        If bHr = False And sRes.ToUpper = "HIGH" Then
                            ' With several ranges, or a single range that is not High, a High
                            ' range is zeroed, and the test at 275 then sets bOpen True.
                            nMinRange = 0
                            nTolerance = 0
                        End If

                        If (nTolerance <= 0) Then
                            bOpen = True
                        Else
                            bOpen = False
                        End If
                        g_Dorrovel.SetStatusMessage("Opens (Range Depth) " & ConvertToString(drComp.Item("Name")) & _
                                     " Pin: " & ConvertToString(drPin.Item("Name")) & " Range: " & ConvertToString(drRange.Item("RangeId")) & _
                                     " Signature: " & ConvertToString(drSig.Item("SigId")), False)
                        ' Written per signature, while the best values carry on to the next
                        ' signature of the same range.
                        Call UpdateSignatureRecord(ConvertToLong(drSig.Item("SigId")), nTolerance, nMinRange, bOpen, ConvertToLong(lSigIdMin), ConvertToLong(lSigIdMax), 0)
                    Next
                    dtSignatures.Clear()
                    dtSignatures.Dispose()
                    dtSignatures = Nothing
                End If
            End If

            ' The per-range result uses the values left by the last signature of the range.
            ' Example: two ranges both ending at 30001 give 3001/30001, then 3002/30002. Any other
            ' range keeps the larger value so far.
            If nMinRange = 30001 Then
                ' Only a previous vertical-open result can be above 30000, since 31000 also falls
                ' into the else branch below.
                If nLastScanSig > 30000 Then
                    nScanSig = nScanSig + 1
                    nLastScanSig = nLastScanSig + 1
                Else

                    nScanSig = 3001
                    nLastScanSig = 30001
                End If
            Else
                ' Outside the vertical-open case both totals are running maxima, so one high range
                ' raises the value shared by the whole pin.
                If nMinRange > nLastScanSig Then nLastScanSig = nMinRange
                If nTolerance > nScanSig Then nScanSig = nTolerance
            End If
        Next 'rows

        ' Runs only after every range is scored, so all signatures of the pin receive the same
        ' final nLastScanSig.
        For Each drRange In dtRanges.Rows
            strSQL = "SELECT Horizontal, Vertical, SigId, Signatures.RangeId, Tolerance FROM Ranges " & _
               "INNER JOIN Signatures ON Ranges.RangeId = Signatures.RangeId " & _
               "WHERE Signatures.ScanId = " & ConvertToString(lScanId) & _
               " AND Ranges.RangeId  = " & ConvertToString(drRange.Item("RangeId"))

            dtSignatures = New DataTable
            g_Signature.ExecuteQuery(strSQL, dtSignatures)
            ' A missing table skips only this range; the other ranges are still stamped.
            If dtSignatures Is Nothing = True Then Continue For
            For Each drCompSig In dtSignatures.Rows
                g_Dorrovel.SetStatusMessage("Comparing (Range Depth)(Update Pin Area) " & _
                   ConvertToString(drComp.Item("Name")) & " Pin: " & ConvertToString(drPin.Item("Name")) & " Range: " & _
                   ConvertToString(drRange.Item("RangeId")) & " Signature: " & ConvertToString(drCompSig.Item("SigId")), False)
                ' Pin area uses nLastScanSig; nScanSig is not passed.
                Call UpdateSignatureRecordPinArea(ConvertToLong(drCompSig.Item("SigId")), nLastScanSig)
            Next
            dtSignatures.Clear()
            dtSignatures.Dispose()
            dtSignatures = Nothing
        Next
        ' The range table is kept until the second pass because both passes iterate it.
        dtRanges.Clear()
        dtRanges.Dispose()
        dtRanges = Nothing
    End Function


    'Do the pin level comparison
    Private Function DoPinComparison(ByVal lCompNetId As Long, ByVal lScanId As Long) As Double
        Dim drEachPin As DataRow
        Dim drSeq As DataRow = Nothing
        Dim drComp As DataRow = Nothing
        Dim strSQL As String
        Dim dtPin As DataTable

        Try
            ' Loads the current sequence row and this component's row, picks which pins to
            ' compare, runs each one through DoPinPinComparison, and then returns the result of
            ' UpdateScanFromSignatures for the whole scan and component.
            g_Sequence.GetCurrentDataRow(drSeq)
            g_Component.GetDataRow(lCompNetId.ToString, drComp)
            ' 999 is returned when the component row cannot be found, and no pin is compared.
            If drComp Is Nothing Then Return 999
            ' A "Components" sequence always takes every pin in OrderNumber order. Other sequences
            ' use the TopPin or BottomPin setting for the sequence's side.
            If ConvertToString(drSeq.Item("Type")) = "Components" Then
                'if a component then do all pins
                strSQL = "SELECT PinNumber, PinId, Name, GetImage FROM Pins WHERE CompNetId = " & ConvertToString(lCompNetId) & " ORDER BY OrderNumber"
            Else
                If g_Component Is Nothing Then Return 999
                'if it is a running then just do the pins that are on (top or bottom) as this is a standard
                If ConvertToString(drSeq.Item("Side")) = "Top" Then
                    ' "All" selects every pin; any other value is inserted into the query as a
                    ' single PinNumber.
                    If ConvertToString(drComp.Item("TopPin")) = "All" Then
                        strSQL = "SELECT PinNumber, PinId, Name, GetImage FROM Pins WHERE CompNetId = " & ConvertToString(lCompNetId) & " ORDER BY OrderNumber"
                    Else
                        strSQL = "SELECT PinNumber, PinId, Name, GetImage FROM Pins WHERE CompNetId = " & ConvertToString(lCompNetId) _
                            & " AND PinNumber = " & ConvertToString(drComp.Item("TopPin")) & " ORDER BY OrderNumber"
                    End If
                Else
                    ' Any Side other than "Top" uses the bottom settings.
                    If ConvertToString(drComp.Item("BottomPin")) = "All" Then
                        strSQL = "SELECT PinNumber, PinId, Name, GetImage FROM Pins WHERE CompNetId = " & ConvertToString(lCompNetId) & " ORDER BY OrderNumber"
                    Else
                        strSQL = "SELECT PinNumber, PinId, Name, GetImage FROM Pins WHERE CompNetId = " & ConvertToString(lCompNetId) _
                            & " AND PinNumber = " & ConvertToString(drComp.Item("BottomPin")) & " ORDER BY OrderNumber"
                    End If
                End If
            End If

            ' Pins are compared one at a time in OrderNumber order, before the scan is updated.
            dtPin = New DataTable
            g_Pin.ExecuteQuery(strSQL, dtPin)
            If dtPin Is Nothing = False Then
                For Each drEachPin In dtPin.Rows
                    ' Each pin is compared before UpdateScanFromSignatures runs, so the scan
                    ' update sees all of the pin results.
                    Call DoPinPinComparison(drSeq, drComp, drEachPin, lScanId)
                Next
                dtPin.Clear()
                dtPin.Dispose()
                dtPin = Nothing
            End If

            ' Runs even when no pins came back, so the scan is updated from whatever signatures it
            ' already has.
            DoPinComparison = UpdateScanFromSignatures(lScanId, lCompNetId)
        Catch ex As Exception
            ' After an exception the function returns the Double default of 0, and pins not yet
            ' compared are left unscored.
            DisplayException(ex)
        End Try
    End Function
#End Region


End Class
