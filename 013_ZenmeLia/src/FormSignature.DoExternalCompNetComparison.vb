Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

#Region "Member Variables"

#Region "External Network"

    ''' <summary>
    ''' Scores every signature of one component or net in scan lScanId against the closest reference
    ''' scan. Pass one picks the CompScanId whose worst compare score is lowest. Pass two compares
    ''' each pin's signatures against that scan and writes each score and pass flag through
    ''' UpdateSignatureRecord. Returns whatever UpdateScanFromSignatures computes, or 99999900000.0
    ''' when g_External is Nothing or an exception occurs.
    ''' </summary>
    Private Function DoExternalCompNetComparison(ByVal lCompNetId As Long, ByVal lScanId As Long) As Double
        Dim bPass As Boolean
        Dim dCompare2 As Double
        Dim dCompare As Double
        Dim dStoredReading As Double
        Dim lCompareMaxSigId As Long
        Dim lCompareMinSigId As Long
        Dim bytPicture() As Byte = Nothing
        Dim bytWaveform() As Byte
        Dim bNoStored As Boolean
        Dim bFound As Boolean
        Dim dWaveform() As Double = Nothing
        Dim dStoredWaveform() As Double = Nothing
        Dim dBest2 As Double
        Dim dBest As Double
        Dim dReading As Double
        Dim dPinMax2 As Double
        Dim dPinMax As Double
        Dim drRange As DataRow
        Dim dMax2 As Double
        Dim dMax As Double
        Dim dtSignatures As DataTable
        Dim dtPins As DataTable
        Dim dtRange As DataTable
        Dim dtStored As DataTable
        Dim imgPicture As Image = Nothing
        Dim imgStoredPicture As Image = Nothing
        Dim lBestCompScanId As Long
        ' Each picture load of a signature has its own stream. Both are replaced rather than reset
        ' after the comparison, once the images built from them are disposed, as Image.FromStream
        ' requires the stream for the image's lifetime.
        Dim msImage As New System.IO.MemoryStream()
        Dim msStoredImage As New System.IO.MemoryStream()
        Dim strSQL As String

        Try
            ' Without the external module nothing is compared and the method falls through to the
            ' 99999900000.0 return.
            If ModGlobal.g_External IsNot Nothing Then
                dMax = Double.MaxValue
                dMax2 = Double.MaxValue
                dBest = Double.MaxValue
                dBest2 = Double.MaxValue
                lBestCompScanId = 0
                ' New-scan signatures for this component or net. The inner joins keep only ranges
                ' that have a RangeExternals row and belong to a pin of lCompNetId.
                strSQL = "SELECT Horizontal, Vertical, Reading, Reading2, Reading3, Waveform, Picture, SigId, ScanId, Signatures.RangeId, Tolerance, PositiveTolerance, NegativeTolerance, Tester FROM Signatures INNER JOIN Ranges ON Ranges.RangeId = Signatures.RangeId INNER JOIN RangeExternals ON RangeExternals.RangeId = Ranges.RangeId INNER JOIN Pins ON Pins.PinId = Ranges.PinId WHERE Signatures.ScanId = " & ModGlobal.ConvertToString(lScanId) & " AND Pins.CompNetId = " & ModGlobal.ConvertToString(lCompNetId)
                dtSignatures = New DataTable()
                ModGlobal.g_Signature.ExecuteQuery(strSQL, dtSignatures)
                ' Scan selection compares against the preloaded field instead of querying
                ' reference signatures per candidate.
                dtStored = m_dtStoredScanSig
                If m_dtStoredScan IsNot Nothing Then
                    ' A candidate's score is its worst, that is largest, dCompare over all new
                    ' signatures. The candidate with the smallest worst score wins below.
                    For Each drScan As DataRow In m_dtStoredScan.Rows
                        ' Starting at Double.MinValue means any real compare score replaces it.
                        ' With no new signatures a candidate keeps Double.MinValue.
                        dMax = Double.MinValue
                        dMax2 = 0
                        If dtSignatures IsNot Nothing Then
                            For Each drSig As DataRow In dtSignatures.Rows
                                ' Records whether this signature has any reference at all in the
                                ' current candidate scan.
                                bFound = False
                                If dtStored.Rows.Count > 0 Then
                                    For Each drStoredSig As DataRow In dtStored.Rows
                                        ' A reference matches only when both RangeId and
                                        ' CompScanId agree. Both sides are compared as strings, so
                                        ' numeric and text column types still match.
                                        If ModGlobal.ConvertToString(drStoredSig("RangeId")) = ModGlobal.ConvertToString(drSig("RangeId")) And ModGlobal.ConvertToString(drStoredSig("CompScanId")) = ModGlobal.ConvertToString(drScan("CompScanId")) Then
                                            bFound = True
                                            ' VB Or does not short-circuit, so every feature check
                                            ' runs. When none is enabled no comparison is made,
                                            ' and dCompare keeps the value of the previous
                                            ' comparison (0 before the first).
                                            If Activation.GetNFSAFeature() Or Activation.GetAccessRFFeature() Or Activation.GetL3ScopeFeature() Or Activation.GetEMEFeature() Or Activation.GetNIScopeFeature() Or Activation.GetWorkstationSDKFeature() Or Activation.GetPrototypeFeature() Then
                                                dReading = ModGlobal.ConvertToDouble(drSig("Reading"))
                                                dStoredReading = ModGlobal.ConvertToDouble(drStoredSig("Reading"))
                                                If drSig("Waveform") Is DBNull.Value Then
                                                    dWaveform = Nothing
                                                Else
                                                    ' The waveform blob is a packed run of 8-byte
                                                    ' doubles. Buffer.BlockCopy reinterprets the bytes
                                                    ' without conversion, so an 800-byte blob fills 100
                                                    ' values.
                                                    bytWaveform = ModGlobal.ConvertToByteArray(drSig("Waveform"))
                                                    ReDim dWaveform((Buffer.ByteLength(bytWaveform) + 7) \ 8 - 1)
                                                    Buffer.BlockCopy(bytWaveform, 0, dWaveform, 0, Buffer.ByteLength(bytWaveform))
                                                End If
                                                If drStoredSig("Waveform") Is DBNull.Value Then
                                                    dStoredWaveform = Nothing
                                                Else
                                                    ' Same decoding for the reference waveform. A DBNull
                                                    ' column gives Nothing rather than an empty array.
                                                    bytWaveform = ModGlobal.ConvertToByteArray(drStoredSig("Waveform"))
                                                    ReDim dStoredWaveform((Buffer.ByteLength(bytWaveform) + 7) \ 8 - 1)
                                                    Buffer.BlockCopy(bytWaveform, 0, dStoredWaveform, 0, Buffer.ByteLength(bytWaveform))
                                                End If
                                                If drSig("Picture") Is DBNull.Value Then
                                                    imgPicture = Nothing
                                                Else
                                                    ' The stream receives the signature's picture blob
                                                    ' and is rewound before Image.FromStream reads it.
                                                    bytPicture = ModGlobal.ConvertToByteArray(drSig("Picture"))
                                                    msImage.Write(bytPicture, 0, bytPicture.Length)
                                                    msImage.Position = 0
                                                    imgPicture = Image.FromStream(msImage)
                                                End If
                                                If drStoredSig("Picture") Is DBNull.Value Then
                                                    imgStoredPicture = Nothing
                                                Else
                                                    ' The reference picture is written into its own
                                                    ' stream, so each image has a separate source.
                                                    bytPicture = ModGlobal.ConvertToByteArray(drStoredSig("Picture"))
                                                    msStoredImage.Write(bytPicture, 0, bytPicture.Length)
                                                    msStoredImage.Position = 0
                                                    imgStoredPicture = Image.FromStream(msStoredImage)
                                                End If
                                                ' The range row is fetched per signature. Anything
                                                ' other than exactly one row leaves drRange Nothing,
                                                ' and that Nothing is still passed on.
                                                strSQL = "SELECT *FROM Ranges WHERE RangeId = " & ModGlobal.ConvertToString(drSig("RangeId"))
                                                dtRange = New DataTable()
                                                ModGlobal.g_Range.ExecuteQuery(strSQL, dtRange)
                                                If dtRange.Rows.Count = 1 Then
                                                    drRange = dtRange.Rows(0)
                                                Else
                                                    drRange = Nothing
                                                End If
                                                ' This call always comes immediately before
                                                ' CompareExternal, with the same range row and
                                                ' component or net, here and in both later passes.
                                                ExternalSetPinCompSeqSettings(drRange, lCompNetId)
                                                ' CompareExternal hands back its two scores through
                                                ' dCompare and dCompare2. Tolerances are read as
                                                ' text and parsed with StringToDouble. False tells
                                                ' it a reference signature exists.
                                                CompareExternal(dReading, dStoredReading, dWaveform, dStoredWaveform, imgPicture, imgStoredPicture, ModGlobal.StringToDouble(ModGlobal.ConvertToString(drSig("PositiveTolerance"))), ModGlobal.StringToDouble(ModGlobal.ConvertToString(drSig("NegativeTolerance"))), dCompare, dCompare2, ModGlobal.ConvertToString(drSig("Tester")).Trim(), drRange, False)
                                                ReleaseComparisonImages(imgPicture, imgStoredPicture, msImage, msStoredImage)
                                                ' A new range table is created per signature, so
                                                ' each one is cleared and disposed right after use.
                                                dtRange.Clear()
                                                dtRange.Dispose()
                                                dtRange = Nothing
                                            End If
                                        End If
                                        ' Keeps the largest score seen for this candidate,
                                        ' together with the dCompare2 produced alongside it.
                                        If bFound AndAlso dCompare > dMax Then
                                            dMax = dCompare
                                            dMax2 = dCompare2
                                        End If
                                    Next
                                End If
                                ' One signature with no reference in this candidate forces the
                                ' candidate's score to Double.MaxValue. No later compare can
                                ' exceed that, so the candidate wins only if no other candidate
                                ' scores lower.
                                If Not bFound Then
                                    dMax = Double.MaxValue
                                    dMax2 = Double.MaxValue
                                End If
                            Next
                        End If
                        ' Lowest worst-score wins, and on a tie the later candidate replaces the
                        ' earlier. For example, candidates scoring 0.4, -0.2 and -0.2 leave the
                        ' third chosen. If m_dtStoredScan is Nothing or empty, lBestCompScanId
                        ' stays 0 and every later lookup queries ScanId 0.
                        If dMax <= dBest Then
                            dBest = dMax
                            dBest2 = dMax2
                            lBestCompScanId = ModGlobal.ConvertToLong(drScan("CompScanId"))
                        End If
                    Next
                End If

                ' Second pass, run pin by pin and against the single chosen reference scan only.
                strSQL = "SELECT PinNumber, PinId FROM Pins WHERE CompNetId = " & ModGlobal.ConvertToString(lCompNetId)
                dtPins = New DataTable()
                ModGlobal.g_Pin.ExecuteQuery(strSQL, dtPins)
                If dtPins IsNot Nothing Then
                    For Each drPin As DataRow In dtPins.Rows
                        ' dPinMax tracks the pin's worst dCompare. Only its paired dPinMax2 is
                        ' later written to the signature records.
                        dPinMax = Double.MinValue
                        dPinMax2 = Double.MinValue
                        ' Same join as the selection query, narrowed to one PinId. It drops ScanId
                        ' and adds the CompareMinSigId and CompareMaxSigId columns.
                        strSQL = "SELECT Horizontal, Vertical, Reading, Reading2, Reading3, Waveform, Picture, SigId, Signatures.RangeId, CompareMinSigId, CompareMaxSigId, Tolerance, PositiveTolerance, NegativeTolerance, Tester FROM Signatures INNER JOIN Ranges ON Ranges.RangeId = Signatures.RangeId INNER JOIN RangeExternals ON RangeExternals.RangeId = Ranges.RangeId INNER JOIN Pins ON Pins.PinId = Ranges.PinId WHERE Signatures.ScanId = " & ModGlobal.ConvertToString(lScanId) & " AND Pins.CompNetId = " & ModGlobal.ConvertToString(lCompNetId) & " AND Pins.PinId = " & ModGlobal.ConvertToString(drPin("PinId"))
                        dtSignatures = New DataTable()
                        ModGlobal.g_Signature.ExecuteQuery(strSQL, dtSignatures)
                        If dtSignatures IsNot Nothing Then
                            ' This first loop only finds the pin-wide worst score. Nothing is
                            ' written until the second loop over the same rows.
                            For Each drPinSig As DataRow In dtSignatures.Rows
                                ' Looks up the chosen scan's signature for the same range. Only
                                ' the first returned row is used.
                                strSQL = "SELECT Horizontal, Vertical, Reading, Reading2, Reading3, Waveform, Picture, SigId FROM Signatures WHERE ScanId = " & ModGlobal.ConvertToString(lBestCompScanId) & " AND RangeId = " & ModGlobal.ConvertToString(drPinSig("RangeId"))
                                dtStored = New DataTable()
                                ModGlobal.g_Signature.ExecuteQuery(strSQL, dtStored)
                                If dtStored IsNot Nothing Then
                                    If dtStored.Rows.Count > 0 Then
                                        Dim drStoredPinSig As DataRow = dtStored.Rows(0)
                                        ' Same feature gate as the selection pass. With no feature
                                        ' enabled and a reference present, dCompare keeps its
                                        ' previous value.
                                        If Activation.GetNFSAFeature() Or Activation.GetL3ScopeFeature() Or Activation.GetAccessRFFeature() Or Activation.GetEMEFeature() Or Activation.GetNIScopeFeature() Or Activation.GetWorkstationSDKFeature() Or Activation.GetPrototypeFeature() Then
                                            dReading = ModGlobal.ConvertToDouble(drPinSig("Reading"))
                                            dStoredReading = ModGlobal.ConvertToDouble(drStoredPinSig("Reading"))
                                            If drPinSig("Waveform") Is DBNull.Value Then
                                                dWaveform = Nothing
                                            Else
                                                bytWaveform = ModGlobal.ConvertToByteArray(drPinSig("Waveform"))
                                                ReDim dWaveform((Buffer.ByteLength(bytWaveform) + 7) \ 8 - 1)
                                                Buffer.BlockCopy(bytWaveform, 0, dWaveform, 0, Buffer.ByteLength(bytWaveform))
                                            End If
                                            If drStoredPinSig("Waveform") Is DBNull.Value Then
                                                dStoredWaveform = Nothing
                                            Else
                                                bytWaveform = ModGlobal.ConvertToByteArray(drStoredPinSig("Waveform"))
                                                ReDim dStoredWaveform((Buffer.ByteLength(bytWaveform) + 7) \ 8 - 1)
                                                Buffer.BlockCopy(bytWaveform, 0, dStoredWaveform, 0, Buffer.ByteLength(bytWaveform))
                                            End If
                                            If drPinSig("Picture") Is DBNull.Value Then
                                                imgPicture = Nothing
                                            Else
                                                bytPicture = ModGlobal.ConvertToByteArray(drPinSig("Picture"))
                                                msImage.Write(bytPicture, 0, bytPicture.Length)
                                                msImage.Position = 0
                                                imgPicture = Image.FromStream(msImage)
                                            End If
                                            If drStoredPinSig("Picture") Is DBNull.Value Then
                                                imgStoredPicture = Nothing
                                            Else
                                                bytPicture = ModGlobal.ConvertToByteArray(drStoredPinSig("Picture"))
                                                msStoredImage.Write(bytPicture, 0, bytPicture.Length)
                                                msStoredImage.Position = 0
                                                imgStoredPicture = Image.FromStream(msStoredImage)
                                            End If
                                            ' Range settings are fetched again per signature,
                                            ' exactly as in the selection pass.
                                            strSQL = "SELECT *FROM Ranges WHERE RangeId = " & ModGlobal.ConvertToString(drPinSig("RangeId"))
                                            dtRange = New DataTable()
                                            ModGlobal.g_Range.ExecuteQuery(strSQL, dtRange)
                                            If dtRange.Rows.Count = 1 Then
                                                drRange = dtRange.Rows(0)
                                            Else
                                                drRange = Nothing
                                            End If
                                            ExternalSetPinCompSeqSettings(drRange, lCompNetId)
                                            ' False again, because a reference row was found for
                                            ' this signature.
                                            CompareExternal(dReading, dStoredReading, dWaveform, dStoredWaveform, imgPicture, imgStoredPicture, ModGlobal.StringToDouble(ModGlobal.ConvertToString(drPinSig("PositiveTolerance"))), ModGlobal.StringToDouble(ModGlobal.ConvertToString(drPinSig("NegativeTolerance"))), dCompare, dCompare2, ModGlobal.ConvertToString(drPinSig("Tester")).Trim(), drRange, False)
                                            ReleaseComparisonImages(imgPicture, imgStoredPicture, msImage, msStoredImage)
                                            dtRange.Clear()
                                            dtRange.Dispose()
                                            dtRange = Nothing
                                        End If
                                    Else
                                        ' A missing reference scores Double.MaxValue, which then
                                        ' becomes the pin's worst score. For example, if one of
                                        ' three signatures lacks a reference, dPinMax and dPinMax2
                                        ' both end at Double.MaxValue, and dPinMax2 is later
                                        ' clamped to 999999000000.0.
                                        dCompare = Double.MaxValue
                                        dCompare2 = Double.MaxValue
                                    End If
                                Else
                                    dCompare = Double.MaxValue
                                    dCompare2 = Double.MaxValue
                                End If
                                ' Strictly greater, so among equal scores the first signature's
                                ' dCompare2 is the one kept.
                                If dCompare > dPinMax Then
                                    dPinMax = dCompare
                                    dPinMax2 = dCompare2
                                End If
                                ' Each iteration builds its own dtStored, so disposing it here
                                ' does not affect the next lookup.
                                dtStored.Clear()
                                dtStored.Dispose()
                                dtStored = Nothing
                            Next

                            ' Second loop repeats the reference lookup per signature, this time
                            ' keeping each result and writing it.
                            For Each drSig As DataRow In dtSignatures.Rows
                                strSQL = "SELECT Horizontal, Vertical, Reading, Reading2, Reading3, Waveform, Picture, SigId FROM Signatures WHERE ScanId = " & ModGlobal.ConvertToString(lBestCompScanId) & " AND RangeId = " & ModGlobal.ConvertToString(drSig("RangeId"))
                                dtStored = New DataTable()
                                ModGlobal.g_Signature.ExecuteQuery(strSQL, dtStored)
                                ' Treated as missing until the lookup returns a row. This flag
                                ' chooses which of the two comparison paths below runs.
                                bNoStored = True
                                If dtStored IsNot Nothing AndAlso dtStored.Rows.Count > 0 Then
                                    bNoStored = False
                                    Dim drStoredSig As DataRow = dtStored.Rows(0)
                                    ' Same gate again. When it fails, only the reference ids and
                                    ' the pass flag below are set from this signature.
                                    If Activation.GetNFSAFeature() Or Activation.GetAccessRFFeature() Or Activation.GetL3ScopeFeature() Or Activation.GetEMEFeature() Or Activation.GetNIScopeFeature() Or Activation.GetWorkstationSDKFeature() Or Activation.GetPrototypeFeature() Then
                                        dReading = ModGlobal.ConvertToDouble(drSig("Reading"))
                                        dStoredReading = ModGlobal.ConvertToDouble(drStoredSig("Reading"))
                                        If drSig("Waveform") Is DBNull.Value Then
                                            dWaveform = Nothing
                                        Else
                                            bytWaveform = ModGlobal.ConvertToByteArray(drSig("Waveform"))
                                            ReDim dWaveform((Buffer.ByteLength(bytWaveform) + 7) \ 8 - 1)
                                            Buffer.BlockCopy(bytWaveform, 0, dWaveform, 0, Buffer.ByteLength(bytWaveform))
                                        End If
                                        If drStoredSig("Waveform") Is DBNull.Value Then
                                            dStoredWaveform = Nothing
                                        Else
                                            bytWaveform = ModGlobal.ConvertToByteArray(drStoredSig("Waveform"))
                                            ReDim dStoredWaveform((Buffer.ByteLength(bytWaveform) + 7) \ 8 - 1)
                                            Buffer.BlockCopy(bytWaveform, 0, dStoredWaveform, 0, Buffer.ByteLength(bytWaveform))
                                        End If
                                        If drSig("Picture") Is DBNull.Value Then
                                            imgPicture = Nothing
                                        Else
                                            bytPicture = ModGlobal.ConvertToByteArray(drSig("Picture"))
                                            msImage.Write(bytPicture, 0, bytPicture.Length)
                                            msImage.Position = 0
                                            imgPicture = Image.FromStream(msImage)
                                        End If
                                        If drStoredSig("Picture") Is DBNull.Value Then
                                            imgStoredPicture = Nothing
                                        Else
                                            bytPicture = ModGlobal.ConvertToByteArray(drStoredSig("Picture"))
                                            msStoredImage.Write(bytPicture, 0, bytPicture.Length)
                                            msStoredImage.Position = 0
                                            imgStoredPicture = Image.FromStream(msStoredImage)
                                        End If
                                        strSQL = "SELECT *FROM Ranges WHERE RangeId = " & ModGlobal.ConvertToString(drSig("RangeId"))
                                        dtRange = New DataTable()
                                        ModGlobal.g_Range.ExecuteQuery(strSQL, dtRange)
                                        If dtRange.Rows.Count = 1 Then
                                            drRange = dtRange.Rows(0)
                                        Else
                                            drRange = Nothing
                                        End If
                                        ExternalSetPinCompSeqSettings(drRange, lCompNetId)
                                        ' bNoStored is False on this path because a reference row
                                        ' exists.
                                        CompareExternal(dReading, dStoredReading, dWaveform, dStoredWaveform, imgPicture, imgStoredPicture, ModGlobal.StringToDouble(ModGlobal.ConvertToString(drSig("PositiveTolerance"))), ModGlobal.StringToDouble(ModGlobal.ConvertToString(drSig("NegativeTolerance"))), dCompare, dCompare2, ModGlobal.ConvertToString(drSig("Tester")).Trim(), drRange, bNoStored)
                                        ReleaseComparisonImages(imgPicture, imgStoredPicture, msImage, msStoredImage)
                                        dtRange.Clear()
                                        dtRange.Dispose()
                                        dtRange = Nothing
                                    End If
                                    ' With a reference, CompareMinSigId points at the reference
                                    ' signature and CompareMaxSigId is always 0.
                                    lCompareMinSigId = ModGlobal.ConvertToLong(drStoredSig("SigId"))
                                    lCompareMaxSigId = 0
                                    ' A score of zero or below is a pass. For example, -0.15
                                    ' passes and 0.02 fails.
                                    If dCompare <= 0 Then
                                        bPass = True
                                    Else
                                        bPass = False
                                    End If
                                End If
                                ' Without a reference the signature is still compared, with
                                ' bNoStored True, provided a feature is enabled. It is linked to
                                ' no reference, so both ids are 0.
                                If bNoStored AndAlso (Activation.GetNFSAFeature() Or Activation.GetAccessRFFeature() Or Activation.GetL3ScopeFeature() Or Activation.GetEMEFeature() Or Activation.GetNIScopeFeature() Or Activation.GetWorkstationSDKFeature() Or Activation.GetPrototypeFeature()) Then
                                    dReading = ModGlobal.ConvertToDouble(drSig("Reading"))
                                    If drSig("Waveform") Is DBNull.Value Then
                                        dWaveform = Nothing
                                    Else
                                        bytWaveform = ModGlobal.ConvertToByteArray(drSig("Waveform"))
                                        ReDim dWaveform((Buffer.ByteLength(bytWaveform) + 7) \ 8 - 1)
                                        Buffer.BlockCopy(bytWaveform, 0, dWaveform, 0, Buffer.ByteLength(bytWaveform))
                                    End If
                                    If drSig("Picture") Is DBNull.Value Then
                                        imgPicture = Nothing
                                    Else
                                        bytPicture = ModGlobal.ConvertToByteArray(drSig("Picture"))
                                        msImage.Write(bytPicture, 0, bytPicture.Length)
                                        msImage.Position = 0
                                        imgPicture = Image.FromStream(msImage)
                                    End If
                                    strSQL = "SELECT *FROM Ranges WHERE RangeId = " & ModGlobal.ConvertToString(drSig("RangeId"))
                                    dtRange = New DataTable()
                                    ModGlobal.g_Range.ExecuteQuery(strSQL, dtRange)
                                    If dtRange.Rows.Count = 1 Then
                                        drRange = dtRange.Rows(0)
                                    Else
                                        drRange = Nothing
                                    End If
                                    ExternalSetPinCompSeqSettings(drRange, lCompNetId)
                                    ' bNoStored is True here, telling CompareExternal there is no
                                    ' reference signature for this range.
                                    CompareExternal(dReading, dStoredReading, dWaveform, dStoredWaveform, imgPicture, imgStoredPicture, ModGlobal.StringToDouble(ModGlobal.ConvertToString(drSig("PositiveTolerance"))), ModGlobal.StringToDouble(ModGlobal.ConvertToString(drSig("NegativeTolerance"))), dCompare, dCompare2, ModGlobal.ConvertToString(drSig("Tester")).Trim(), drRange, bNoStored)
                                    ReleaseComparisonImages(imgPicture, imgStoredPicture, msImage, msStoredImage)
                                    ' Same pass rule as with a reference: a score of zero or below
                                    ' passes.
                                    If dCompare <= 0 Then
                                        bPass = True
                                    Else
                                        bPass = False
                                    End If
                                    lCompareMinSigId = 0
                                    lCompareMaxSigId = 0
                                    dtRange.Clear()
                                    dtRange.Dispose()
                                    dtRange = Nothing
                                End If
                                ' Scores are clamped before being written. Double.MaxValue from a
                                ' missing reference is stored as 99999900000.0, the same value the
                                ' method returns on failure.
                                If dCompare > 99999900000.0 Then
                                    dCompare = 99999900000.0
                                End If
                                If dCompare < -99999900000.0 Then
                                    dCompare = -99999900000.0
                                End If
                                ' dCompare2 and dPinMax2 use the wider bound 999999000000.0, ten
                                ' times the dCompare limit.
                                If dCompare2 > 999999000000.0 Then
                                    dCompare2 = 999999000000.0
                                End If
                                If dCompare2 < -999999000000.0 Then
                                    dCompare2 = -999999000000.0
                                End If
                                ' dPinMax2 is clamped again for each signature, though its value
                                ' does not change within the pin.
                                If dPinMax2 > 999999000000.0 Then
                                    dPinMax2 = 999999000000.0
                                End If
                                If dPinMax2 < -999999000000.0 Then
                                    dPinMax2 = -999999000000.0
                                End If
                                ' Every signature of the pin is written with the same dPinMax2,
                                ' the pin's worst paired score from the first loop.
                                UpdateSignatureRecord(ModGlobal.ConvertToLong(drSig("SigId")), dCompare, dCompare2, bPass, lCompareMinSigId, lCompareMaxSigId, dPinMax2)
                                dtStored.Clear()
                                dtStored.Dispose()
                                dtStored = Nothing
                            Next
                            ' The pin's signature table is released only after both loops over it
                            ' are finished.
                            dtSignatures.Clear()
                            dtSignatures.Dispose()
                            dtSignatures = Nothing
                        End If
                    Next
                    dtPins.Clear()
                    dtPins.Dispose()
                    dtPins = Nothing
                End If
                ' Runs only after every pin's signatures have been written. Its value is the
                ' method's result.
                Return UpdateScanFromSignatures(lScanId, lCompNetId)
            End If
        Catch ex As Exception
            ' Any failure is shown to the user and ends with 99999900000.0. That is the same value
            ' as the no-external case, so callers cannot tell the two apart.
            ModGlobal.DisplayException(ex)
        End Try
        ' Reached only when g_External is Nothing or an exception was caught.
        Return 99999900000.0
    End Function

    ''' <summary>
    ''' Disposes the two images of one comparison and the streams they were read from, then gives
    ''' each stream a fresh replacement.
    ''' </summary>
    Private Shared Sub ReleaseComparisonImages(ByRef imgPicture As Image, ByRef imgStoredPicture As Image, ByRef msImage As System.IO.MemoryStream, ByRef msStoredImage As System.IO.MemoryStream)
        If imgPicture IsNot Nothing Then
            imgPicture.Dispose()
            imgPicture = Nothing
        End If
        If imgStoredPicture IsNot Nothing Then
            imgStoredPicture.Dispose()
            imgStoredPicture = Nothing
        End If
        msImage.Dispose()
        msImage = New System.IO.MemoryStream()
        msStoredImage.Dispose()
        msStoredImage = New System.IO.MemoryStream()
    End Sub

#End Region


#End Region
End Class
