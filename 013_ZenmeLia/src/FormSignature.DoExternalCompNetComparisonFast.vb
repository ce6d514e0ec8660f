Imports System.IO
Imports ZenmeLia.ModGlobal

Partial Public Class FormSignature
    Inherits Form

    ''' <summary>
    ''' Scores scan lScanId for component/net lCompNetId in two phases. First it picks the reference
    ''' scan whose worst per-range result is lowest. Then it compares each pin's signatures with
    ''' that scan, writes each result with UpdateSignatureRecord, and returns what
    ''' UpdateScanFromSignatures gives. It returns the Double default of 0 when g_External is
    ''' Nothing or an exception is caught.
    ''' </summary>
    Private Function DoExternalCompNetComparisonFast(ByVal lCompNetId As Long, ByVal lScanId As Long) As Double
        Try
            Dim dblRef As Double()
            Dim bByte As Byte()
            Dim dblNew As Double()
            Dim dblMaxPos As Double
            Dim dblMaxNeg As Double
            Dim dblMinPos As Double
            Dim dblMinNeg As Double
            Dim rowExternalCondition As DataRow
            Dim rowExternal As DataRow
            Dim dsExternal As DataTable
            Dim dsExternalSig As DataTable
            Dim imgRef As Image
            Dim imgNew As Image
            Dim dsRange As DataTable
            Dim rowRange As DataRow
            Dim rowScan As DataRow
            Dim rowSignature As DataRow
            Dim rowPin As DataRow
            Dim dsPin As DataTable
            Dim rowMatch As DataRow
            Dim rowData As DataRow
            Dim rowExternalMatch As DataRow
            Dim sSQL As String
            Dim dscore As Double
            Dim dCheck As Double
            Dim lMatchScanId As Long
            Dim lMatchSignatureId As Long = 0
            Dim lLinkedScanId As Long = 0
            ' dscore and dCheck are reset for each candidate inside the loop. dblMaxPos starts at
            ' Double.MaxValue, so the first candidate is always accepted, even one that scored
            ' Double.MaxValue.
            dscore = Double.MaxValue
            dCheck = Double.MaxValue
            dblMaxNeg = Double.MaxValue
            dblMaxPos = Double.MaxValue
            lMatchScanId = 0
            rowRange = Nothing
            rowScan = Nothing
            rowPin = Nothing
            Dim bPassed As Boolean
            Dim bNoMatch As Boolean
            Dim bFound As Boolean
            Dim dblRefCheck As Double
            Dim dblNewCheck As Double
            Dim dblWinCheck As Double
            Dim imgRefCheck As Image
            Dim imgNewCheck As Image
            Dim dblRefReading, dblRefReading2, dblRefReading3, dblNewReading, dblNewReading2, dblNewReading3 As Double

            ' Each picture load gets a new stream, and the variable is also replaced after each pair
            ' of loads in the matched paths. The old stream is never closed, and an Image made by
            ' Image.FromStream needs its stream kept open for as long as the image is used.
            Dim memoryStream As New IO.MemoryStream

            imgRefCheck = Nothing
            imgNewCheck = Nothing
            ' Assigning Nothing to a Double gives 0. Otherwise dblWinCheck and dblRefCheck keep
            ' whatever the last CompareExternal call or branch left in them, across loop
            ' iterations.
            dblRefCheck = Nothing
            dblNewCheck = Nothing
            dblWinCheck = Nothing
            'Check each possible target against the compare scan and find the one with the smallest error image.
            If g_External IsNot Nothing Then
                ' Gets the signatures of the scan being scored for every pin of the component/net.
                ' The inner joins drop any signature whose range has no RangeExternals row, so
                ' only those ranges take part.
                sSQL = "SELECT Horizontal, Vertical, Reading, Reading2, Reading3, Waveform, Picture, SigId, Signatures.RangeId, " _
                & "Tolerance, PositiveTolerance, NegativeTolerance, Tester FROM Signatures " _
                & "INNER JOIN Ranges ON Ranges.RangeId = Signatures.RangeId INNER JOIN RangeExternals ON RangeExternals.RangeId = Ranges.RangeId " _
                & "INNER JOIN Pins ON Pins.PinId = Ranges.PinId " _
                & "WHERE Signatures.ScanId = " & ConvertToString(lScanId) & " AND Pins.CompNetId = " & ConvertToString(lCompNetId)
                dsExternal = New DataTable
                g_Signature.ExecuteQuery(sSQL, dsExternal)
                ' This is not a copy. dsExternalSig points at the stored-scan signature table here
                ' and is later reassigned to the result of each per-range query.
                dsExternalSig = m_dtStoredScanSig

                If m_dtStoredScan IsNot Nothing Then
                    For Each rowScan In m_dtStoredScan.Rows
                        ' dCheck tracks the largest dblWinCheck among this candidate's matches,
                        ' and dscore tracks the dblRefCheck that came with it. The selection below
                        ' keeps the smallest dCheck, so each candidate is ranked by its worst
                        ' range.
                        dCheck = Double.MinValue 'higher = better
                        dscore = 0
                        If dsExternal IsNot Nothing Then
                            For Each rowExternal In dsExternal.Rows
                                bFound = False
                                ' When the stored table has no rows, bFound stays False and the
                                ' candidate is given Double.MaxValue below.
                                If dsExternalSig.Rows.Count > 0 Then
                                    For Each rowExternalCondition In dsExternalSig.Rows
                                        ' A stored signature matches when it has the same RangeId
                                        ' and belongs to the candidate scan. Both sides are
                                        ' compared as converted strings, so the ids must convert
                                        ' to identical text.
                                        If ConvertToString(rowExternalCondition("RangeId")) = ConvertToString(rowExternal("RangeId")) And ConvertToString(rowExternalCondition("ScanId")) = ConvertToString(rowScan("CompScanId")) Then
                                            bFound = True
                                            ' The comparison runs only when at least one of these
                                            ' Activation features is enabled; otherwise
                                            ' dblWinCheck keeps its earlier value.
                                            If Activation.GetNFSAFeature() Or Activation.GetAccessRFFeature() Or Activation.GetL3ScopeFeature() Or Activation.GetEMEFeature() Or Activation.GetNIScopeFeature() Or Activation.GetWorkstationSDKFeature() Or Activation.GetPrototypeFeature() Then

                                                'New code beginning
                                                dblRefReading = ConvertToDouble(rowExternal("Reading"))
                                                dblNewReading = ConvertToDouble(rowExternalCondition("Reading"))

                                                If rowExternal("Waveform") Is System.DBNull.Value Then
                                                    dblNew = Nothing
                                                Else
                                                    bByte = ConvertToByteArray(rowExternal("Waveform"))
                                                    ' The blob holds raw 8-byte doubles. With 800 bytes,
                                                    ' 800 / 8 = 100, and ReDim dblNew(99) makes 100
                                                    ' elements because VB takes the upper bound.
                                                    ' BlockCopy then fills indexes 0 to 99.
                                                    ReDim dblNew((Buffer.ByteLength(bByte) + 7) \ 8 - 1)
                                                    Buffer.BlockCopy(bByte, 0, dblNew, 0, Buffer.ByteLength(bByte))
                                                End If
                                                If rowExternalCondition("Waveform") Is System.DBNull.Value Then
                                                    dblRef = Nothing
                                                Else
                                                    bByte = ConvertToByteArray(rowExternalCondition("Waveform"))
                                                    ReDim dblRef((Buffer.ByteLength(bByte) + 7) \ 8 - 1)
                                                    Buffer.BlockCopy(bByte, 0, dblRef, 0, Buffer.ByteLength(bByte))
                                                End If
                                                If rowExternal("Picture") Is System.DBNull.Value Then
                                                    imgNewCheck = Nothing
                                                Else
                                                    ' Each picture gets its own stream holding only the
                                                    ' stored picture bytes, and Image.FromStream decodes
                                                    ' it from the start. The stored-side picture below
                                                    ' is loaded the same way into another stream.
                                                    memoryStream = New IO.MemoryStream

                                                    bByte = ConvertToByteArray(rowExternal("Picture"))
                                                    memoryStream.Write(bByte, 0, bByte.Length)
                                                    memoryStream.Position = 0
                                                    imgNewCheck = System.Drawing.Image.FromStream(memoryStream)
                                                End If
                                                If rowExternalCondition("Picture") Is System.DBNull.Value Then
                                                    imgRefCheck = Nothing
                                                Else
                                                    memoryStream = New IO.MemoryStream

                                                    bByte = ConvertToByteArray(rowExternalCondition("Picture"))
                                                    memoryStream.Write(bByte, 0, bByte.Length)
                                                    memoryStream.Position = 0
                                                    imgRefCheck = System.Drawing.Image.FromStream(memoryStream)
                                                End If
                                                ' A fresh stream keeps the next range's pictures
                                                ' from being appended after these.
                                                memoryStream = New IO.MemoryStream

                                                ' Loads the settings row for the signature's range.
                                                ' Any result other than exactly one row passes
                                                ' Nothing to ExternalSetPinCompSeqSettings and
                                                ' CompareExternal.
                                                sSQL = "SELECT *FROM Ranges WHERE RangeId = " & ConvertToString(rowExternal("RangeId"))
                                                dsRange = New DataTable
                                                g_Range.ExecuteQuery(sSQL, dsRange)
                                                If dsRange.Rows.Count = 1 Then
                                                    rowRange = dsRange.Rows(0)
                                                Else
                                                    rowRange = Nothing
                                                End If
                                                ExternalSetPinCompSeqSettings(rowRange, lCompNetId)
                                                ' Arguments go current-scan reading, stored reading,
                                                ' current waveform, stored waveform, current
                                                ' picture, stored picture, then the positive and
                                                ' negative tolerances parsed from text and the
                                                ' trimmed Tester value. dblWinCheck and dblRefCheck
                                                ' are read after the call as its results, and all
                                                ' four comparison paths use this same argument list.
                                                CompareExternal(dblRefReading, dblNewReading, dblNew, dblRef, imgNewCheck, imgRefCheck, StringToDouble(ConvertToString(rowExternal("PositiveTolerance"))), StringToDouble(ConvertToString(rowExternal("NegativeTolerance"))), dblWinCheck, dblRefCheck, ConvertToString(rowExternal("Tester")).Trim, rowRange, bNoMatch)
                                                dsRange.Clear()
                                                dsRange.Dispose()
                                                dsRange = Nothing
                                            End If
                                        End If
                                        ' Keeps the largest window check seen for this candidate.
                                        ' For example, results 0.4, -1.2 and 2.0 leave dCheck at
                                        ' 2.0 and dscore at the dblRefCheck paired with 2.0.
                                        If bFound AndAlso dblWinCheck > dCheck Then
                                            dCheck = dblWinCheck
                                            dscore = dblRefCheck
                                        End If
                                    Next
                                End If
                                ' A range with no signature in this candidate scan sets the score
                                ' to Double.MaxValue. Later ranges cannot lower it because nothing
                                ' exceeds MaxValue, so the candidate ranks last.
                                If bFound = False Then
                                    dCheck = Double.MaxValue
                                    dscore = Double.MaxValue
                                End If
                            Next
                        End If
                        ' Keeps the candidate with the smallest worst-range result, and because
                        ' the test is <=, a tie goes to the later row. For example, candidate A at
                        ' 2.0 and B at 0.8 leave lMatchScanId at B's CompScanId and dblMaxNeg at
                        ' B's dscore. If every candidate is unmatched, the last one is chosen.
                        If dCheck <= dblMaxPos Then
                            dblMaxPos = dCheck
                            dblMaxNeg = dscore
                            lMatchScanId = ConvertToLong(rowScan("CompScanId"))
                        End If
                    Next
                End If

                ' Second phase: each pin of the component/net is compared on its own against the
                ' scan chosen above.
                sSQL = "SELECT PinNumber, PinId FROM Pins WHERE CompNetId = " & ConvertToString(lCompNetId)
                dsPin = New DataTable
                g_Pin.ExecuteQuery(sSQL, dsPin)
                If dsPin IsNot Nothing Then
                    For Each rowPin In dsPin.Rows
                        ' Per pin, dblMinPos and dblMinNeg collect the largest window check and
                        ' its paired reference result over the pin's ranges. dblMinNeg is then
                        ' written into every signature record of that pin.
                        dblMinPos = Double.MinValue
                        dblMinNeg = Double.MinValue

                        ' Same query as above, narrowed to one pin and adding the CompareMinSigId
                        ' and CompareMaxSigId columns.
                        sSQL = "SELECT Horizontal, Vertical, Reading, Reading2, Reading3, Waveform, Picture, SigId, Signatures.RangeId, CompareMinSigId, CompareMaxSigId, " _
                               & "Tolerance, PositiveTolerance, NegativeTolerance, Tester FROM Signatures " _
                       & "INNER JOIN Ranges ON Ranges.RangeId = Signatures.RangeId INNER JOIN RangeExternals ON RangeExternals.RangeId = Ranges.RangeId " _
                       & "INNER JOIN Pins ON Pins.PinId = Ranges.PinId " _
                       & "WHERE Signatures.ScanId = " & ConvertToString(lScanId) & " AND Pins.CompNetId = " & ConvertToString(lCompNetId) _
                       & " AND Pins.PinId = " & ConvertToString(rowPin("PinId"))
                        dsExternal = New DataTable
                        g_Signature.ExecuteQuery(sSQL, dsExternal)
                        'Find all the linked signatures
                        If dsExternal IsNot Nothing Then
                            For Each rowExternal In dsExternal.Rows
                                ' First pass over the pin's signatures: fetch the chosen scan's
                                ' signature on the same range. Only the first returned row is
                                ' used.
                                sSQL = "SELECT Horizontal, Vertical, Reading, Reading2, Reading3, Waveform, Picture, SigId FROM Signatures WHERE ScanId = " & ConvertToString(lMatchScanId) & " AND RangeId = " & ConvertToString(rowExternal("RangeId"))
                                dsExternalSig = New DataTable
                                g_Signature.ExecuteQuery(sSQL, dsExternalSig)
                                If dsExternalSig IsNot Nothing Then
                                    If dsExternalSig.Rows.Count > 0 Then
                                        rowExternalCondition = dsExternalSig.Rows(0)
                                        If Activation.GetNFSAFeature() Or Activation.GetAccessRFFeature() Or Activation.GetL3ScopeFeature() Or Activation.GetEMEFeature() Or Activation.GetNIScopeFeature() Or Activation.GetWorkstationSDKFeature() Or Activation.GetPrototypeFeature() Then
                                            dblRefReading = ConvertToDouble(rowExternal("Reading"))
                                            dblNewReading = ConvertToDouble(rowExternalCondition("Reading"))
                                            If rowExternal("Waveform") Is System.DBNull.Value Then
                                                dblNew = Nothing
                                            Else
                                                bByte = ConvertToByteArray(rowExternal("Waveform"))
                                                ReDim dblNew((Buffer.ByteLength(bByte) + 7) \ 8 - 1)
                                                Buffer.BlockCopy(bByte, 0, dblNew, 0, Buffer.ByteLength(bByte))
                                            End If
                                            If rowExternalCondition("Waveform") Is System.DBNull.Value Then
                                                dblRef = Nothing
                                            Else
                                                bByte = ConvertToByteArray(rowExternalCondition("Waveform"))
                                                ReDim dblRef((Buffer.ByteLength(bByte) + 7) \ 8 - 1)
                                                Buffer.BlockCopy(bByte, 0, dblRef, 0, Buffer.ByteLength(bByte))
                                            End If
                                            If rowExternal("Picture") Is System.DBNull.Value Then
                                                imgNewCheck = Nothing
                                            Else
                                                memoryStream = New IO.MemoryStream

                                                bByte = ConvertToByteArray(rowExternal("Picture"))
                                                memoryStream.Write(bByte, 0, bByte.Length)
                                                memoryStream.Position = 0
                                                imgNewCheck = System.Drawing.Image.FromStream(memoryStream)
                                            End If
                                            If rowExternalCondition("Picture") Is System.DBNull.Value Then
                                                imgRefCheck = Nothing
                                            Else
                                                memoryStream = New IO.MemoryStream

                                                bByte = ConvertToByteArray(rowExternalCondition("Picture"))
                                                memoryStream.Write(bByte, 0, bByte.Length)
                                                memoryStream.Position = 0
                                                imgRefCheck = System.Drawing.Image.FromStream(memoryStream)
                                            End If
                                            memoryStream = New IO.MemoryStream
                                            sSQL = "SELECT *FROM Ranges WHERE RangeId = " & ConvertToString(rowExternal("RangeId"))
                                            dsRange = New DataTable
                                            g_Range.ExecuteQuery(sSQL, dsRange)
                                            If dsRange.Rows.Count = 1 Then
                                                rowRange = dsRange.Rows(0)
                                            Else
                                                rowRange = Nothing
                                            End If
                                            'Compare the signature using the waveforms
                                            ExternalSetPinCompSeqSettings(rowRange, lCompNetId)
                                            CompareExternal(dblRefReading, dblNewReading, dblNew, dblRef, imgNewCheck, imgRefCheck, StringToDouble(ConvertToString(rowExternal("PositiveTolerance"))), StringToDouble(ConvertToString(rowExternal("NegativeTolerance"))), dblWinCheck, dblRefCheck, ConvertToString(rowExternal("Tester")).Trim, rowRange, bNoMatch)
                                            dsRange.Clear()
                                            dsRange.Dispose()
                                            dsRange = Nothing
                                        End If
                                    Else
                                        ' A missing stored signature on this range counts as the
                                        ' worst result. The pin's dblMinPos and dblMinNeg both
                                        ' become Double.MaxValue, and dblMinNeg is clamped before
                                        ' it is written.
                                        dblWinCheck = Double.MaxValue
                                        dblRefCheck = Double.MaxValue
                                    End If
                                Else
                                    dblWinCheck = Double.MaxValue
                                    dblRefCheck = Double.MaxValue
                                End If
                                ' For example, range results 0.3 and -0.5 give dblMinPos 0.3 and
                                ' dblMinNeg the dblRefCheck from the 0.3 range.
                                If dblWinCheck > dblMinPos Then
                                    dblMinPos = dblWinCheck
                                    dblMinNeg = dblRefCheck
                                End If
                                dsExternalSig.Clear()
                                dsExternalSig.Dispose()
                                dsExternalSig = Nothing
                            Next

                            ' Second pass over the same rows: the comparison is repeated so each
                            ' signature gets its own result, pass flag and matched id. Writing
                            ' needs the finished pin-wide dblMinNeg, which is why this cannot be
                            ' merged into the first loop.
                            For Each rowExternal In dsExternal.Rows
                                sSQL = "SELECT Horizontal, Vertical, Reading, Reading2, Reading3, Waveform, Picture, SigId FROM Signatures WHERE ScanId = " & ConvertToString(lMatchScanId) & " AND RangeId = " & ConvertToString(rowExternal("RangeId"))
                                dsExternalSig = New DataTable
                                g_Signature.ExecuteQuery(sSQL, dsExternalSig)
                                ' bNoMatch starts True and is cleared only when the chosen scan
                                ' has a signature on this range. It is also passed to
                                ' CompareExternal.
                                bNoMatch = True
                                If dsExternalSig IsNot Nothing AndAlso dsExternalSig.Rows.Count > 0 Then
                                    bNoMatch = False
                                    rowExternalCondition = dsExternalSig.Rows(0)

                                    If Activation.GetNFSAFeature() Or Activation.GetAccessRFFeature() Or Activation.GetL3ScopeFeature() Or Activation.GetEMEFeature() Or Activation.GetNIScopeFeature() Or Activation.GetWorkstationSDKFeature() Or Activation.GetPrototypeFeature() Then
                                        dblRefReading = ConvertToDouble(rowExternal("Reading"))
                                        dblNewReading = ConvertToDouble(rowExternalCondition("Reading"))
                                        If rowExternal("Waveform") Is System.DBNull.Value Then
                                            dblNew = Nothing
                                        Else
                                            bByte = ConvertToByteArray(rowExternal("Waveform"))
                                            ReDim dblNew((Buffer.ByteLength(bByte) + 7) \ 8 - 1)
                                            Buffer.BlockCopy(bByte, 0, dblNew, 0, Buffer.ByteLength(bByte))
                                        End If
                                        If rowExternalCondition("Waveform") Is System.DBNull.Value Then
                                            dblRef = Nothing
                                        Else
                                            bByte = ConvertToByteArray(rowExternalCondition("Waveform"))
                                            ReDim dblRef((Buffer.ByteLength(bByte) + 7) \ 8 - 1)
                                            Buffer.BlockCopy(bByte, 0, dblRef, 0, Buffer.ByteLength(bByte))
                                        End If
                                        If rowExternal("Picture") Is System.DBNull.Value Then
                                            imgNewCheck = Nothing
                                        Else
                                            memoryStream = New IO.MemoryStream

                                            bByte = ConvertToByteArray(rowExternal("Picture"))
                                            memoryStream.Write(bByte, 0, bByte.Length)
                                            memoryStream.Position = 0
                                            imgNewCheck = System.Drawing.Image.FromStream(memoryStream)
                                        End If
                                        If rowExternalCondition("Picture") Is System.DBNull.Value Then
                                            imgRefCheck = Nothing
                                        Else
                                            memoryStream = New IO.MemoryStream

                                            bByte = ConvertToByteArray(rowExternalCondition("Picture"))
                                            memoryStream.Write(bByte, 0, bByte.Length)
                                            memoryStream.Position = 0
                                            imgRefCheck = System.Drawing.Image.FromStream(memoryStream)
                                        End If
                                        memoryStream = New IO.MemoryStream
                                        sSQL = "SELECT *FROM Ranges WHERE RangeId = " & ConvertToString(rowExternal("RangeId"))
                                        dsRange = New DataTable
                                        g_Range.ExecuteQuery(sSQL, dsRange)
                                        If dsRange.Rows.Count = 1 Then
                                            rowRange = dsRange.Rows(0)
                                        Else
                                            rowRange = Nothing
                                        End If
                                        ExternalSetPinCompSeqSettings(rowRange, lCompNetId)
                                        CompareExternal(dblRefReading, dblNewReading, dblNew, dblRef, imgNewCheck, imgRefCheck, StringToDouble(ConvertToString(rowExternal("PositiveTolerance"))), StringToDouble(ConvertToString(rowExternal("NegativeTolerance"))), dblWinCheck, dblRefCheck, ConvertToString(rowExternal("Tester")).Trim, rowRange, bNoMatch)
                                        dsRange.Clear()
                                        dsRange.Dispose()
                                        dsRange = Nothing
                                    End If
                                    ' Records which stored signature this one was compared with;
                                    ' lLinkedScanId is always 0 in this path.
                                    lMatchSignatureId = ConvertToLong(rowExternalCondition("SigId"))
                                    lLinkedScanId = 0
                                    ' A window check at or below zero passes, so -0.2 passes and
                                    ' 0.1 fails.
                                    If dblWinCheck <= 0 Then
                                        bPassed = True
                                    Else
                                        bPassed = False
                                    End If
                                End If
                                ' With no stored signature, only the current reading, waveform and
                                ' picture are refreshed before comparing. The stored-side
                                ' variables are not reset in this branch, and the record gets no
                                ' matched signature id.
                                If bNoMatch = True Then
                                    If Activation.GetNFSAFeature() Or Activation.GetAccessRFFeature() Or Activation.GetL3ScopeFeature() Or Activation.GetEMEFeature() Or Activation.GetNIScopeFeature() Or Activation.GetWorkstationSDKFeature() Or Activation.GetPrototypeFeature() Then
                                        dblRefReading = ConvertToDouble(rowExternal("Reading"))
                                        If rowExternal("Waveform") Is System.DBNull.Value Then
                                            dblNew = Nothing
                                        Else
                                            bByte = ConvertToByteArray(rowExternal("Waveform"))
                                            ReDim dblNew((Buffer.ByteLength(bByte) + 7) \ 8 - 1)
                                            Buffer.BlockCopy(bByte, 0, dblNew, 0, Buffer.ByteLength(bByte))
                                        End If
                                        If rowExternal("Picture") Is System.DBNull.Value Then
                                            imgNewCheck = Nothing
                                        Else
                                            memoryStream = New IO.MemoryStream

                                            bByte = ConvertToByteArray(rowExternal("Picture"))
                                            memoryStream.Write(bByte, 0, bByte.Length)
                                            memoryStream.Position = 0
                                            imgNewCheck = System.Drawing.Image.FromStream(memoryStream)
                                        End If
                                        sSQL = "SELECT *FROM Ranges WHERE RangeId = " & ConvertToString(rowExternal("RangeId"))
                                        dsRange = New DataTable
                                        g_Range.ExecuteQuery(sSQL, dsRange)
                                        If dsRange.Rows.Count = 1 Then
                                            rowRange = dsRange.Rows(0)
                                        Else
                                            rowRange = Nothing
                                        End If

                                        ExternalSetPinCompSeqSettings(rowRange, lCompNetId)
                                        CompareExternal(dblRefReading, dblNewReading, dblNew, dblRef, imgNewCheck, imgRefCheck, StringToDouble(ConvertToString(rowExternal("PositiveTolerance"))), StringToDouble(ConvertToString(rowExternal("NegativeTolerance"))), dblWinCheck, dblRefCheck, ConvertToString(rowExternal("Tester")).Trim, rowRange, bNoMatch)
                                        If dblWinCheck <= 0 Then
                                            bPassed = True
                                        Else
                                            bPassed = False
                                        End If
                                        ' 0 marks that no stored signature was matched for this
                                        ' record.
                                        lMatchSignatureId = 0
                                        lLinkedScanId = 0
                                        dsRange.Clear()
                                        dsRange.Dispose()
                                        dsRange = Nothing
                                    End If
                                End If
                                ' Values are clamped before storage: the window check to
                                ' ±99,999,900,000, and the reference and pin-wide results to
                                ' ±999,999,000,000. An unmatched range's Double.MaxValue is
                                ' therefore stored as the upper bound.
                                If dblWinCheck > 99999900000.0# Then
                                    dblWinCheck = 99999900000.0#
                                End If
                                If dblWinCheck < -99999900000.0# Then
                                    dblWinCheck = -99999900000.0#
                                End If
                                If dblRefCheck > 999999000000.0# Then
                                    dblRefCheck = 999999000000.0#
                                End If
                                If dblRefCheck < -999999000000.0# Then
                                    dblRefCheck = -999999000000.0#
                                End If
                                If dblMinNeg > 999999000000.0# Then
                                    dblMinNeg = 999999000000.0#
                                End If
                                If dblMinNeg < -999999000000.0# Then
                                    dblMinNeg = -999999000000.0#
                                End If

                                ' Writes this signature's result: its own SigId, the window and
                                ' reference results, the pass flag, the matched stored SigId, the
                                ' linked scan id, and the pin-wide dblMinNeg.
                                UpdateSignatureRecord(ConvertToLong(rowExternal("SigId")), dblWinCheck, dblRefCheck, bPassed, lMatchSignatureId, lLinkedScanId, dblMinNeg)
                                dsExternalSig.Clear()
                                dsExternalSig.Dispose()
                                dsExternalSig = Nothing
                            Next

                            ' The pin's signature table is disposed here, and the next pin queries
                            ' a new one.
                            dsExternal.Clear()
                            dsExternal.Dispose()
                            dsExternal = Nothing
                        End If
                    Next
                    dsPin.Clear()
                    dsPin.Dispose()
                    dsPin = Nothing
                End If
                ' The scan's overall result comes from the signature records written above and is
                ' this function's return value.
                Return UpdateScanFromSignatures(lScanId, lCompNetId)
            End If
        Catch ex As Exception
            ' Any exception is shown through DisplayException, and the function then falls through
            ' to return 0.
            DisplayException(ex)
        End Try
    End Function

End Class
