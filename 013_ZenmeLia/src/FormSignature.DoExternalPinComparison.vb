Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

#Region "Member Variables"


    'Stored Scan

    'Scan
#End Region

#Region "DoExternalPinComparison"
    ''' <summary>
    ''' Scores one component against the stored reference scans, pin by pin, in three passes. The
    ''' first pass picks, for each pin, the stored scan whose signatures give the lowest result. The
    ''' second pass finds the highest result against that chosen scan, over the pin's ranges. The
    ''' third pass compares each measured signature again and saves its result through
    ''' UpdateSignatureRecord. The return value is whatever UpdateScanFromSignatures yields after
    ''' every pin is saved, or 99999900000.0 when g_External is Nothing or an exception was shown.
    ''' </summary>
    Private Function DoExternalPinComparison(ByVal lCompNetId As Long, ByVal lScanId As Long) As Double

        ' Set from UpdateScanFromSignatures only on the normal path; the failure path returns the
        ' fixed value at the end instead.
        Dim dBestPinResult As Double
        ' Per-pin choice of stored scan. It stays 0 when m_dtStoredScan is Nothing or has no rows,
        ' and later queries then use ScanId 0.
        Dim lBestCompScanId As Long


        Try
            ' With no g_External, nothing is queried or written and the function falls through to
            ' the fixed return value.
            If (Not g_External Is Nothing) Then
                'Database Info
                Dim strSQL As String
                Dim tabPins As DataTable
                Dim tabSignaturesCurrent As DataTable
                Dim tabSignaturesOther As DataTable
                Dim tabRanges As DataTable
                Dim rowPin As DataRow
                Dim rowSig As DataRow
                Dim rowRange As DataRow
                Dim rowBestSig As DataRow
                Dim rowBestRange As DataRow
                'Waveform/Image retrieval
                Dim baWave As Byte()
                Dim baPicture As Byte()
                Dim imgCurrent As Image = Nothing
                Dim imgBest As Image = Nothing
                Dim imgCurrentSave As Image = Nothing
                Dim imgBestSave As Image = Nothing
                'Waveform
                Dim dWaveCurrent() As Double = Nothing
                Dim dWaveBest() As Double = Nothing
                'Reading
                Dim dCurrentReading As Double
                Dim dBestReading As Double
                'Comparison result
                Dim dBestCompResultCurrentPin As Double
                Dim dBestCompResultCurrentPin2 As Double
                Dim dBestCompResultCurrentCompScan As Double
                Dim dBestCompResultCurrentCompScan2 As Double
                Dim dCompResult As Double
                Dim dCompResult2 As Double
                'Comparison pass/fail
                Dim bCompResultPass As Boolean
                Dim bCurrentSigWasSpecialCondition As Boolean
                'BestCompSigId
                Dim lBestCompSigId As Long
                Dim lBestCompCondition As Long

                'First get list of pins
                strSQL = "SELECT PinNumber, PinId " & _
                         "FROM Pins " & _
                         "WHERE CompNetId = " & ConvertToString(lCompNetId)

                ' The pins of the component identified by lCompNetId. Every later query and write
                ' is grouped per PinId.
                tabPins = New DataTable
                g_Pin.ExecuteQuery(strSQL, tabPins)

                If Not tabPins Is Nothing Then
                    For Each rowPin In tabPins.Rows

                        ' Reset for each pin so that stored-scan choices never carry over from the
                        ' previous pin. Because the later test is <=, even a stored scan whose
                        ' result stays at Double.MaxValue is still chosen, so some CompScanId
                        ' always wins when rows exist.
                        dBestCompResultCurrentPin = Double.MaxValue
                        dBestCompResultCurrentPin2 = Double.MaxValue
                        ' 0 until a stored scan is chosen for this pin.
                        lBestCompScanId = 0

                        'Compare to all of the stored scans scans
                        'Get the id for the best signature

                        If (Not m_dtStoredScan Is Nothing) Then

                            ' Each row of m_dtStoredScan supplies a CompScanId, and each one is
                            ' tried in turn as the reference for this pin.
                            For Each rowBestSig In m_dtStoredScan.Rows

                                ' Fetches this pin's measured signatures from lScanId. The join
                                ' through Ranges to RangeExternals keeps only ranges that have an
                                ' external entry, and it supplies the tolerances and Tester used
                                ' by CompareExternal.
                                strSQL = "SELECT Horizontal, Vertical, Reading, Reading2, Reading3, " & _
                                    "Waveform, Picture, " & _
                                    "SigId, Signatures.RangeId, Tolerance, " & _
                                    "PositiveTolerance, NegativeTolerance, Tester " & _
                                    "FROM Signatures " & _
                                    "INNER JOIN Ranges ON Ranges.RangeId = Signatures.RangeId " & _
                                    "INNER JOIN RangeExternals ON RangeExternals.RangeId = Ranges.RangeId " & _
                                    "INNER JOIN Pins ON Pins.PinId = Ranges.PinId " & _
                                    "WHERE Signatures.ScanId = " & ConvertToString(lScanId) & " AND " & _
                                    "Pins.PinId = " & ConvertToString(rowPin.Item("PinId"))

                                tabSignaturesCurrent = New DataTable
                                g_Signature.ExecuteQuery(strSQL, tabSignaturesCurrent)

                                ' Reset per stored scan so each CompScanId is judged only on its
                                ' own signatures.
                                dBestCompResultCurrentCompScan = Double.MaxValue
                                dBestCompResultCurrentCompScan2 = Double.MaxValue


                                If Not tabSignaturesCurrent Is Nothing Then

                                    For Each rowSig In tabSignaturesCurrent.Rows

                                        ' The stored signature for the same range in the candidate
                                        ' stored scan. Only the first returned row is used.
                                        strSQL = "SELECT Horizontal, Vertical, Reading, Reading2, Reading3, " & _
                                          "Waveform, Picture, " & _
                                          "SigId " & _
                                          "FROM Signatures " & _
                                          "WHERE ScanId = " & ConvertToString(rowBestSig.Item("CompScanId")) & " AND " & _
                                          "RangeId = " & ConvertToString(rowSig.Item("RangeId"))

                                        tabSignaturesOther = New DataTable
                                        g_Signature.ExecuteQuery(strSQL, tabSignaturesOther)

                                        If Not tabSignaturesOther Is Nothing Then
                                            If tabSignaturesOther.Rows.Count > 0 Then

                                                ' The stored row whose readings, waveform and
                                                ' picture act as the reference for this range.
                                                rowBestRange = tabSignaturesOther.Rows(0)

                                                'For NF/L3/E5071B

                                                If GetNFSAFeature() Or GetAccessRFFeature() Or GetL3ScopeFeature() Or GetEMEFeature() Or GetNIScopeFeature() Or GetWorkstationSDKFeature() Or GetPrototypeFeature() Then

                                                    ' Readings go through ConvertToDouble, so the
                                                    ' measured and stored values are handled the same
                                                    ' way.
                                                    dCurrentReading = ConvertToDouble(rowSig.Item("Reading"))
                                                    dBestReading = ConvertToDouble(rowBestRange.Item("Reading"))

                                                    'Get the waveform data
                                                    If (rowSig.Item("Waveform") Is System.DBNull.Value) Then
                                                        dWaveCurrent = Nothing
                                                    Else
                                                        'Copy the byte array to double array
                                                        baWave = ConvertToByteArray(rowSig.Item("Waveform"))
                                                        ' The Waveform column holds raw bytes that are
                                                        ' copied unchanged into a Double array. Each 8 bytes
                                                        ' become one sample in the machine's byte order.
                                                        ReDim dWaveCurrent((System.Buffer.ByteLength(baWave) + 7) \ 8 - 1)
                                                        System.Buffer.BlockCopy(baWave, 0, dWaveCurrent, 0, System.Buffer.ByteLength(baWave))
                                                    End If
                                                    'Get the waveform data
                                                    If (rowBestRange.Item("Waveform") Is System.DBNull.Value) Then
                                                        dWaveBest = Nothing
                                                    Else
                                                        'Copy the byte array to double array
                                                        baWave = ConvertToByteArray(rowBestRange.Item("Waveform"))
                                                        ReDim dWaveBest((System.Buffer.ByteLength(baWave) + 7) \ 8 - 1)
                                                        System.Buffer.BlockCopy(baWave, 0, dWaveBest, 0, System.Buffer.ByteLength(baWave))
                                                    End If
                                                    'Get the picture
                                                    If Not imgCurrent Is Nothing Then imgCurrent.Dispose()
                                                    If (rowSig.Item("Picture") Is System.DBNull.Value) Then
                                                        ' A DBNull picture passes Nothing to CompareExternal
                                                        ' as the measured image.
                                                        imgCurrent = Nothing
                                                    Else
                                                        baPicture = ConvertToByteArray(rowSig.Item("Picture"))

                                                        imgCurrent = Image.FromStream(New System.IO.MemoryStream(baPicture))

                                                    End If

                                                    ' A DBNull picture on the stored row passes Nothing
                                                    ' as the reference image.
                                                    If Not imgBest Is Nothing Then imgBest.Dispose()
                                                    If (rowBestRange.Item("Picture") Is System.DBNull.Value) Then
                                                        imgBest = Nothing
                                                    Else
                                                        baPicture = ConvertToByteArray(rowBestRange.Item("Picture"))

                                                        imgBest = Image.FromStream(New System.IO.MemoryStream(baPicture))
                                                    End If

                                                    ' Full range settings for the measured signature's
                                                    ' RangeId, passed on to the settings call and the
                                                    ' comparison.
                                                    strSQL = "SELECT *FROM Ranges WHERE RangeId = " & ConvertToString(rowSig.Item("RangeId"))

                                                    tabRanges = New DataTable
                                                    g_Range.ExecuteQuery(strSQL, tabRanges)


                                                    ' A range row is passed only when exactly one row
                                                    ' matches. Zero or several matches pass Nothing.
                                                    If tabRanges.Rows.Count = 1 Then
                                                        rowRange = tabRanges.Rows(0)
                                                    Else
                                                        rowRange = Nothing
                                                    End If

                                                    ' The range's settings are applied before
                                                    ' CompareExternal runs. Tolerances are read as text
                                                    ' and parsed with StringToDouble, and Tester is
                                                    ' trimmed. The code then uses dCompResult and
                                                    ' dCompResult2 as the outcome of the comparison.
                                                    ExternalSetPinCompSeqSettings(rowRange, lCompNetId)

                                                    'Do compare

                                                    CompareExternal(dCurrentReading, dBestReading, dWaveCurrent, dWaveBest, imgCurrent, imgBest, StringToDouble(ConvertToString(rowSig.Item("PositiveTolerance"))), StringToDouble(ConvertToString(rowSig.Item("NegativeTolerance"))), dCompResult, dCompResult2, ConvertToString(rowSig.Item("Tester")).Trim, rowRange, bCurrentSigWasSpecialCondition)

                                                End If

                                                'Update Best Comp Result
                                                If dCompResult < dBestCompResultCurrentCompScan Then
                                                    ' Within one stored scan, the lowest result over the
                                                    ' pin's ranges is kept, for example -0.2 from
                                                    ' results 1.5 and -0.2. Lower means a closer match.
                                                    dBestCompResultCurrentCompScan = dCompResult
                                                    dBestCompResultCurrentCompScan2 = dCompResult2
                                                End If

                                            Else
                                                'Force the comparsion to be bad
                                                dBestCompResultCurrentCompScan = Double.MaxValue
                                                dBestCompResultCurrentCompScan2 = Double.MaxValue
                                                Exit For
                                            End If
                                        Else
                                            'Force the comparsion to be bad
                                            dBestCompResultCurrentCompScan = Double.MaxValue
                                            dBestCompResultCurrentCompScan2 = Double.MaxValue
                                            Exit For
                                        End If

                                    Next
                                End If


                                'Does this CompScanId have the best result?
                                If (dBestCompResultCurrentCompScan <= dBestCompResultCurrentPin) Then
                                    ' Ties go to the later stored scan. For example, two scans
                                    ' that both score 0.3 leave the second CompScanId selected.
                                    dBestCompResultCurrentPin = dBestCompResultCurrentCompScan
                                    lBestCompScanId = ConvertToLong(rowBestSig.Item("CompScanId"))
                                End If
                            Next
                        End If

                        ' The second pass looks for the largest result, so it starts from
                        ' Double.MinValue and any real result replaces it. For example, results
                        ' -1, 2 and 0.5 end at 2.
                        dBestCompResultCurrentPin = Double.MinValue
                        dBestCompResultCurrentPin2 = Double.MinValue

                        ' Same selection as the first pass: the pin's measured signatures in
                        ' lScanId whose ranges have external entries.
                        strSQL = "SELECT Horizontal, Vertical, Reading, Reading2, Reading3, " & _
                            "Waveform, Picture, " & _
                            "SigId, Signatures.RangeId, Tolerance, " & _
                            "PositiveTolerance, NegativeTolerance, Tester " & _
                            "FROM Signatures " & _
                            "INNER JOIN Ranges ON Ranges.RangeId = Signatures.RangeId " & _
                            "INNER JOIN RangeExternals ON RangeExternals.RangeId = Ranges.RangeId " & _
                            "INNER JOIN Pins ON Pins.PinId = Ranges.PinId " & _
                            "WHERE Signatures.ScanId = " & ConvertToString(lScanId) & " AND " & _
                            "Pins.PinId = " & ConvertToString(rowPin.Item("PinId"))

                        tabSignaturesCurrent = New DataTable
                        g_Signature.ExecuteQuery(strSQL, tabSignaturesCurrent)

                        If Not tabSignaturesCurrent Is Nothing Then

                            For Each rowBestSig In tabSignaturesCurrent.Rows

                                ' Looks up the matching range in the stored scan chosen for this
                                ' pin, not in every stored scan.
                                strSQL = "SELECT Horizontal, Vertical, Reading, Reading2, Reading3, " & _
                                  "Waveform, Picture, " & _
                                  "SigId " & _
                                  "FROM Signatures " & _
                                  "WHERE ScanId = " & ConvertToString(lBestCompScanId) & " AND " & _
                                  "RangeId = " & ConvertToString(rowBestSig.Item("RangeId"))

                                tabSignaturesOther = New DataTable
                                g_Signature.ExecuteQuery(strSQL, tabSignaturesOther)

                                If Not tabSignaturesOther Is Nothing Then
                                    If tabSignaturesOther.Rows.Count > 0 Then

                                        ' First matching stored row, used as the reference for
                                        ' this range.
                                        rowBestRange = tabSignaturesOther.Rows(0)

                                        'For NF/L3/E5071B

                                        If GetNFSAFeature() Or GetAccessRFFeature() Or GetL3ScopeFeature() Or GetEMEFeature() Or GetNIScopeFeature() Or GetWorkstationSDKFeature() Or GetPrototypeFeature() Then
                                            ' Same reading, waveform and picture preparation as
                                            ' the first pass, now against the chosen stored scan.
                                            dCurrentReading = ConvertToDouble(rowBestSig.Item("Reading"))
                                            dBestReading = ConvertToDouble(rowBestRange.Item("Reading"))

                                            'Get the waveform data
                                            If (rowBestSig.Item("Waveform") Is System.DBNull.Value) Then
                                                dWaveCurrent = Nothing
                                            Else
                                                'Copy the byte array to double array
                                                baWave = ConvertToByteArray(rowBestSig.Item("Waveform"))
                                                ' Raw waveform bytes are copied into the Double
                                                ' array as 8-byte values.
                                                ReDim dWaveCurrent((System.Buffer.ByteLength(baWave) + 7) \ 8 - 1)
                                                System.Buffer.BlockCopy(baWave, 0, dWaveCurrent, 0, System.Buffer.ByteLength(baWave))
                                            End If
                                            'Get the waveform data
                                            If (rowBestRange.Item("Waveform") Is System.DBNull.Value) Then
                                                dWaveBest = Nothing
                                            Else
                                                'Copy the byte array to double array
                                                baWave = ConvertToByteArray(rowBestRange.Item("Waveform"))
                                                ReDim dWaveBest((System.Buffer.ByteLength(baWave) + 7) \ 8 - 1)
                                                System.Buffer.BlockCopy(baWave, 0, dWaveBest, 0, System.Buffer.ByteLength(baWave))
                                            End If
                                            'Get the picture
                                            If Not imgCurrent Is Nothing Then imgCurrent.Dispose()
                                            If (rowBestSig.Item("Picture") Is System.DBNull.Value) Then
                                                imgCurrent = Nothing
                                            Else
                                                baPicture = ConvertToByteArray(rowBestSig.Item("Picture"))

                                                imgCurrent = Image.FromStream(New System.IO.MemoryStream(baPicture))

                                            End If

                                            If Not imgBest Is Nothing Then imgBest.Dispose()
                                            If (rowBestRange.Item("Picture") Is System.DBNull.Value) Then
                                                imgBest = Nothing
                                            Else
                                                baPicture = ConvertToByteArray(rowBestRange.Item("Picture"))

                                                imgBest = Image.FromStream(New System.IO.MemoryStream(baPicture))
                                            End If

                                            ' Range row for the comparison settings. It is Nothing
                                            ' unless exactly one row matches.
                                            strSQL = "SELECT *FROM Ranges WHERE RangeId = " & ConvertToString(rowBestSig.Item("RangeId"))

                                            tabRanges = New DataTable
                                            g_Range.ExecuteQuery(strSQL, tabRanges)

                                            If tabRanges.Rows.Count = 1 Then
                                                rowRange = tabRanges.Rows(0)
                                            Else
                                                rowRange = Nothing
                                            End If

                                            ' Applied before each CompareExternal so the
                                            ' comparison runs with this range's settings.
                                            ExternalSetPinCompSeqSettings(rowRange, lCompNetId)

                                            'Do compare

                                            CompareExternal(dCurrentReading, dBestReading, dWaveCurrent, dWaveBest, imgCurrent, imgBest, StringToDouble(ConvertToString(rowBestSig.Item("PositiveTolerance"))), StringToDouble(ConvertToString(rowBestSig.Item("NegativeTolerance"))), dCompResult, dCompResult2, ConvertToString(rowBestSig.Item("Tester")).Trim, rowRange, bCurrentSigWasSpecialCondition)

                                            ' The range table is dropped after each comparison
                                            ' because a new one is built for the next signature.
                                            If Not tabRanges Is Nothing Then
                                                tabRanges.Clear()
                                                tabRanges.Dispose()
                                                tabRanges = Nothing
                                            End If
                                        End If

                                        ' SigId of the stored row that served as the reference.
                                        ' The condition is always 0 on this path.
                                        lBestCompSigId = ConvertToLong(rowBestRange.Item("SigId"))
                                        lBestCompCondition = 0
                                    Else
                                        ' No stored signature for this range counts as the worst
                                        ' possible result. Double.MaxValue beats any other value
                                        ' in the maximum below, so one unmatched range makes the
                                        ' whole pin's maximum Double.MaxValue.
                                        bCompResultPass = False

                                        dCompResult = Double.MaxValue
                                        dCompResult2 = Double.MaxValue
                                        lBestCompSigId = 0
                                        lBestCompCondition = 0
                                    End If
                                Else
                                    ' Same worst-case handling when the lookup table itself is
                                    ' Nothing.
                                    bCompResultPass = False

                                    dCompResult = Double.MaxValue
                                    dCompResult2 = Double.MaxValue
                                    lBestCompSigId = 0
                                    lBestCompCondition = 0
                                End If

                                'Update Best Comp Result
                                If dCompResult > dBestCompResultCurrentPin Then
                                    ' Keeps the highest result over the pin's ranges, and with it
                                    ' the paired second result. Only dBestCompResultCurrentPin2 is
                                    ' used later, as the pin-wide value saved with every
                                    ' signature.
                                    dBestCompResultCurrentPin = dCompResult
                                    dBestCompResultCurrentPin2 = dCompResult2
                                End If
                            Next

                            ' Third pass: runs only after the second pass has finished, so every
                            ' record written below gets the same pin-wide
                            ' dBestCompResultCurrentPin2.
                            For Each rowBestSig In tabSignaturesCurrent.Rows

                                'Compare to the rest of the signatures

                                strSQL = "SELECT Horizontal, Vertical, Reading, Reading2, Reading3, " & _
                                  "Waveform, Picture, " & _
                                  "SigId " & _
                                  "FROM Signatures " & _
                                  "WHERE ScanId = " & ConvertToString(lBestCompScanId) & " AND " & _
                                  "RangeId = " & ConvertToString(rowBestSig.Item("RangeId"))

                                ' Stored signature for this range in the chosen stored scan,
                                ' looked up again for the per-signature result.
                                tabSignaturesOther = New DataTable

                                g_Signature.ExecuteQuery(strSQL, tabSignaturesOther)

                                ' Starts as true and is cleared only when a stored signature
                                ' exists for this range. It then selects the separate comparison
                                ' below and is also passed to CompareExternal.
                                bCurrentSigWasSpecialCondition = True

                                If Not tabSignaturesOther Is Nothing Then
                                    If tabSignaturesOther.Rows.Count > 0 Then

                                        ' A stored match exists, so the normal comparison path is
                                        ' used.
                                        bCurrentSigWasSpecialCondition = False

                                        ' First stored row for this range. It supplies the
                                        ' reference readings and the SigId saved with the record.
                                        rowBestRange = tabSignaturesOther.Rows(0)

                                        'For NF/L3/E5071B

                                        If GetNFSAFeature() Or GetL3ScopeFeature() Or GetAccessRFFeature() Or GetEMEFeature() Or GetNIScopeFeature() Or GetWorkstationSDKFeature() Or GetPrototypeFeature() Then

                                            ' Measured and stored readings for this range,
                                            ' converted the same way as in the earlier passes.
                                            dCurrentReading = ConvertToDouble(rowBestSig.Item("Reading"))
                                            dBestReading = ConvertToDouble(rowBestRange.Item("Reading"))

                                            'Get the waveform data
                                            If (rowBestSig.Item("Waveform") Is System.DBNull.Value) Then
                                                dWaveCurrent = Nothing
                                            Else
                                                'Copy the byte array to double array
                                                baWave = ConvertToByteArray(rowBestSig.Item("Waveform"))
                                                ' Waveform bytes are copied as 8-byte doubles, as in
                                                ' the earlier passes.
                                                ReDim dWaveCurrent((System.Buffer.ByteLength(baWave) + 7) \ 8 - 1)
                                                System.Buffer.BlockCopy(baWave, 0, dWaveCurrent, 0, System.Buffer.ByteLength(baWave))
                                            End If
                                            'Get the waveform data
                                            If (rowBestRange.Item("Waveform") Is System.DBNull.Value) Then
                                                dWaveBest = Nothing
                                            Else
                                                'Copy the byte array to double array
                                                baWave = ConvertToByteArray(rowBestRange.Item("Waveform"))
                                                ReDim dWaveBest((System.Buffer.ByteLength(baWave) + 7) \ 8 - 1)
                                                System.Buffer.BlockCopy(baWave, 0, dWaveBest, 0, System.Buffer.ByteLength(baWave))
                                            End If
                                            'Get the picture
                                            If Not imgCurrent Is Nothing Then imgCurrent.Dispose()
                                            If (rowBestSig.Item("Picture") Is System.DBNull.Value) Then
                                                imgCurrent = Nothing
                                            Else
                                                baPicture = ConvertToByteArray(rowBestSig.Item("Picture"))

                                                imgCurrent = Image.FromStream(New System.IO.MemoryStream(baPicture))

                                            End If

                                            If Not imgBest Is Nothing Then imgBest.Dispose()
                                            If (rowBestRange.Item("Picture") Is System.DBNull.Value) Then
                                                imgBest = Nothing
                                            Else
                                                baPicture = ConvertToByteArray(rowBestRange.Item("Picture"))

                                                imgBest = Image.FromStream(New System.IO.MemoryStream(baPicture))
                                            End If

                                            ' Range row for settings and comparison. It is Nothing
                                            ' unless exactly one row matches.
                                            strSQL = "SELECT *FROM Ranges WHERE RangeId = " & ConvertToString(rowBestSig.Item("RangeId"))

                                            tabRanges = New DataTable
                                            g_Range.ExecuteQuery(strSQL, tabRanges)


                                            If tabRanges.Rows.Count = 1 Then
                                                rowRange = tabRanges.Rows(0)
                                            Else
                                                rowRange = Nothing
                                            End If

                                            ' Range settings are applied before the comparison
                                            ' that produces this signature's own saved result.
                                            ExternalSetPinCompSeqSettings(rowRange, lCompNetId)

                                            'Update best Signature
                                            CompareExternal(dCurrentReading, dBestReading, dWaveCurrent, dWaveBest, imgCurrent, imgBest, StringToDouble(ConvertToString(rowBestSig.Item("PositiveTolerance"))), StringToDouble(ConvertToString(rowBestSig.Item("NegativeTolerance"))), dCompResult, dCompResult2, ConvertToString(rowBestSig.Item("Tester")).Trim, rowRange, bCurrentSigWasSpecialCondition)

                                            ' Per-signature range table released after use.
                                            If Not tabRanges Is Nothing Then
                                                tabRanges.Clear()
                                                tabRanges.Dispose()
                                                tabRanges = Nothing
                                            End If
                                        End If

                                        ' Records which stored signature served as the reference
                                        ' for this measured one.
                                        lBestCompSigId = ConvertToLong(rowBestRange.Item("SigId"))
                                        lBestCompCondition = 0

                                        ' A result of zero or less counts as a pass. For example,
                                        ' -0.4 passes and 0.01 fails.
                                        If dCompResult <= 0 Then
                                            'Comparsion passed
                                            bCompResultPass = True
                                        Else
                                            bCompResultPass = False
                                        End If

                                    Else
                                        lBestCompSigId = 0
                                        lBestCompCondition = 0
                                    End If

                                    ' Pass rule applied again, using the same threshold of zero.
                                    If dCompResult <= 0 Then
                                        'Comparsion passed
                                        bCompResultPass = True
                                    Else
                                        bCompResultPass = False
                                    End If
                                End If

                                'Do the write signature comparison
                                If bCurrentSigWasSpecialCondition Then
                                    ' Runs only when no stored signature was found for this range,
                                    ' and only when one of the listed features is active. The
                                    ' measured reading, waveform and picture are loaded and
                                    ' CompareExternal is called with the flag still set.
                                    If (Activation.GetNFSAFeature() Or Activation.GetAccessRFFeature() Or Activation.GetL3ScopeFeature() Or Activation.GetEMEFeature() Or Activation.GetNIScopeFeature() Or Activation.GetWorkstationSDKFeature() Or Activation.GetPrototypeFeature()) Then
                                        ' Only the measured side is reloaded here. The
                                        ' reference-side arguments keep the values they already
                                        ' hold.
                                        dCurrentReading = ConvertToDouble(rowBestSig.Item("Reading"))

                                        'Get the waveform data
                                        If (rowBestSig.Item("Waveform") Is System.DBNull.Value) Then
                                            dWaveCurrent = Nothing
                                        Else
                                            'Copy the byte array to double array
                                            baWave = ConvertToByteArray(rowBestSig.Item("Waveform"))
                                            ' Measured waveform bytes are copied into the Double
                                            ' array as 8-byte values.
                                            ReDim dWaveCurrent((System.Buffer.ByteLength(baWave) + 7) \ 8 - 1)
                                            System.Buffer.BlockCopy(baWave, 0, dWaveCurrent, 0, System.Buffer.ByteLength(baWave))
                                        End If

                                        'Get the picture
                                        If Not imgCurrent Is Nothing Then imgCurrent.Dispose()
                                        If (rowBestSig.Item("Picture") Is System.DBNull.Value) Then
                                            imgCurrent = Nothing
                                        Else
                                            baPicture = ConvertToByteArray(rowBestSig.Item("Picture"))

                                            imgCurrent = Image.FromStream(New System.IO.MemoryStream(baPicture))

                                        End If


                                        ' Range row for this signature. It is Nothing unless
                                        ' exactly one row matches.
                                        strSQL = "SELECT *FROM Ranges WHERE RangeId = " & ConvertToString(rowBestSig.Item("RangeId"))

                                        tabRanges = New DataTable
                                        g_Range.ExecuteQuery(strSQL, tabRanges)


                                        If tabRanges.Rows.Count = 1 Then
                                            rowRange = tabRanges.Rows(0)
                                        Else
                                            rowRange = Nothing
                                        End If

                                        ' Settings are applied before this comparison, as on the
                                        ' other paths.
                                        ExternalSetPinCompSeqSettings(rowRange, lCompNetId)

                                        'Update best Signature
                                        CompareExternal(dCurrentReading, dBestReading, dWaveCurrent, dWaveBest, imgCurrent, imgBest, StringToDouble(ConvertToString(rowBestSig.Item("PositiveTolerance"))), StringToDouble(ConvertToString(rowBestSig.Item("NegativeTolerance"))), dCompResult, dCompResult2, ConvertToString(rowBestSig.Item("Tester")).Trim, rowRange, bCurrentSigWasSpecialCondition)
                                        bCompResultPass = (dCompResult <= 0)

                                        ' Range table released after the comparison.
                                        If Not tabRanges Is Nothing Then
                                            tabRanges.Clear()
                                            tabRanges.Dispose()
                                            tabRanges = Nothing
                                        End If
                                    End If

                                End If

                                ' The primary result is clamped to ±99999900000.0 before it is
                                ' saved. For example, a forced Double.MaxValue is stored as
                                ' 99999900000.0.
                                If dCompResult > 99999900000.0 Then
                                    dCompResult = 99999900000.0
                                End If
                                If dCompResult < -99999900000.0 Then
                                    dCompResult = -99999900000.0
                                End If

                                ' The second result uses a wider bound, ±999999000000.0.
                                If dCompResult2 > 999999000000.0 Then
                                    dCompResult2 = 999999000000.0
                                End If
                                If dCompResult2 < -999999000000.0 Then
                                    dCompResult2 = -999999000000.0
                                End If

                                ' The pin-wide second result is clamped to the same
                                ' ±999999000000.0 bound. It is applied here before each save, so
                                ' every signature of the pin gets the clamped value.
                                If dBestCompResultCurrentPin2 > 999999000000.0 Then
                                    dBestCompResultCurrentPin2 = 999999000000.0
                                End If
                                If dBestCompResultCurrentPin2 < -999999000000.0 Then
                                    dBestCompResultCurrentPin2 = -999999000000.0
                                End If

                                ' After clamping, the lookup table is released. The signature is
                                ' then saved with its own results, pass flag, reference SigId,
                                ' condition and the pin-wide second result.
                                tabSignaturesOther.Clear()
                                tabSignaturesOther.Dispose()
                                tabSignaturesOther = Nothing

                                'Update all of the signatures with the best comparison
                                UpdateSignatureRecord(ConvertToLong(rowBestSig.Item("SigId")), dCompResult, dCompResult2, bCompResultPass, lBestCompSigId, lBestCompCondition, dBestCompResultCurrentPin2)
                            Next

                            ' Released only after every signature of this pin has been written.
                            tabSignaturesCurrent.Clear()
                            tabSignaturesCurrent.Dispose()
                            tabSignaturesCurrent = Nothing
                        End If
                    Next

                    ' All pins are processed before the component-level update below.
                    tabPins.Clear()
                    tabPins.Dispose()
                    tabPins = Nothing

                    If Not imgCurrent Is Nothing Then imgCurrent.Dispose()
                    If Not imgBest Is Nothing Then imgBest.Dispose()

                End If

                'Push the best comp result to the scan
                dBestPinResult = UpdateScanFromSignatures(lScanId, lCompNetId)
                ' UpdateScanFromSignatures runs only after every pin's signature records are
                ' written, and its result is returned as the component score.
                Return dBestPinResult
            End If
        Catch ex As Exception
            ' Any exception during any pin stops the remaining pins, is shown to the user, and
            ' leads to the fixed return value below.
            DisplayException(ex)
        End Try
        ' The same value as the upper clamp on saved results, returned when g_External is Nothing
        ' or an exception was caught.
        Return 99999900000.0


    End Function
#End Region

End Class
