Option Strict Off
Option Explicit On

Imports ZenmeLia.ModGlobal

Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns 999 when a required global, the current sequence row or the component row is
    ''' missing. Otherwise it returns what UpdateScanFromSignatures gives for lScanId and
    ''' lCompNetId. If an exception is raised, it is shown through DisplayException and the function
    ''' returns 0, the default Double. lCompNetId is used as a string key for the component and as a
    ''' number in the Pins filter.
    ''' </summary>
    Private Function DoRangeComparisonFast(ByVal lCompNetId As Long, ByVal bMinMax As Boolean, ByVal lScanId As Long, ByVal sSerialNumber As String) As Double
        Dim dTopPercent As Double
        Dim dBottomPercent As Double

        Dim rowSignature As DataRow
        ' Min and max reference rows found by the bMinMax query; Nothing means no reference of
        ' that kind, which decides which compare routine runs.
        Dim rowMinSignature As DataRow = Nothing
        Dim rowMaxSignature As DataRow = Nothing
        Dim rowComponent As DataRow = Nothing
        Dim rowSequence As DataRow = Nothing

        Dim dtPinData As DataTable
        Dim dtRangeData As DataTable
        Dim dtSignatureData As DataTable
        Dim dtCompareData As DataTable
        Dim sqlSignatures As String
        Dim sqlPins As String

        ' Range totals hold the lowest bottom value found for the current range and the top value
        ' from that same comparison. The Temp values hold the result of the comparison being made
        ' now.
        Dim iRangeTopTotal As Integer
        Dim iRangeBottomTotal As Integer
        Dim iRangeTopTemp As Integer
        Dim iRangeBottomTemp As Integer
        ' Per-pin worst range: iRangePercent holds the highest bottom total across the pin's
        ' ranges and iRangePercentTemp the matching top total, which is what is stored as the pin
        ' area.
        Dim iRangePercent As Integer
        Dim iRangePercentTemp As Integer

        ' Ids of the reference signatures that produced the current lowest bottom value; 0 means
        ' no reference was used for that slot.
        Dim lTopStoredSigId As Long
        Dim lBottomStoredSigId As Long
        Dim bPass As Boolean

        Try
            ' Each missing data object or row ends the method with 999 before any status message
            ' or query runs.
            If g_Sequence Is Nothing Then
                DoRangeComparisonFast = 999
                Exit Function
            End If
            If g_Component Is Nothing Then
                DoRangeComparisonFast = 999
                Exit Function
            End If
            If g_Pin Is Nothing Then
                DoRangeComparisonFast = 999
                Exit Function
            End If
            If g_Range Is Nothing Then
                DoRangeComparisonFast = 999
                Exit Function
            End If
            If g_Signature Is Nothing Then
                DoRangeComparisonFast = 999
                Exit Function
            End If
            g_Sequence.GetCurrentDataRow(rowSequence)
            If rowSequence Is Nothing Then
                DoRangeComparisonFast = 999
                Exit Function
            End If
            g_Component.GetDataRow(lCompNetId.ToString, rowComponent)
            If rowComponent Is Nothing Then
                DoRangeComparisonFast = 999
                Exit Function
            End If
            ' A Components sequence checks every pin. Otherwise the sequence side chooses the
            ' component's TopPin or BottomPin setting: "All" means every pin, and any other value
            ' is used as a single PinNumber. Any side other than "Top" uses BottomPin.
            If ConvertToString(rowSequence.Item("Type")) = "Components" Then
                sqlPins = "SELECT PinNumber, PinId, GetImage, Name FROM Pins WHERE CompNetId = " & ConvertToString(lCompNetId) & " ORDER BY OrderNumber"
            Else
                If ConvertToString(rowSequence.Item("Side")) = "Top" Then
                    If ConvertToString(rowComponent.Item("TopPin")) = "All" Then
                        sqlPins = "SELECT PinNumber, PinId, GetImage, Name FROM Pins WHERE CompNetId = " & ConvertToString(lCompNetId) & " ORDER BY OrderNumber"
                    Else
                        ' The pin setting is placed into the SQL without quotes, so TopPin must
                        ' hold a numeric pin number or "All"; the same holds for BottomPin below.
                        sqlPins = "SELECT PinNumber, PinId, GetImage, Name FROM Pins WHERE CompNetId = " & ConvertToString(lCompNetId) & " AND PinNumber = " & ConvertToString(rowComponent.Item("TopPin")) & " ORDER BY OrderNumber"
                    End If
                Else
                    If ConvertToString(rowComponent.Item("BottomPin")) = "All" Then
                        sqlPins = "SELECT PinNumber, PinId, GetImage, Name FROM Pins WHERE CompNetId = " & ConvertToString(lCompNetId) & " ORDER BY OrderNumber"
                    Else
                        sqlPins = "SELECT PinNumber, PinId, GetImage, Name FROM Pins WHERE CompNetId = " & ConvertToString(lCompNetId) & " AND PinNumber = " & ConvertToString(rowComponent.Item("BottomPin")) & " ORDER BY OrderNumber"
                    End If
                End If
            End If
            g_Dorrovel.SetStatusMessage("Getting Pin Data", False)
            dtPinData = New DataTable
            g_Pin.ExecuteQuery(sqlPins, dtPinData)
            If Not dtPinData Is Nothing Then
                For Each rowPinData As DataRow In dtPinData.Rows
                    g_Dorrovel.SetStatusMessage("Comparing (Range Depth) " & ConvertToString(rowComponent.Item("Name")) & " Pin: " & ConvertToString(rowPinData.Item("Name")), False)
                    ' Starting values for the pin's worst range, reset for every pin. Example: two
                    ' non-open ranges with bottom totals 12 and 40 and tops 100 and 250 leave
                    ' iRangePercent 40 and iRangePercentTemp 250.
                    iRangePercent = -999
                    iRangePercentTemp = -9999
                    ' Only enabled ranges are processed. The resulting table is walked twice,
                    ' first to score each range and then to store the pin area.
                    sqlSignatures = "SELECT * FROM Ranges WHERE Ranges.PinId = " & ConvertToString(rowPinData.Item("PinId")) & " AND Ranges.Enable = True"
                    dtRangeData = New DataTable
                    g_Range.ExecuteQuery(sqlSignatures, dtRangeData)
                    If Not dtRangeData Is Nothing Then
                        For Each rowRangeData As DataRow In dtRangeData.Rows
                            g_Dorrovel.SetStatusMessage("Comparing (Range Depth) " & ConvertToString(rowComponent.Item("Name")) & " Pin: " & ConvertToString(rowPinData.Item("Name")) & " Range: " & ConvertToString(rowRangeData.Item("RangeId")), False)
                            ' Reset per range, not per signature. If a range has several scanned
                            ' signatures, each record gets the lowest bottom value seen so far in
                            ' that range.
                            iRangeBottomTotal = 3000
                            iRangeTopTotal = 30000
                            lBottomStoredSigId = 0
                            lTopStoredSigId = 0
                            rowMinSignature = Nothing
                            rowMaxSignature = Nothing
                            ' GetImage decides which data is compared: Picture images through the
                            ' image routines, or the Horizontal trace through the signature
                            ' routines. Only the Horizontal path runs the open check.
                            If ConvertToBoolean(rowPinData.Item("GetImage")) Then
                                ' Scanned signatures of this scan for this one range, with the
                                ' range's Tolerance joined in.
                                sqlSignatures = "SELECT Picture, SigId, Signatures.RangeId, Tolerance FROM Signatures INNER JOIN Ranges ON Ranges.RangeId = Signatures.RangeId WHERE Signatures.ScanId = " & ConvertToString(lScanId) & " AND Ranges.RangeId = " & ConvertToString(rowRangeData.Item("RangeId"))
                                dtSignatureData = New DataTable
                                g_Signature.ExecuteQuery(sqlSignatures, dtSignatureData)
                                If Not dtSignatureData Is Nothing Then
                                    For Each rowSignatureData As DataRow In dtSignatureData.Rows
                                        g_Dorrovel.SetStatusMessage("Comparing (Range Depth) " & ConvertToString(rowComponent.Item("Name")) & " Pin: " & ConvertToString(rowPinData.Item("Name")) & " Range: " & ConvertToString(rowRangeData.Item("RangeId")) & " Signature: " & ConvertToString(rowSignatureData.Item("SigId")), False)
                                        ' Starting values for this signature. If no comparison
                                        ' runs they stay at 3000/30000, which can never be
                                        ' strictly lower than the range total, and that total also
                                        ' starts at 3000.
                                        iRangeBottomTemp = 3000
                                        iRangeTopTemp = 30000
                                        ' bMinMax compares against the range's flagged reference
                                        ' rows; otherwise the signature is compared against the
                                        ' same range in each stored scan.
                                        If bMinMax Then
                                            ' References are looked up by RangeId alone, across
                                            ' all scans. Only the first two rows returned are
                                            ' examined, and a row flagged both SigMin and SigMax
                                            ' fills both slots.
                                            sqlSignatures = "SELECT Picture, SigMin, SigMax, SigId FROM Signatures WHERE RangeId = " & ConvertToString(rowSignatureData.Item("RangeId")) & " AND ((SigMin = True) OR (SigMax = True))"
                                            dtCompareData = New DataTable
                                            g_Signature.ExecuteQuery(sqlSignatures, dtCompareData)
                                            If Not dtCompareData Is Nothing Then
                                                If dtCompareData.Rows.Count > 0 Then
                                                    rowSignature = dtCompareData.Rows.Item(0)
                                                    If ConvertToBoolean(rowSignature.Item("SigMin")) Then rowMinSignature = rowSignature
                                                    If ConvertToBoolean(rowSignature.Item("SigMax")) Then rowMaxSignature = rowSignature
                                                    If dtCompareData.Rows.Count > 1 Then
                                                        rowSignature = dtCompareData.Rows.Item(1)
                                                        If ConvertToBoolean(rowSignature.Item("SigMin")) Then rowMinSignature = rowSignature
                                                        If ConvertToBoolean(rowSignature.Item("SigMax")) Then rowMaxSignature = rowSignature
                                                    End If
                                                    ' With only a min reference, a single image compare
                                                    ' runs against it. With both, the merged compare
                                                    ' gets min and max and writes the Temp values
                                                    ' directly. With only a max, nothing is compared and
                                                    ' the Temp values keep their starting values.
                                                    If rowMaxSignature Is Nothing Then
                                                        If Not rowMinSignature Is Nothing Then
                                                            CompareImage(ConvertToByteArray(rowSignatureData.Item("Picture")), ConvertToByteArray(rowMinSignature.Item("Picture")), rowRangeData, dTopPercent, dBottomPercent)
                                                            iRangeBottomTemp = ConvertToInteger(dTopPercent)
                                                            iRangeTopTemp = ConvertToInteger(dBottomPercent)
                                                        End If
                                                    Else
                                                        If Not rowMinSignature Is Nothing Then
                                                            CompareMergeImage(ConvertToByteArray(rowSignatureData.Item("Picture")), ConvertToByteArray(rowMinSignature.Item("Picture")), ConvertToByteArray(rowMaxSignature.Item("Picture")), rowRangeData, iRangeBottomTemp, iRangeTopTemp)
                                                        End If
                                                    End If
                                                    ' Only a strictly lower bottom replaces the total,
                                                    ' so on a tie the earlier reference ids are kept.
                                                    ' The top total is taken from the same comparison
                                                    ' rather than minimised separately.
                                                    If iRangeBottomTemp < iRangeBottomTotal Then
                                                        iRangeBottomTotal = iRangeBottomTemp
                                                        iRangeTopTotal = iRangeTopTemp
                                                        If Not rowMinSignature Is Nothing Then
                                                            lBottomStoredSigId = ConvertToLong(rowMinSignature.Item("SigId"))
                                                        Else
                                                            lBottomStoredSigId = 0
                                                        End If
                                                        If Not rowMaxSignature Is Nothing Then
                                                            lTopStoredSigId = ConvertToLong(rowMaxSignature.Item("SigId"))
                                                        Else
                                                            lTopStoredSigId = 0
                                                        End If
                                                    End If
                                                End If
                                                ' A new compare table is created for each query and
                                                ' released right after it is read.
                                                dtCompareData.Clear()
                                                dtCompareData.Dispose()
                                                dtCompareData = Nothing
                                            End If
                                        ElseIf Not m_dtStoredScan Is Nothing Then
                                            ' Each stored scan row contributes the first signature
                                            ' it has on this range, and the scan whose comparison
                                            ' gives the lowest bottom wins. Example: bottoms of 12
                                            ' and then -3 leave a total of -3 and the second
                                            ' scan's SigId.
                                            For Each rowStoredScan As DataRow In m_dtStoredScan.Rows
                                                sqlSignatures = "SELECT Picture, SigId FROM Signatures WHERE ScanId = " & ConvertToString(rowStoredScan.Item("CompScanId")) & " AND RangeId = " & ConvertToString(rowSignatureData.Item("RangeId"))
                                                dtCompareData = New DataTable
                                                g_Signature.ExecuteQuery(sqlSignatures, dtCompareData)
                                                If Not dtCompareData Is Nothing Then
                                                    If dtCompareData.Rows.Count > 0 Then
                                                        rowSignature = dtCompareData.Rows.Item(0)
                                                        CompareImage(ConvertToByteArray(rowSignatureData.Item("Picture")), ConvertToByteArray(rowSignature.Item("Picture")), rowRangeData, dTopPercent, dBottomPercent)
                                                        iRangeBottomTemp = ConvertToInteger(dTopPercent)
                                                        iRangeTopTemp = ConvertToInteger(dBottomPercent)
                                                        If iRangeBottomTemp < iRangeBottomTotal Then
                                                            iRangeBottomTotal = iRangeBottomTemp
                                                            iRangeTopTotal = iRangeTopTemp
                                                            lBottomStoredSigId = ConvertToLong(rowSignature.Item("SigId"))
                                                            ' This path compares against one reference only, so
                                                            ' no top reference id is recorded.
                                                            lTopStoredSigId = 0
                                                        End If
                                                    End If
                                                    dtCompareData.Clear()
                                                    dtCompareData.Dispose()
                                                    dtCompareData = Nothing
                                                End If
                                            Next
                                        End If
                                        ' Pass rule: the lowest bottom value must be zero or less.
                                        ' An untouched result of 3000 therefore always fails.
                                        If iRangeBottomTotal <= 0 Then
                                            bPass = True
                                        Else
                                            bPass = False
                                        End If

                                        ' Written once per scanned signature, with the range's
                                        ' running totals and the chosen reference ids; the last
                                        ' argument is always 0 here.
                                        UpdateSignatureRecord(ConvertToLong(rowSignatureData.Item("SigId")), iRangeBottomTotal, iRangeTopTotal, bPass, ConvertToLong(lBottomStoredSigId), ConvertToLong(lTopStoredSigId), 0)
                                    Next
                                    dtSignatureData.Clear()
                                    dtSignatureData.Dispose()
                                    dtSignatureData = Nothing
                                End If
                            Else
                                ' Same flow as the image path, but on the Horizontal trace using
                                ' the range's Tolerance. The Vertical trace is fetched only for
                                ' the open check below.
                                sqlSignatures = "SELECT Horizontal, Vertical, SigId, Signatures.RangeId, Tolerance FROM Signatures INNER JOIN Ranges ON Ranges.RangeId = Signatures.RangeId WHERE Signatures.ScanId = " & ConvertToString(lScanId) & " AND Ranges.RangeId = " & ConvertToString(rowRangeData.Item("RangeId"))
                                dtSignatureData = New DataTable
                                g_Signature.ExecuteQuery(sqlSignatures, dtSignatureData)
                                If Not dtSignatureData Is Nothing Then
                                    For Each rowSignatureData As DataRow In dtSignatureData.Rows
                                        g_Dorrovel.SetStatusMessage("Comparing (Range Depth) " & ConvertToString(rowComponent.Item("Name")) & " Pin: " & ConvertToString(rowPinData.Item("Name")) & " Range: " & ConvertToString(rowRangeData.Item("RangeId")) & " Signature: " & ConvertToString(rowSignatureData.Item("SigId")), False)
                                        iRangeBottomTemp = 3000
                                        iRangeTopTemp = 30000
                                        If bMinMax Then
                                            sqlSignatures = "SELECT Horizontal, Vertical, SigMin, SigMax, SigId FROM Signatures WHERE RangeId = " & ConvertToString(rowSignatureData.Item("RangeId")) & " AND ((SigMin = True) OR (SigMax = True))"
                                            dtCompareData = New DataTable
                                            g_Signature.ExecuteQuery(sqlSignatures, dtCompareData)
                                            If Not dtCompareData Is Nothing Then
                                                If dtCompareData.Rows.Count > 0 Then
                                                    rowSignature = dtCompareData.Rows.Item(0)
                                                    If ConvertToBoolean(rowSignature.Item("SigMin")) Then rowMinSignature = rowSignature
                                                    If ConvertToBoolean(rowSignature.Item("SigMax")) Then rowMaxSignature = rowSignature
                                                    If dtCompareData.Rows.Count > 1 Then
                                                        rowSignature = dtCompareData.Rows.Item(1)
                                                        If ConvertToBoolean(rowSignature.Item("SigMin")) Then rowMinSignature = rowSignature
                                                        If ConvertToBoolean(rowSignature.Item("SigMax")) Then rowMaxSignature = rowSignature
                                                    End If
                                                    If rowMaxSignature Is Nothing Then
                                                        If Not rowMinSignature Is Nothing Then
                                                            ' Only the Horizontal arrays are compared, and the
                                                            ' signature routines write the bottom and top Temp
                                                            ' values directly.
                                                            CompareSignature(ConvertToByteArray(rowSignatureData.Item("Horizontal")), ConvertToByteArray(rowMinSignature.Item("Horizontal")), ConvertToInteger(rowSignatureData.Item("Tolerance")), iRangeBottomTemp, iRangeTopTemp)
                                                        End If
                                                    Else
                                                        If Not rowMinSignature Is Nothing Then
                                                            CompareMergeSiganture(ConvertToByteArray(rowSignatureData.Item("Horizontal")), ConvertToByteArray(rowMinSignature.Item("Horizontal")), ConvertToByteArray(rowMaxSignature.Item("Horizontal")), ConvertToInteger(rowSignatureData.Item("Tolerance")), iRangeBottomTemp, iRangeTopTemp)
                                                        End If
                                                    End If
                                                End If
                                                ' This test also runs when no flagged reference row
                                                ' was found. In that case the Temp values still hold
                                                ' 3000, which never lowers the total.
                                                If iRangeBottomTemp < iRangeBottomTotal Then
                                                    iRangeBottomTotal = iRangeBottomTemp
                                                    iRangeTopTotal = iRangeTopTemp
                                                    If Not rowMinSignature Is Nothing Then
                                                        lBottomStoredSigId = ConvertToLong(rowMinSignature.Item("SigId"))
                                                    Else
                                                        lBottomStoredSigId = 0
                                                    End If
                                                    If Not rowMaxSignature Is Nothing Then
                                                        lTopStoredSigId = ConvertToLong(rowMaxSignature.Item("SigId"))
                                                    Else
                                                        lTopStoredSigId = 0
                                                    End If
                                                End If
                                                dtCompareData.Clear()
                                                dtCompareData.Dispose()
                                                dtCompareData = Nothing
                                            End If
                                        ElseIf Not m_dtStoredScan Is Nothing Then
                                            For Each rowStoredScan As DataRow In m_dtStoredScan.Rows
                                                sqlSignatures = "SELECT Horizontal, Vertical, SigId FROM Signatures WHERE ScanId = " & ConvertToString(rowStoredScan.Item("CompScanId")) & " AND RangeId = " & ConvertToString(rowSignatureData.Item("RangeId"))
                                                dtCompareData = New DataTable
                                                g_Signature.ExecuteQuery(sqlSignatures, dtCompareData)
                                                If Not dtCompareData Is Nothing Then
                                                    If dtCompareData.Rows.Count > 0 Then
                                                        rowSignature = dtCompareData.Rows.Item(0)
                                                        CompareSignature(ConvertToByteArray(rowSignatureData.Item("Horizontal")), ConvertToByteArray(rowSignature.Item("Horizontal")), ConvertToInteger(rowSignatureData.Item("Tolerance")), iRangeBottomTemp, iRangeTopTemp)
                                                        If iRangeBottomTemp < iRangeBottomTotal Then
                                                            iRangeBottomTotal = iRangeBottomTemp
                                                            iRangeTopTotal = iRangeTopTemp
                                                            lBottomStoredSigId = ConvertToLong(rowSignature.Item("SigId"))
                                                            lTopStoredSigId = 0
                                                        End If
                                                    End If
                                                    dtCompareData.Clear()
                                                    dtCompareData.Dispose()
                                                    dtCompareData = Nothing
                                                End If
                                            Next
                                        End If
                                        ' bPass is decided before the open check, so an open
                                        ' signature (3001) is recorded as failed, just like an
                                        ' untouched one (3000).
                                        If iRangeBottomTotal <= 0 Then
                                            bPass = True
                                        Else
                                            bPass = False
                                        End If
                                        ' Both totals still at their starting values means no
                                        ' comparison lowered them. Only then is the Vertical trace
                                        ' checked, and an open is marked as 3001/30001 so that it
                                        ' can be told apart from an untouched result.
                                        If iRangeBottomTotal = 3000 And iRangeTopTotal = 30000 Then
                                            g_Dorrovel.SetStatusMessage("Opens (Range Depth) " & ConvertToString(rowComponent.Item("Name")) & " Pin: " & ConvertToString(rowPinData.Item("Name")) & " Range: " & ConvertToString(rowRangeData.Item("RangeId")) & " Signature: " & ConvertToString(rowSignatureData.Item("SigId")), False)
                                            If IsVerticalOpen(ConvertToByteArray(rowSignatureData.Item("Vertical"))) Then
                                                iRangeBottomTotal = 3001
                                                iRangeTopTotal = 30001
                                            End If
                                        End If
                                        g_Dorrovel.SetStatusMessage("Opens (Range Depth) " & ConvertToString(rowComponent.Item("Name")) & " Pin: " & ConvertToString(rowPinData.Item("Name")) & " Range: " & ConvertToString(rowRangeData.Item("RangeId")) & " Signature: " & ConvertToString(rowSignatureData.Item("SigId")), False)
                                        UpdateSignatureRecord(ConvertToLong(rowSignatureData.Item("SigId")), iRangeBottomTotal, iRangeTopTotal, bPass, ConvertToLong(lBottomStoredSigId), ConvertToLong(lTopStoredSigId), 0)
                                    Next
                                    dtSignatureData.Clear()
                                    dtSignatureData.Dispose()
                                    dtSignatureData = Nothing
                                End If
                            End If
                            ' Open ranges count upward. The first open range sets the pin to
                            ' 3001/30001 and each further one adds one, so three open ranges give
                            ' 3003/30003. A non-open range replaces the pin values only with a
                            ' strictly higher bottom, so after an open (3001) a range with bottom
                            ' 40 changes nothing.
                            If iRangeTopTotal = 30001 Then
                                If iRangePercentTemp > 30000 Then
                                    iRangePercent += 1
                                    iRangePercentTemp += 1
                                Else
                                    iRangePercent = 3001
                                    iRangePercentTemp = 30001
                                End If
                            Else
                                If iRangeBottomTotal > iRangePercent Then
                                    iRangePercent = iRangeBottomTotal
                                    iRangePercentTemp = iRangeTopTotal
                                End If
                            End If
                        Next
                        ' Second pass, run after every range of the pin has been scored. Every
                        ' scanned signature of every enabled range of this pin gets the same pin
                        ' area value. The query always asks for the Horizontal columns whatever
                        ' GetImage says, since only SigId is read.
                        For Each rowRangeData As DataRow In dtRangeData.Rows
                            sqlSignatures = "SELECT Horizontal, Vertical, SigId, Signatures.RangeId, Tolerance FROM Signatures INNER JOIN Ranges ON Ranges.RangeId = Signatures.RangeId WHERE Signatures.ScanId = " & ConvertToString(lScanId) & " AND Ranges.RangeId  = " & ConvertToString(rowRangeData.Item("RangeId"))
                            dtSignatureData = New DataTable
                            g_Signature.ExecuteQuery(sqlSignatures, dtSignatureData)
                            If Not dtSignatureData Is Nothing Then
                                For Each rowSignatureData As DataRow In dtSignatureData.Rows
                                    g_Dorrovel.SetStatusMessage("Comparing (Range Depth)(Update Pin Area) " & ConvertToString(rowComponent.Item("Name")) & " Pin: " & ConvertToString(rowPinData.Item("Name")) & " Range: " & ConvertToString(rowRangeData.Item("RangeId")) & " Signature: " & ConvertToString(rowSignatureData.Item("SigId")), False)
                                    ' Stores the top total of the pin's worst range, not
                                    ' iRangePercent. A pin with no enabled ranges writes nothing
                                    ' here.
                                    UpdateSignatureRecordPinArea(ConvertToLong(rowSignatureData.Item("SigId")), iRangePercentTemp)
                                Next
                                dtSignatureData.Clear()
                                dtSignatureData.Dispose()
                                dtSignatureData = Nothing
                            End If
                        Next
                        ' The range table is released only after both passes, since each of them
                        ' iterates over it.
                        dtRangeData.Clear()
                        dtRangeData.Dispose()
                        dtRangeData = Nothing
                    End If
                Next
                ' The pin table is released after all pins are done; the scan update below reads
                ' nothing from it.
                dtPinData.Clear()
                dtPinData.Dispose()
                dtPinData = Nothing
            End If
            g_Dorrovel.DoEvents(False)
            ' The scan-level result is worked out from the signature records written above, so it
            ' must run after both update passes. Its return value becomes the method's return
            ' value.
            DoRangeComparisonFast = UpdateScanFromSignatures(lScanId, lCompNetId)
        Catch ex As Exception
            ' Errors are shown rather than rethrown. The scan total is then not recomputed and the
            ' function returns 0.
            DisplayException(ex)
        End Try
    End Function

End Class
