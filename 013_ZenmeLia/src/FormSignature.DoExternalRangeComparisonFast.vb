Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.DateAndTime
Imports Microsoft.VisualBasic
Imports System.Drawing.Imaging
Imports DorrovelAppDLL

Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Scores every signature of scan lScanId on the pins of component net lCompNetId, range by
    ''' range. Each signature is compared with one of two kinds of reference. With bMinMax True, the
    ''' reference is the SigMin/SigMax signatures of scans that share this scan's StimulusId. With
    ''' bMinMax False, it is the signature for the same range in each scan held in m_dtStoredScan.
    ''' When neither kind exists, the signature is compared with bNew True. Each record gets its
    ''' clamped scores, pass flag and reference ids. Every signature of the pin then gets the pin
    ''' value, and the result of UpdateScanFromSignatures is returned.
    ''' </summary>
    Private Function DoExternalRangeComparisonFast(ByVal lCompNetId As Long, ByVal bMinMax As Boolean, ByVal lScanId As Long) As Double
        ' Any exception goes to DisplayException, and the function then returns 0, the Double
        ' default. That is the same value returned by the early exits below, so a caller cannot
        ' tell a failure from a skipped scan by the return value alone.
        Try

            'compare the reference scan with the stored waveform
            Dim sHorizontal() As Byte
            Dim sPicture() As Byte
            Dim dwArray() As Double
            Dim dwHorizontal() As Double
            Dim dwPinArray() As Double
            Dim dwPinHorizontal() As Double
            ' dScore and dBestScore hold the lowest score found so far in the current range and
            ' the best score that came with it. They restart at Double.MaxValue for every range,
            ' so any real comparison result replaces them.
            Dim dScore As Double
            Dim dScoreX As Double
            ' dScoreY and dBestScoreY receive the result of a single compare call. They are reset
            ' to Double.MaxValue for each signature before any compare runs.
            Dim dScoreY As Double
            Dim dBestScore As Double
            Dim dBestScoreX As Double
            Dim dBestScoreY As Double
            Dim drSignature As DataRow
            Dim drPinSignature As DataRow
            Dim dtSignature As DataTable
            Dim dtPinSignature As DataTable
            Dim dtRanges As DataTable
            Dim drPin As DataRow
            Dim drPins As DataTable
            Dim drSequence As DataRow
            Dim drComponent As DataRow
            Dim drStoredScan As DataRow
            Dim drRangeArea As DataRow
            Dim drSigArea As DataRow
            Dim sQ As String
            ' drMin and drMax are filled only from reference rows flagged SigMin or SigMax. They
            ' are declared once for the whole call and are cleared for each signature, so they
            ' never carry a row over from an earlier signature, range or pin.
            Dim drMin As DataRow = Nothing
            Dim drMax As DataRow = Nothing
            ' dMax tracks the highest range score seen on the current pin, and dMin holds the best
            ' score belonging to that same range. Both restart at Double.MinValue for every pin.
            Dim dMax As Double
            Dim dMin As Double
            ' bNew stays True while no reference signature has been found for the current
            ' signature. It also decides which no-reference compare blocks run, and it is passed
            ' through to CompareExternal and CompareMergeExternal.
            Dim bNew As Boolean
            Dim bPass As Boolean

            Dim drRange As DataRow
            Dim dtRange As DataTable
            Dim drRangeX As DataRow

            ' The waveform arrays start as Nothing, so a compare call reached before any waveform
            ' has been loaded receives Nothing rather than an unassigned array.
            dwHorizontal = Nothing
            dwPinHorizontal = Nothing
            dwArray = Nothing
            dwPinArray = Nothing

            ' The images start as Nothing for the same reason as the waveform arrays. bmpImage1
            ' and bmpPinImage1 are decoded from bytes, while bmpImage2 and bmpPinImage2 come from
            ' the SigMin and SigMax rows.
            Dim bmpImage1 As System.Drawing.Image = Nothing
            Dim bmpPinImage1 As System.Drawing.Image = Nothing
            Dim bmpImage2 As System.Drawing.Image = Nothing
            Dim bmpPinImage2 As System.Drawing.Image = Nothing

            sPicture = Nothing
            drComponent = Nothing
            drSequence = Nothing

            ' Holds the StimulusId of the scan being scored, which is used to find reference
            ' scans. It is 0 when the scan row is not found exactly once.
            Dim lReferenceScanId As Integer
            Dim lMaxSigId As Long
            Dim lMinSigId As Long
            Dim ms As MemoryStream

            ' sngValue1 is the current signature's Reading and sngValue2 the Reading of the
            ' reference row. sngMinValue and sngMaxValue are the Readings of the SigMin and SigMax
            ' references.
            Dim sngValue1 As Double
            Dim sngValue2 As Double
            Dim sngMinValue As Double
            Dim sngMaxValue As Double
            Dim dtX As DataTable

            ' Without the external instrument object no comparison can run. The function therefore
            ' returns 0 at once, before any query runs or any record is updated.
            If g_External Is Nothing Then Exit Function
            'get the reference scanid associated with this scan
            '->return this scan's stimulus id

            'Current scan settings
            g_Sequence.GetCurrentDataRow(drSequence)

            '->get the stimulus id of the current scan
            sQ = "SELECT StimulusId FROM ComponentScans WHERE CompScanId = " & lScanId
            ' Reads the scan's StimulusId. Scans sharing that id are used below as the reference
            ' set for the min/max comparison.
            dtX = New DataTable
            g_Scan.ExecuteQuery(sQ, dtX)
            ' Exactly one row is expected because CompScanId picks a single scan. Zero or several
            ' rows leave the reference id at 0, and the min/max query then matches only scans
            ' whose StimulusId is 0.
            If dtX.Rows.Count = 1 Then
                lReferenceScanId = ConvertToInteger(dtX.Rows(0)("StimulusId"))
            Else
                lReferenceScanId = 0
            End If

            '->get all the places where the sequence of this Component is used.
            If ConvertToString(drSequence("Type")) = "Components" Then
                'first get the pins of this component
                sQ = "SELECT PinNumber, PinId, GetImage, Z1Image FROM Pins WHERE CompNetId = " & ConvertToString(lCompNetId) & " ORDER BY OrderNumber"
            Else
                ' For other sequence types, the pins to score depend on the component row and the
                ' sequence side. The function returns 0 without scoring when the component object
                ' or the row for lCompNetId is missing.
                If g_Component Is Nothing Then
                    Return 0
                End If
                g_Component.GetDataRow(lCompNetId.ToString, drComponent)
                If drComponent Is Nothing Then
                    Return 0
                End If
                ' Side "Top" reads the component's TopPin setting, and any other side value reads
                ' BottomPin. The setting "All" selects every pin of the component; any other value
                ' selects only the pin with that PinNumber, so a TopPin of 3 adds "AND PinNumber =
                ' 3" to the query.
                If ConvertToString(drSequence("Side")) = "Top" Then
                    If ConvertToString(drComponent("TopPin")) = "All" Then
                        sQ = "SELECT PinNumber, PinId, GetImage, Z1Image FROM Pins WHERE CompNetId = " & ConvertToString(lCompNetId) & " ORDER BY OrderNumber"
                    Else
                        sQ = "SELECT PinNumber, PinId, GetImage, Z1Image FROM Pins WHERE CompNetId = " & ConvertToString(lCompNetId) & " AND PinNumber = " & ConvertToString(drComponent("TopPin")) & " ORDER BY OrderNumber"
                    End If
                Else
                    If ConvertToString(drComponent("BottomPin")) = "All" Then
                        sQ = "SELECT PinNumber, PinId, GetImage, Z1Image FROM Pins WHERE CompNetId = " & ConvertToString(lCompNetId) & " ORDER BY OrderNumber"
                    Else
                        sQ = "SELECT PinNumber, PinId, GetImage, Z1Image FROM Pins WHERE CompNetId = " & ConvertToString(lCompNetId) & " AND PinNumber = " & ConvertToString(drComponent("BottomPin")) & " ORDER BY OrderNumber"
                    End If
                End If
            End If
            ' Pins come back in OrderNumber order, so the signature records and pin values are
            ' updated pin by pin in that order.
            drPins = New DataTable
            g_Pin.ExecuteQuery(sQ, drPins)
            If Not drPins Is Nothing Then
                ' Each pin is scored on its own. dMax and dMin start at Double.MinValue, so the
                ' first range's score is always larger and gets taken.
                For Each drPin In drPins.Rows
                    dMax = Double.MinValue
                    dMin = Double.MinValue

                    '->get the ranges of this pin
                    sQ = "SELECT * FROM Ranges WHERE Ranges.PinId = " & ConvertToString(drPin("PinId"))
                    ' All ranges of the pin are read once and used twice. The first pass scores
                    ' each range's signatures, and the second pass writes the pin value to every
                    ' signature in those ranges.
                    dtRanges = New DataTable
                    g_Range.ExecuteQuery(sQ, dtRanges)
                    If Not dtRanges Is Nothing Then
                        For Each drRange In dtRanges.Rows
                            ' Reset for each range, so the lowest score among that range's
                            ' signatures is what feeds the pin maximum below.
                            dScore = Double.MaxValue
                            dBestScore = Double.MaxValue
                            ' The reference ids default to 0. That 0 is what gets stored when no
                            ' compare result improves on the starting Double.MaxValue.
                            lMinSigId = 0
                            lMaxSigId = 0

                            '->get the current scan reference signature.
                            sQ = "SELECT Horizontal, Vertical, Reading, Reading2, Reading3, Waveform, Picture, SigId, Signatures.RangeId, Tolerance, PositiveTolerance, NegativeTolerance, Tester FROM Signatures INNER JOIN Ranges ON Ranges.RangeId = Signatures.RangeId INNER JOIN RangeExternals ON RangeExternals.RangeId = Ranges.RangeId WHERE Signatures.ScanId = " & ConvertToString(lScanId) & " AND Ranges.RangeId = " & ConvertToString(drRange("RangeId"))
                            ' The joins keep only ranges that have a RangeExternals row. They also
                            ' supply the Tolerance, PositiveTolerance, NegativeTolerance and
                            ' Tester columns that the compare calls use. A range with no external
                            ' row yields no signatures here and keeps its Double.MaxValue score.
                            dtSignature = New DataTable
                            g_Signature.ExecuteQuery(sQ, dtSignature)
                            If Not dtSignature Is Nothing Then
                                ' There is normally one signature per scan and range. If there are
                                ' several, dScore is not reset between them, so each later record
                                ' is written with the lowest score of the range so far.
                                For Each drSignature In dtSignature.Rows
                                    dScoreY = Double.MaxValue
                                    dBestScoreY = Double.MaxValue
                                    drMin = Nothing
                                    drMax = Nothing
                                    ' With bMinMax, the references are the flagged minimum and
                                    ' maximum signatures of this range in every scan sharing the
                                    ' StimulusId. Because the current scan carries that same
                                    ' StimulusId, its own flagged signatures can be among them.
                                    If bMinMax Then
                                        'look for the matching signature in the reference scan for this pin and range
                                        sQ = "SELECT Signatures.Horizontal, Signatures.Vertical, Signatures.Reading, Signatures.Reading2, Signatures.Reading3, Signatures.Waveform, Signatures.Picture, Signatures.SigMin, Signatures.SigMax, Signatures.SigId FROM Signatures INNER JOIN ComponentScans ON ComponentScans.CompScanId = Signatures.ScanId WHERE Signatures.RangeId = " & ConvertToString(drSignature("RangeId")) & " AND ((Signatures.SigMin = True) OR (Signatures.SigMax = True)) AND ComponentScans.StimulusId = " & lReferenceScanId.ToString
                                        ' Selects the SigMin and SigMax flags together with the
                                        ' reading, waveform and picture columns, so one row can
                                        ' serve as the minimum reference, the maximum reference,
                                        ' or both.
                                        dtPinSignature = New DataTable
                                        g_Signature.ExecuteQuery(sQ, dtPinSignature)
                                        ' Starts as True and turns False as soon as the reference
                                        ' query returns at least one row.
                                        bNew = True
                                        If Not dtPinSignature Is Nothing Then
                                            'now get the reading and waveform
                                            If dtPinSignature.Rows.Count > 0 Then
                                                ' Only the first two rows are examined. A row
                                                ' flagged as both SigMin and SigMax fills drMin and
                                                ' drMax at once.
                                                bNew = False
                                                ' When there are two rows, drPinSignature ends up as
                                                ' the second one, so sngValue2 and dwPinHorizontal
                                                ' below come from that row.
                                                drPinSignature = dtPinSignature.Rows(0)
                                                If ConvertToBoolean(drPinSignature("SigMin")) Then drMin = drPinSignature
                                                If ConvertToBoolean(drPinSignature("SigMax")) Then drMax = drPinSignature
                                                If dtPinSignature.Rows.Count > 1 Then
                                                    drPinSignature = dtPinSignature.Rows(1)
                                                    If ConvertToBoolean(drPinSignature("SigMin")) Then drMin = drPinSignature
                                                    If ConvertToBoolean(drPinSignature("SigMax")) Then drMax = drPinSignature
                                                End If
                                                ' The external data is loaded and compared only when
                                                ' at least one of these activation features is
                                                ' present. Otherwise no compare runs, dScoreY stays
                                                ' at Double.MaxValue and the signature is stored as
                                                ' a fail unless an earlier signature in the range
                                                ' scored lower.
                                                If Activation.GetNFSAFeature Or Activation.GetAccessRFFeature Or Activation.GetL3ScopeFeature Or Activation.GetEMEFeature Or Activation.GetNIScopeFeature Or Activation.GetWorkstationSDKFeature Or Activation.GetPrototypeFeature Then
                                                    sngValue1 = ConvertToDouble(drSignature("Reading"))
                                                    sngValue2 = ConvertToDouble(drPinSignature("Reading"))
                                                    ' sngMinValue and sngMaxValue are the reference
                                                    ' Readings that CompareExternal and
                                                    ' CompareMergeExternal receive next to the
                                                    ' signature's own Reading.
                                                    If drMin IsNot Nothing Then sngMinValue = ConvertToDouble(drMin("Reading"))
                                                    If drMax IsNot Nothing Then sngMaxValue = ConvertToDouble(drMax("Reading"))
                                                    If drSignature("Waveform") Is System.DBNull.Value Then
                                                        dwHorizontal = Nothing
                                                    Else
                                                        sHorizontal = ConvertToByteArray(drSignature("Waveform"))
                                                        ' Waveform blobs hold packed 8-byte doubles. ReDim
                                                        ' takes an upper bound, so a 16000-byte blob gives a
                                                        ' bound of 1999 and an array of 2000 elements.
                                                        ' BlockCopy fills elements 0 to 1999.
                                                        ReDim dwHorizontal((Buffer.ByteLength(sHorizontal) + 7) \ 8 - 1)
                                                        Buffer.BlockCopy(sHorizontal, 0, dwHorizontal, 0, Buffer.ByteLength(sHorizontal))
                                                    End If
                                                    If drPinSignature("Waveform") Is System.DBNull.Value Then
                                                        dwPinHorizontal = Nothing
                                                    Else
                                                        sHorizontal = ConvertToByteArray(drPinSignature("Waveform"))
                                                        ReDim dwPinHorizontal((Buffer.ByteLength(sHorizontal) + 7) \ 8 - 1)
                                                        Buffer.BlockCopy(sHorizontal, 0, dwPinHorizontal, 0, Buffer.ByteLength(sHorizontal))
                                                    End If
                                                    If drMin Is Nothing OrElse drMin("Waveform") Is System.DBNull.Value Then
                                                        dwArray = Nothing
                                                    Else
                                                        sHorizontal = ConvertToByteArray(drMin("Waveform"))
                                                        ReDim dwArray((Buffer.ByteLength(sHorizontal) + 7) \ 8 - 1)
                                                        Buffer.BlockCopy(sHorizontal, 0, dwArray, 0, Buffer.ByteLength(sHorizontal))
                                                    End If
                                                    If drMax Is Nothing OrElse drMax("Waveform") Is System.DBNull.Value Then
                                                        dwPinArray = Nothing
                                                    Else
                                                        sHorizontal = ConvertToByteArray(drMax("Waveform"))
                                                        ReDim dwPinArray((Buffer.ByteLength(sHorizontal) + 7) \ 8 - 1)
                                                        Buffer.BlockCopy(sHorizontal, 0, dwPinArray, 0, Buffer.ByteLength(sHorizontal))
                                                    End If
                                                    ' Picture blobs are decoded into images through a
                                                    ' MemoryStream. A database null leaves the image as
                                                    ' Nothing, and so does a conversion that returns
                                                    ' Nothing.
                                                    If bmpImage1 IsNot Nothing Then bmpImage1.Dispose() : bmpImage1 = Nothing
                                                    If drSignature("Picture") Is System.DBNull.Value Then
                                                        bmpImage1 = Nothing
                                                    Else
                                                        sPicture = ConvertToByteArray(drSignature("Picture"))
                                                        If sPicture IsNot Nothing Then
                                                            ms = New MemoryStream()
                                                            ms.Write(sPicture, 0, sPicture.Length)
                                                            bmpImage1 = CopyImageFromStream(ms)
                                                            ms.Dispose()
                                                        End If
                                                    End If
                                                    If bmpPinImage1 IsNot Nothing Then bmpPinImage1.Dispose() : bmpPinImage1 = Nothing
                                                    If drPinSignature("Picture") Is System.DBNull.Value Then
                                                        bmpPinImage1 = Nothing
                                                    Else
                                                        sPicture = ConvertToByteArray(drPinSignature("Picture"))
                                                        If sPicture IsNot Nothing Then
                                                            ms = New MemoryStream()
                                                            ms.Write(sPicture, 0, sPicture.Length)
                                                            bmpPinImage1 = CopyImageFromStream(ms)
                                                            ms.Dispose()
                                                        End If
                                                    End If
                                                    ms = Nothing
                                                    If bmpImage2 IsNot Nothing Then bmpImage2.Dispose() : bmpImage2 = Nothing
                                                    If drMin Is Nothing OrElse drMin("Picture") Is System.DBNull.Value Then
                                                        bmpImage2 = Nothing
                                                    Else
                                                        bmpImage2 = System.Drawing.Image.FromStream(New MemoryStream(ConvertToByteArray(drMin("Picture"))))
                                                    End If
                                                    If bmpPinImage2 IsNot Nothing Then bmpPinImage2.Dispose() : bmpPinImage2 = Nothing
                                                    If drMax Is Nothing OrElse drMax("Picture") Is System.DBNull.Value Then
                                                        bmpPinImage2 = Nothing
                                                    Else
                                                        bmpPinImage2 = System.Drawing.Image.FromStream(New MemoryStream(ConvertToByteArray(drMax("Picture"))))
                                                    End If
                                                End If
                                                ' With no SigMax reference, the signature is scored
                                                ' against the SigMin row alone using
                                                ' CompareSignature, CompareImage or CompareExternal.
                                                ' When both rows exist, the branch below calls
                                                ' CompareMergeExternal with both references.
                                                If drMax Is Nothing Then
                                                    If Not drMin Is Nothing Then
                                                        If Activation.GetNFSAFeature Or Activation.GetAccessRFFeature Or Activation.GetL3ScopeFeature Or Activation.GetEMEFeature Or Activation.GetNIScopeFeature Or Activation.GetWorkstationSDKFeature Or Activation.GetPrototypeFeature Then
                                                            ' Tester "Tracker", or a blank tester, selects the
                                                            ' byte-level CompareSignature on the Horizontal
                                                            ' columns with the integer Tolerance. Any other
                                                            ' tester goes through the image compare or the
                                                            ' external instrument compare.
                                                            If ConvertToString(drSignature("Tester")).Trim = "Tracker" Or ConvertToString(drSignature("Tester")).Trim = "" Then
                                                                ' The scores start at Integer.MaxValue, as Double.MaxValue does not fit an Integer;
                                                                ' a compare that sets nothing leaves dScoreY at Double.MaxValue.
                                                                Dim iScoreY As Integer = Integer.MaxValue
                                                                Dim iBestScoreY As Integer = Integer.MaxValue
                                                                CompareSignature(ConvertToByteArray(drSignature("Horizontal")), ConvertToByteArray(drMin("Horizontal")), ConvertToInteger(drSignature("Tolerance")), iScoreY, iBestScoreY)
                                                                If iScoreY < Integer.MaxValue Then dScoreY = iScoreY : dBestScoreY = iBestScoreY
                                                            Else
                                                                '->get range for this signature
                                                                sQ = "SELECT *FROM Ranges WHERE RangeId = " & ConvertToString(drSignature("RangeId"))
                                                                ' The signature query filtered on this range's
                                                                ' RangeId, so drRangeX is the same Ranges row as
                                                                ' drRange read again separately. It stays Nothing
                                                                ' unless exactly one row comes back.
                                                                dtRange = New DataTable
                                                                g_Range.ExecuteQuery(sQ, dtRange)
                                                                If dtRange.Rows.Count = 1 Then
                                                                    drRangeX = dtRange.Rows(0)
                                                                Else
                                                                    drRangeX = Nothing
                                                                End If

                                                                ' The image compare is chosen when the pin's
                                                                ' GetImage flag is set and the tester's system
                                                                ' number reports no image support. The two pictures
                                                                ' are then compared without the instrument.
                                                                If ConvertToBoolean(drPin("GetImage")) And Not g_External.SupportsImages(GetSystemNumber(ConvertToString(drSignature("Tester")).Trim)) Then
                                                                    '->call instrument independent image compare
                                                                    ': use Picture and SigMin Picture values of the reference sig
                                                                    CompareImage(ConvertToByteArray(drSignature("Picture")), ConvertToByteArray(drMin("Picture")), drRangeX, dScoreY, dBestScoreY)
                                                                Else
                                                                    ', calculate the score
                                                                    ExternalSetPinCompSeqSettings(drRange, lCompNetId)
                                                                    ' ExternalSetPinCompSeqSettings runs immediately
                                                                    ' before every external compare with the loop's
                                                                    ' range and the component. The score returns through
                                                                    ' dScoreY and dBestScoreY. The signature's
                                                                    ' tolerances are parsed from their string form.
                                                                    CompareExternal(sngValue1, sngMinValue, dwHorizontal, dwArray, bmpImage1, bmpImage2, StringToDouble(ConvertToString(drSignature("PositiveTolerance"))), StringToDouble(ConvertToString(drSignature("NegativeTolerance"))), dScoreY, dBestScoreY, ConvertToString(drSignature("Tester")).Trim, drRangeX, bNew)
                                                                End If
                                                                ' Releases the per-signature range table so that a
                                                                ' fresh one is built for the next signature.
                                                                If dtRange IsNot Nothing Then
                                                                    dtRange.Clear()
                                                                    dtRange.Dispose()
                                                                    dtRange = Nothing
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                Else
                                                    ' With both a minimum and a maximum reference, the
                                                    ' pair is passed to CompareMergeExternal. In this
                                                    ' branch the image test comes before the range
                                                    ' lookup, and CompareImage gets the loop's drRange
                                                    ' instead of drRangeX.
                                                    If Not drMin Is Nothing Then
                                                        If Activation.GetNFSAFeature Or Activation.GetAccessRFFeature Or Activation.GetL3ScopeFeature Or Activation.GetEMEFeature Or Activation.GetNIScopeFeature Or Activation.GetWorkstationSDKFeature Or Activation.GetPrototypeFeature Then
                                                            If ConvertToBoolean(drPin("GetImage")) And Not g_External.SupportsImages(GetSystemNumber(ConvertToString(drSignature("Tester")).Trim)) Then
                                                                '->call instrument independent image compare
                                                                ': use Picture and SigMin Picture values of the reference sig
                                                                CompareImage(ConvertToByteArray(drSignature("Picture")), ConvertToByteArray(drMin("Picture")), drRange, dScoreY, dBestScoreY)
                                                            Else
                                                                '->get range for this signature
                                                                sQ = "SELECT *FROM Ranges WHERE RangeId = " & ConvertToString(drSignature("RangeId"))
                                                                dtRange = New DataTable
                                                                g_Range.ExecuteQuery(sQ, dtRange)
                                                                If dtRange.Rows.Count = 1 Then
                                                                    drRangeX = dtRange.Rows(0)
                                                                Else
                                                                    drRangeX = Nothing
                                                                End If
                                                                ' The settings call must stay ahead of
                                                                ' CompareMergeExternal, in the same order as on the
                                                                ' single-reference path.
                                                                ExternalSetPinCompSeqSettings(drRange, lCompNetId)
                                                                ' Passes the signature's Reading, waveform and
                                                                ' picture together with both references' Readings,
                                                                ' waveforms and pictures. The merged score returns
                                                                ' through dScoreY and dBestScoreY.
                                                                CompareMergeExternal(sngValue1, sngMinValue, sngMaxValue, dwHorizontal, dwArray, dwPinArray, bmpImage1, bmpImage2, bmpPinImage2, StringToDouble(ConvertToString(drSignature("PositiveTolerance"))), StringToDouble(ConvertToString(drSignature("NegativeTolerance"))), dScoreY, dBestScoreY, ConvertToString(drSignature("Tester")).Trim, drRangeX, bNew)
                                                                If dtRange IsNot Nothing Then
                                                                    dtRange.Clear()
                                                                    dtRange.Dispose()
                                                                    dtRange = Nothing
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                                ' Keeps the lowest score. For example, a previous
                                                ' 3.0 is replaced by 1.5 but not by 4.0. The SigIds
                                                ' of the references that produced the winning score
                                                ' are recorded, with 0 for a missing one.
                                                If dScoreY < dScore Then
                                                    dScore = dScoreY
                                                    dBestScore = dBestScoreY
                                                    If Not drMin Is Nothing Then lMinSigId = ConvertToLong(drMin("SigId")) Else lMinSigId = 0L
                                                    If Not drMax Is Nothing Then lMaxSigId = ConvertToLong(drMax("SigId")) Else lMaxSigId = 0L
                                                End If
                                                ' Frees the reference table for this signature. The
                                                ' next signature runs its own query.
                                                dtPinSignature.Clear()
                                                dtPinSignature.Dispose()
                                                dtPinSignature = Nothing
                                            End If
                                            ' Reached when the reference query returned no rows.
                                            ' The compare here runs with bNew True, but its result
                                            ' is not checked against dScore at this point. Because
                                            ' bNew is still True, the block after this branch runs
                                            ' as well, and that block's score is the one folded
                                            ' in.
                                            If bNew Then
                                                ' This block uses the same activation gate as the
                                                ' other compare blocks, so without any listed
                                                ' feature no no-reference compare runs here.
                                                If Activation.GetNFSAFeature Or Activation.GetAccessRFFeature Or Activation.GetEMEFeature Or Activation.GetL3ScopeFeature Or Activation.GetNIScopeFeature Or Activation.GetWorkstationSDKFeature Or Activation.GetPrototypeFeature Then
                                                    If ConvertToBoolean(drPin("GetImage")) And Not g_External.SupportsImages(GetSystemNumber(ConvertToString(drSignature("Tester")).Trim)) Then
                                                        'for instrument independent, 
                                                        'for min, use Picture and SigMin Picture values 
                                                        'compare the signature images only
                                                        If drMin IsNot Nothing Then CompareImage(ConvertToByteArray(drSignature("Picture")), ConvertToByteArray(drMin("Picture")), drRange, dScoreY, dBestScoreY)
                                                    Else
                                                        ' Reads the range row again so that
                                                        ' CompareMergeExternal receives drRangeX, as on the
                                                        ' paths that found references.
                                                        sQ = "SELECT *FROM Ranges WHERE RangeId = " & ConvertToString(drSignature("RangeId"))
                                                        dtRange = New DataTable
                                                        g_Range.ExecuteQuery(sQ, dtRange)
                                                        If dtRange.Rows.Count = 1 Then
                                                            drRangeX = dtRange.Rows(0)
                                                        Else
                                                            drRangeX = Nothing
                                                        End If
                                                        ' Keeps the settings call ahead of the compare, the
                                                        ' same order used on every external path.
                                                        ExternalSetPinCompSeqSettings(drRange, lCompNetId)
                                                        CompareMergeExternal(sngValue1, sngMinValue, sngMaxValue, dwHorizontal, dwArray, dwPinArray, bmpImage1, bmpImage2, bmpPinImage2, StringToDouble(ConvertToString(drSignature("PositiveTolerance"))), StringToDouble(ConvertToString(drSignature("NegativeTolerance"))), dScoreY, dBestScoreY, ConvertToString(drSignature("Tester")).Trim, drRangeX, bNew)
                                                        If dtRange IsNot Nothing Then
                                                            dtRange.Clear()
                                                            dtRange.Dispose()
                                                            dtRange = Nothing
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    Else
                                        ' Without bMinMax, each stored scan in m_dtStoredScan is a
                                        ' candidate reference. bNew stays True only when that
                                        ' table is missing or empty.
                                        bNew = True
                                        If m_dtStoredScan IsNot Nothing AndAlso m_dtStoredScan.Rows.Count > 0 Then
                                            bNew = False
                                            ' Every stored scan is tried in turn, and the lowest
                                            ' score across all of them wins for this signature.
                                            For Each drStoredScan In m_dtStoredScan.Rows
                                                ' Looks up the stored scan's signature for the same
                                                ' range. Only the first returned row is used.
                                                sQ = "SELECT Horizontal, Vertical, Reading, Reading2, Reading3, Waveform, Picture, SigId FROM Signatures WHERE ScanId = " & ConvertToString(drStoredScan("CompScanId")) & " AND RangeId = " & ConvertToString(drSignature("RangeId"))
                                                dtPinSignature = New DataTable
                                                g_Signature.ExecuteQuery(sQ, dtPinSignature)
                                                If Not dtPinSignature Is Nothing Then
                                                    ' A stored scan with no signature for this range is
                                                    ' skipped and leaves the score unchanged.
                                                    If dtPinSignature.Rows.Count > 0 Then
                                                        ' The stored signature plays the role that the
                                                        ' min/max rows play in the other branch.
                                                        drPinSignature = dtPinSignature.Rows(0)
                                                        If Activation.GetNFSAFeature Or Activation.GetAccessRFFeature Or Activation.GetL3ScopeFeature Or Activation.GetEMEFeature Or Activation.GetNIScopeFeature Or Activation.GetWorkstationSDKFeature Or Activation.GetPrototypeFeature Then
                                                            ' sngValue1 and sngValue2 are the current and stored
                                                            ' Readings. The waveforms and pictures below are
                                                            ' loaded the same way from both rows.
                                                            sngValue1 = ConvertToDouble(drSignature("Reading"))
                                                            sngValue2 = ConvertToDouble(drPinSignature("Reading"))
                                                            If drSignature("Waveform") Is System.DBNull.Value Then
                                                                dwHorizontal = Nothing
                                                            Else
                                                                sHorizontal = ConvertToByteArray(drSignature("Waveform"))
                                                                ReDim dwHorizontal((Buffer.ByteLength(sHorizontal) + 7) \ 8 - 1)
                                                                Buffer.BlockCopy(sHorizontal, 0, dwHorizontal, 0, Buffer.ByteLength(sHorizontal))
                                                            End If
                                                            If drPinSignature("Waveform") Is System.DBNull.Value Then
                                                                dwPinHorizontal = Nothing
                                                            Else
                                                                sHorizontal = ConvertToByteArray(drPinSignature("Waveform"))
                                                                ReDim dwPinHorizontal((Buffer.ByteLength(sHorizontal) + 7) \ 8 - 1)
                                                                Buffer.BlockCopy(sHorizontal, 0, dwPinHorizontal, 0, Buffer.ByteLength(sHorizontal))
                                                            End If
                                                            If bmpImage1 IsNot Nothing Then bmpImage1.Dispose() : bmpImage1 = Nothing
                                                            If drSignature("Picture") Is System.DBNull.Value Then
                                                                bmpImage1 = Nothing
                                                            Else
                                                                sPicture = ConvertToByteArray(drSignature("Picture"))
                                                                If sPicture IsNot Nothing Then
                                                                    ms = New MemoryStream()
                                                                    ms.Write(sPicture, 0, sPicture.Length)
                                                                    bmpImage1 = CopyImageFromStream(ms)
                                                                    ms.Dispose()
                                                                End If
                                                            End If
                                                            If bmpPinImage1 IsNot Nothing Then bmpPinImage1.Dispose() : bmpPinImage1 = Nothing
                                                            If drPinSignature("Picture") Is System.DBNull.Value Then
                                                                bmpPinImage1 = Nothing
                                                            Else
                                                                sPicture = ConvertToByteArray(drPinSignature("Picture"))
                                                                If sPicture IsNot Nothing Then
                                                                    ms = New MemoryStream()
                                                                    ms.Write(sPicture, 0, sPicture.Length)
                                                                    bmpPinImage1 = CopyImageFromStream(ms)
                                                                    ms.Dispose()
                                                                End If
                                                            End If
                                                            ms = Nothing
                                                            '->get range for this signature
                                                            sQ = "SELECT *FROM Ranges WHERE RangeId = " & ConvertToString(drSignature("RangeId"))
                                                            ' The range row is read before the image test, so
                                                            ' CompareImage here uses drRangeX, and the stored
                                                            ' scan's picture is the reference image.
                                                            dtRange = New DataTable
                                                            g_Range.ExecuteQuery(sQ, dtRange)
                                                            If dtRange.Rows.Count = 1 Then
                                                                drRangeX = dtRange.Rows(0)
                                                            Else
                                                                drRangeX = Nothing
                                                            End If
                                                            If ConvertToBoolean(drPin("GetImage")) And Not g_External.SupportsImages(GetSystemNumber(ConvertToString(drSignature("Tester")).Trim)) Then
                                                                CompareImage(ConvertToByteArray(drSignature("Picture")), ConvertToByteArray(drPinSignature("Picture")), drRangeX, dScoreY, dBestScoreY)
                                                            Else
                                                                ' The settings call precedes CompareExternal, which
                                                                ' compares the current signature with the stored
                                                                ' one.
                                                                ExternalSetPinCompSeqSettings(drRange, lCompNetId)
                                                                CompareExternal(sngValue1, sngValue2, dwHorizontal, dwPinHorizontal, bmpImage1, bmpPinImage1, StringToDouble(ConvertToString(drSignature("PositiveTolerance"))), StringToDouble(ConvertToString(drSignature("NegativeTolerance"))), dScoreY, dBestScoreY, ConvertToString(drSignature("Tester")).Trim, drRangeX, bNew)
                                                                If dtRange IsNot Nothing Then
                                                                    dtRange.Clear()
                                                                    dtRange.Dispose()
                                                                    dtRange = Nothing
                                                                End If
                                                            End If
                                                        End If
                                                        ' A match against a stored scan records the winning
                                                        ' stored signature's SigId as the min id and 0 as
                                                        ' the max id.
                                                        If dScoreY < dScore Then
                                                            dScore = dScoreY
                                                            dBestScore = dBestScoreY
                                                            lMinSigId = ConvertToLong(drPinSignature("SigId"))
                                                            lMaxSigId = 0L
                                                        End If
                                                    End If
                                                    ' Frees this stored scan's signature table before
                                                    ' the loop moves on to the next stored scan.
                                                    dtPinSignature.Clear()
                                                    dtPinSignature.Dispose()
                                                    dtPinSignature = Nothing
                                                End If
                                            Next
                                        End If
                                    End If
                                    ' Reached when neither branch found any reference, including
                                    ' an empty stored-scan table. The signature is compared with
                                    ' bNew True, and the result competes with dScore as usual.
                                    If bNew Then
                                        If Activation.GetNFSAFeature Or Activation.GetAccessRFFeature Or Activation.GetL3ScopeFeature Or Activation.GetEMEFeature Or Activation.GetNIScopeFeature Or Activation.GetWorkstationSDKFeature Or Activation.GetPrototypeFeature Then
                                            ' Only the current signature's Reading, waveform and
                                            ' picture are loaded here. The reference arguments are
                                            ' whatever the variables already hold.
                                            sngValue1 = ConvertToDouble(drSignature("Reading"))
                                            If drSignature("Waveform") Is System.DBNull.Value Then
                                                dwHorizontal = Nothing
                                            Else
                                                sHorizontal = ConvertToByteArray(drSignature("Waveform"))
                                                ReDim dwHorizontal((Buffer.ByteLength(sHorizontal) + 7) \ 8 - 1)
                                                Buffer.BlockCopy(sHorizontal, 0, dwHorizontal, 0, Buffer.ByteLength(sHorizontal))
                                            End If
                                            ' Unlike the earlier blocks, this one does not check
                                            ' the converted bytes for Nothing before writing them
                                            ' to the stream.
                                            If bmpImage1 IsNot Nothing Then bmpImage1.Dispose() : bmpImage1 = Nothing
                                            If drSignature("Picture") Is System.DBNull.Value Then
                                                bmpImage1 = Nothing
                                            Else
                                                ms = New MemoryStream()
                                                sPicture = ConvertToByteArray(drSignature("Picture"))
                                                ms.Write(sPicture, 0, sPicture.Length)
                                                bmpImage1 = CopyImageFromStream(ms)
                                                ms.Dispose()
                                            End If
                                            '->get range for this signature
                                            sQ = "SELECT *FROM Ranges WHERE RangeId = " & ConvertToString(drSignature("RangeId"))
                                            ' drRangeX is looked up again for this signature's
                                            ' range, so CompareExternal gets the same range row as
                                            ' the other external paths.
                                            dtRange = New DataTable
                                            g_Range.ExecuteQuery(sQ, dtRange)
                                            If dtRange.Rows.Count = 1 Then
                                                drRangeX = dtRange.Rows(0)
                                            Else
                                                drRangeX = Nothing
                                            End If
                                            ExternalSetPinCompSeqSettings(drRange, lCompNetId)
                                            ' The reference arguments sngValue2, dwPinHorizontal
                                            ' and bmpPinImage1 are not loaded by this block. On
                                            ' the first signature of the call they are still 0 and
                                            ' Nothing.
                                            CompareExternal(sngValue1, sngValue2, dwHorizontal, dwPinHorizontal, bmpImage1, bmpPinImage1, StringToDouble(ConvertToString(drSignature("PositiveTolerance"))), StringToDouble(ConvertToString(drSignature("NegativeTolerance"))), dScoreY, dBestScoreY, ConvertToString(drSignature("Tester")).Trim, drRangeX, bNew)
                                            If dtRange IsNot Nothing Then
                                                dtRange.Clear()
                                                dtRange.Dispose()
                                                dtRange = Nothing
                                            End If
                                            ' Without a reference signature, both stored reference
                                            ' ids are 0.
                                            If dScoreY < dScore Then
                                                dScore = dScoreY
                                                dBestScore = dBestScoreY
                                                lMinSigId = 0L
                                                lMaxSigId = 0L
                                            End If
                                        End If
                                    End If
                                    ' A score of zero or below passes. For example, 0 and -0.3
                                    ' pass, while 0.5 or an untouched Double.MaxValue fail.
                                    If dScore <= 0 Then
                                        bPass = True
                                    Else
                                        bPass = False
                                    End If
                                    ' Scores are clamped before they are stored: the score to
                                    ' ±99999900000.0 and the best score to ±999999000000.0. An
                                    ' untouched Double.MaxValue is therefore stored as
                                    ' 99999900000.0. Only the stored copies are clamped; dScore
                                    ' keeps its raw value for the range maximum.
                                    dScoreX = dScore
                                    dBestScoreX = dBestScore
                                    If dScoreX > 99999900000.0 Then
                                        dScoreX = 99999900000.0
                                    End If
                                    If dScoreX < -99999900000.0 Then
                                        dScoreX = -99999900000.0
                                    End If
                                    ' The best score uses a limit ten times wider than the score.
                                    If dBestScoreX > 999999000000.0 Then
                                        dBestScoreX = 999999000000.0
                                    End If
                                    If dBestScoreX < -999999000000.0 Then
                                        dBestScoreX = -999999000000.0
                                    End If
                                    ' Writes this signature's clamped scores, pass flag and
                                    ' reference ids. The final argument is always 0 on this path.
                                    UpdateSignatureRecord(ConvertToLong(drSignature("SigId")), dScoreX, dBestScoreX, bPass, lMinSigId, lMaxSigId, 0)
                                Next
                                ' After a range's signatures are scored, the range with the
                                ' highest score becomes the pin's worst, and dMin takes that
                                ' range's best score. With ranges scoring 0.2 and 4.0, dMax ends
                                ' at 4.0. A range with no signatures is skipped and changes
                                ' neither value.
                                If dtSignature.Rows.Count > 0 AndAlso dScore > dMax Then
                                    dMax = dScore
                                    dMin = dBestScore
                                End If
                                ' Releases the range's signature table. The second pass below runs
                                ' a fresh query for each range.
                                dtSignature.Clear()
                                dtSignature.Dispose()
                                dtSignature = Nothing
                            End If
                        Next
                        ' Clamps the pin value to the same ±999999000000.0 limits as the best
                        ' score. A pin with no ranges keeps Double.MinValue and is clamped to
                        ' -999999000000.0, but no signature then receives it.
                        If dMin > 999999000000.0 Then
                            dMin = 999999000000.0
                        End If
                        If dMin < -999999000000.0 Then
                            dMin = -999999000000.0
                        End If

                        'update for all scans and stimuli the area 
                        For Each drRangeArea In dtRanges.Rows
                            ' This query has no RangeExternals join, so signatures in ranges
                            ' without an external row also receive the pin value even though they
                            ' were not scored above.
                            sQ = "SELECT SigId FROM Signatures INNER JOIN Ranges ON Ranges.RangeId = Signatures.RangeId WHERE Signatures.ScanId = " & ConvertToString(lScanId) & " AND Ranges.RangeId  = " & ConvertToString(ConvertToLong(drRangeArea("RangeId")))
                            dtSignature = New DataTable
                            g_Signature.ExecuteQuery(sQ, dtSignature)
                            If Not dtSignature Is Nothing Then
                                For Each drSigArea In dtSignature.Rows
                                    ' Every signature of this scan on the pin gets the same pin
                                    ' value, whichever range it belongs to.
                                    UpdateSignatureRecordPinArea(ConvertToLong(drSigArea("SigId")), dMin)
                                Next
                                dtSignature.Clear()
                                dtSignature.Dispose()
                                dtSignature = Nothing
                            End If
                        Next
                        ' Releases the pin's range table after both passes, ready for the next
                        ' pin.
                        dtRanges.Clear()
                        dtRanges.Dispose()
                        dtRanges = Nothing
                    End If
                Next
                ' Releases the pin table once every pin has been scored and updated.
                drPins.Clear()
                drPins.Dispose()
                drPins = Nothing
            End If
            ' Runs only after every signature record and pin value has been written, so the scan
            ' result it returns is built from the updated signatures.
            If bmpImage1 IsNot Nothing Then bmpImage1.Dispose()
            If bmpPinImage1 IsNot Nothing Then bmpPinImage1.Dispose()
            If bmpImage2 IsNot Nothing Then bmpImage2.Dispose()
            If bmpPinImage2 IsNot Nothing Then bmpPinImage2.Dispose()
            Return UpdateScanFromSignatures(lScanId, lCompNetId)

        Catch ex As Exception
            ' Shows the error and falls through to the end of the function, which returns 0. The
            ' pin and range tables read before the failure are not cleared on this path.
            DisplayException(ex)
        End Try
    End Function

    ' Decodes the image in ms onto its own copy of the bytes, so ms may be disposed afterwards.
    Private Shared Function CopyImageFromStream(ByVal ms As MemoryStream) As System.Drawing.Image
        Return System.Drawing.Image.FromStream(New MemoryStream(ms.ToArray()))
    End Function

End Class
