Imports System.Math
Imports System.Windows.Forms

Partial Public Class HWVDBConvert

#Region "Convert 5.61 to 5.8"
    ''' <summary>
    ''' Copies every old signature in iOldRangeId into iNewRangeId, pointing each one at its new
    ''' scan through iaNewScanIds (indexed by old ScanId). It records old SigId to new SigId in
    ''' iaSignatureIds, which UpdateVDBSignature later uses to remap comparison references. Both
    ''' arrays must be longer than the largest old id used; otherwise the index throws and the
    ''' method returns ecException.
    ''' </summary>
    Private Function CreateVDBSignature(ByVal iNewRangeId As Integer, ByVal iOldRangeId As Integer, ByVal iaNewScanIds() As Integer, ByRef iaSignatureIds() As Integer) As enumErrorCode
        Dim strSQL As String = ""
        Dim sData As Double
        Dim ecError As HWVDBDatabase.HWDatabase.enumErrorCode
        Dim ec As enumErrorCode
        Dim iSignatureId As Integer
        Dim iParamCount As Integer
        Dim varQueryData() As Object

        Try
            strSQL = "SELECT * FROM Signature WHERE RangeId = " & iOldRangeId.ToString
            ' If the old rows cannot be loaded, the loop is skipped and the method still returns
            ' ecSuccess with nothing copied.
            If g_Signature.SetDataSet("Signature", strSQL) Then
                For Each dr As DataRow In g_Signature.GetDataSet.Tables("Signature").Rows
                    ' The insert text is built again for each row because strSQL still holds the
                    ' SELECT the first time through; parameters 1 to 34 fill the columns of
                    ' Signatures.
                    ec = BuildQuery("Signatures", 1, 34, strSQL, iParamCount)
                    If ec = enumErrorCode.ecSuccess Then
                        ' The array is sized 0 to iParamCount; slot 0 is never filled, and the
                        ' query data starts at slot 1.
                        ReDim varQueryData(iParamCount)

                        ' Example: an old row with ScanId 7 is stored under whatever id
                        ' iaNewScanIds(7) holds.
                        varQueryData(1) = iaNewScanIds(ConvertToInteger(dr("ScanId")))
                        varQueryData(2) = iNewRangeId
                        varQueryData(3) = dr("Status")
                        varQueryData(4) = dr("HWUsed")
                        varQueryData(5) = dr("Horizontal")
                        varQueryData(6) = dr("Vertical")
                        varQueryData(7) = dr("Compare")
                        varQueryData(8) = dr("SigMin")
                        varQueryData(9) = dr("SigMax")
                        varQueryData(10) = dr("Capacitance")
                        varQueryData(11) = dr("Resistance")
                        varQueryData(12) = dr("Power")
                        varQueryData(13) = dr("ForwardBreakdown")
                        varQueryData(14) = dr("ReverseBreakdown")
                        varQueryData(15) = dr("HPeak")
                        varQueryData(16) = dr("VPeak")
                        varQueryData(17) = dr("Passed")
                        varQueryData(18) = dr("Area")
                        varQueryData(19) = dr("Deviation")
                        varQueryData(20) = dr("CompareSigId")
                        ' Parameter 21 is always written empty for every copied signature.
                        varQueryData(21) = Nothing
                        varQueryData(22) = dr("PinArea")
                        varQueryData(23) = dr("Waveform")
                        varQueryData(24) = dr("Picture")
                        varQueryData(25) = dr("Reading")
                        varQueryData(26) = dr("Reading2")
                        varQueryData(27) = dr("Reading3")
                        varQueryData(28) = dr("WaveformXSize")
                        varQueryData(29) = dr("WaveformYSize")
                        varQueryData(30) = dr("WaveformXMin")
                        varQueryData(31) = dr("WaveformXMax")
                        varQueryData(32) = dr("WaveformYMin")
                        varQueryData(33) = dr("WaveformYMax")
                        varQueryData(34) = dr("WaveformOverTime")

                        ecError = hwdVBDDatabase.ExecuteNewScalarQuery(strSQL, varQueryData, sData)

                        ' A nonzero database error code converts to True, so any code other than
                        ' zero stops the copy at this row.
                        If ecError Then
                            ecLastHWVDBDatabaseError = ecError
                            Return enumErrorCode.ecHWDError
                        End If

                        ' The scalar insert returns the new key as a Double, and CInt turns it
                        ' back into the new SigId.
                        iSignatureId = CInt(sData)

                        ' Example: old SigId 12 inserted as new SigId 305 sets iaSignatureIds(12)
                        ' = 305.
                        iaSignatureIds(ConvertToInteger(dr("SigId"))) = iSignatureId

                        ' Clears the parameters so no value from this row carries into the next
                        ' insert.
                        For i As Integer = 0 To varQueryData.Length - 1
                            varQueryData(i) = Nothing
                        Next

                    Else
                        Return ec
                    End If
                Next
            End If

            Return enumErrorCode.ecSuccess
        Catch ex As Exception
            exLastException = ex
            Return enumErrorCode.ecException
        End Try
    End Function

    ''' <summary>
    ''' Rewrites CompareMinSigId and CompareMaxSigId on every row now in Signatures, passing each
    ''' stored value through iaNewSignatureIds. It must run only after CreateVDBSignature has filled
    ''' the map for all ranges. Each row's stored id is used as an array index, so a value beyond
    ''' the array's bounds throws and the method returns ecException.
    ''' </summary>
    Private Function UpdateVDBSignature(ByVal iaNewSignatureIds() As Integer) As enumErrorCode
        Dim strSQL As String
        Dim iAffectedCount As Integer
        Dim ecError As HWVDBDatabase.HWDatabase.enumErrorCode
        Dim varQueryData(2) As Object

        Dim dtbSignature As DataTable = Nothing

        Try
            strSQL = "SELECT CompareMinSigId, CompareMaxSigId, SigId FROM Signatures"

            dtbSignature = New DataTable

            ecError = hwdVBDDatabase.ExecuteQuery(strSQL, dtbSignature)

            If ecError Then
                ecLastHWVDBDatabaseError = ecError
                Return enumErrorCode.ecHWDError
            End If

            If dtbSignature IsNot Nothing Then
                For Each drSignature As DataRow In dtbSignature.Rows
                    ' The row is located by its own SigId, while the two compare ids go in as
                    ' @Data1 and @Data2 from slots 1 and 2; slot 0 is unused.
                    strSQL = "UPDATE [Signatures] SET CompareMinSigId = @Data1, CompareMaxSigId = @Data2 WHERE SigId = " & ConvertToString(drSignature("SigId"))

                    ' Example: if CompareMinSigId holds 12 and iaNewSignatureIds(12) is 305, the
                    ' row is updated to 305.
                    varQueryData(1) = iaNewSignatureIds(ConvertToInteger(drSignature("CompareMinSigId")))
                    varQueryData(2) = iaNewSignatureIds(ConvertToInteger(drSignature("CompareMaxSigId")))

                    ecError = hwdVBDDatabase.ExecuteNonQuery(strSQL, varQueryData, iAffectedCount)

                    If ecError Then
                        ecLastHWVDBDatabaseError = ecError
                        Return enumErrorCode.ecHWDError
                    End If

                    For i As Integer = 0 To varQueryData.Length - 1
                        varQueryData(i) = Nothing
                    Next

                    ' Lets the form process its messages during what can be a long per-row loop.
                    Application.DoEvents()
                Next
                dtbSignature.Clear()
                dtbSignature.Dispose()
                dtbSignature = Nothing
            End If

            Return enumErrorCode.ecSuccess
        Catch ex As Exception
            exLastException = ex
            Return enumErrorCode.ecException
        End Try
    End Function

    ''' <summary>
    ''' Groups component scans taken together into SequenceScans rows. Rows come sorted by SeqId,
    ''' then ScanDateTime, then CompArea from largest to smallest, and each row is compared with the
    ''' one before it. Two neighbours with the same SeqId and exactly equal ScanDateTime start a
    ''' group. Every later row that still matches joins that group, until a row differs.
    ''' </summary>
    Private Function CreateVDBSequenceScans() As enumErrorCode
        Dim strSQL As String
        Dim iParamCount As Integer
        Dim sData As Double
        Dim ecError As HWVDBDatabase.HWDatabase.enumErrorCode
        Dim iSeqScanId As Integer
        Dim dtmScanDate As Date
        Dim dtmLastScanDate As Date
        Dim drUpdate As DataRow = Nothing
        Dim bCreate As Boolean = False
        Dim iScanId As Integer
        Dim iLastScanId As Integer
        Dim iCompNetId As Integer
        Dim iLastCompNetId As Integer
        Dim dtbResult As New DataTable
        Dim ec As enumErrorCode
        Dim i As Integer
        Dim varQueryData(1) As Object

        Try
            ' The sort order is what the grouping relies on: rows taken together must be next to
            ' each other for the neighbour comparison to find them.
            strSQL = "SELECT SeqId, Components.CompNetId, CompScanId, ScanDateTime, StimulusId, ScanDateTime, "
            strSQL &= "SerialNumber, Operator, Compare, Passed, CompArea, CompDeviation, CompStatus, MinMax FROM Components INNER JOIN ComponentScans "
            strSQL &= " ON Components.CompNetId = ComponentScans.CompNetId ORDER BY SeqId, ScanDateTime, CompArea DESC"

            dtbResult = New DataTable

            ecError = hwdVBDDatabase.ExecuteQuery(strSQL, dtbResult)

            If ecError Then
                ecLastHWVDBDatabaseError = ecError
                Return enumErrorCode.ecHWDError
            End If

            If dtbResult Is Nothing = False Then
                For Each drScan As DataRow In dtbResult.Rows
                    dtmScanDate = ConvertToDate(drScan("ScanDateTime"))
                    ' Despite its name, iLastCompNetId holds the current row's SeqId, and
                    ' iCompNetId holds the previous row's SeqId.
                    iLastCompNetId = ConvertToInteger(drScan("SeqId"))
                    iScanId = ConvertToInteger(drScan("CompScanId"))

                    ' The first row has no predecessor and is only remembered.
                    If drUpdate IsNot Nothing Then
                        If bCreate Then
                            ' A row whose time or SeqId differs closes the open group and is not
                            ' linked itself; it can still pair with the next row to start a new
                            ' group.
                            If (dtmLastScanDate = dtmScanDate) = False Or iLastCompNetId <> iCompNetId Then
                                bCreate = False
                            Else
                                ec = UpdateVDBComponentScan(iScanId, iSeqScanId)
                                If ec <> enumErrorCode.ecSuccess Then Return ec
                            End If
                        ElseIf dtmLastScanDate = dtmScanDate And iLastCompNetId = iCompNetId Then
                            ' A group is started only when the current row's MinMax is false;
                            ' otherwise nothing is created and the next row is compared with this
                            ' one.
                            If ConvertToBoolean(drScan("MinMax")) = False Then
                                ec = BuildQuery("SequenceScans", 1, 11, strSQL, iParamCount)

                                If ec = enumErrorCode.ecSuccess Then
                                    ReDim varQueryData(iParamCount)

                                    varQueryData(1) = drScan("SeqId")
                                    ' Example of grouping: rows A, B and C share SeqId 5 and time
                                    ' t1, and D has time t2. B creates sequence scan S and links B
                                    ' and A, C is linked to S, and D closes the group. Parameter 2
                                    ' is always -1, and the other fields come from B, the second
                                    ' row of the pair, not from A.
                                    varQueryData(2) = -1
                                    varQueryData(3) = drScan("StimulusId")
                                    varQueryData(4) = drScan("ScanDateTime")
                                    varQueryData(5) = drScan("SerialNumber")
                                    varQueryData(6) = drScan("Operator")
                                    varQueryData(7) = drScan("Compare")
                                    varQueryData(8) = drScan("Passed")
                                    varQueryData(9) = drScan("CompArea")
                                    varQueryData(10) = drScan("CompDeviation")
                                    varQueryData(11) = drScan("CompStatus")

                                    ecError = hwdVBDDatabase.ExecuteNewScalarQuery(strSQL, varQueryData, sData)

                                    If ecError Then
                                        ecLastHWVDBDatabaseError = ecError
                                        Return enumErrorCode.ecHWDError
                                    End If

                                    iSeqScanId = CInt(sData)

                                    For i = 0 To varQueryData.Length - 1
                                        varQueryData(i) = Nothing
                                    Next

                                    ' Both the current scan and the previous one, which started
                                    ' the pair, are linked to the new sequence scan before bCreate
                                    ' marks the group as open.
                                    ec = UpdateVDBComponentScan(iScanId, iSeqScanId)

                                    If ec = enumErrorCode.ecSuccess Then

                                        ec = UpdateVDBComponentScan(iLastScanId, iSeqScanId)

                                        If ec = enumErrorCode.ecSuccess Then
                                            bCreate = True
                                        Else
                                            Return ec
                                        End If
                                    Else
                                        Return ec
                                    End If
                                Else
                                    Return ec
                                End If
                            End If
                        End If
                    End If

                    ' The current row becomes the predecessor for the next comparison, whether or
                    ' not it was grouped.
                    dtmLastScanDate = dtmScanDate
                    drUpdate = drScan
                    iLastScanId = iScanId
                    iCompNetId = iLastCompNetId
                Next
                dtbResult.Clear()
                dtbResult.Dispose()
                dtbResult = Nothing
            End If

            Return enumErrorCode.ecSuccess
        Catch ex As Exception
            exLastException = ex
            Return enumErrorCode.ecException
        End Try
    End Function

    ''' <summary>
    ''' Sets SequenceScanId on one ComponentScans row, using both ids as integer text written into
    ''' the statement.
    ''' </summary>
    Private Function UpdateVDBComponentScan(ByVal iScanId As Integer, ByVal iSequenceScanId As Integer) As enumErrorCode
        Dim strSQL As String
        Dim iAffectedCount As Integer
        Dim ecError As HWVDBDatabase.HWDatabase.enumErrorCode

        Try
            strSQL = "UPDATE [ComponentScans] SET SequenceScanId = " & iSequenceScanId.ToString & " WHERE CompScanId = " & iScanId.ToString

            ecError = hwdVBDDatabase.ExecuteNonQuery(strSQL, iAffectedCount, False)

            If ecError Then
                ecLastHWVDBDatabaseError = ecError
                Return enumErrorCode.ecHWDError
            End If
            ' The affected count is not checked, so an id that matches no row still returns
            ' ecSuccess.
            Return enumErrorCode.ecSuccess
        Catch ex As Exception
            exLastException = ex
            Return enumErrorCode.ecException
        End Try
    End Function

#End Region

End Class
