Imports ZenmeLia.ModGlobal
Imports ZenmeLia.Activation
Imports System.IO

Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

    '********************************************************************************************************************************
    Private Function DoExternalRangeComparison(ByVal lCompNetId As Long, ByVal bMinMax As Boolean, ByVal lScanId As Long) As Double
        ' All of these locals are declared once for the whole method. A value set while handling
        ' one pin, range, signature or stored scan therefore stays in place for the next iteration
        ' unless a branch assigns it again. This matters for the readings, waveforms, images and
        ' the drMin/drMax rows handed to the comparison calls.
        Dim dReading As Double
        Dim dSigReading As Double
        Dim dMinReading As Double
        Dim dMaxReading As Double
        ' Scratch byte buffer that receives the raw bytes of whichever Waveform or Picture column
        ' is being decoded. It is overwritten before each decode.
        Dim Buffer() As Byte = Nothing
        ' drWfmChip holds the scanned signature's waveform. drWfmMin holds the waveform of the
        ' reference row being examined (or of the stored scan's signature). drWfmMinRef and
        ' drWfmMaxRef hold the waveforms of the flagged min and max reference rows.
        Dim drWfmChip() As Double = Nothing
        Dim drWfmMin() As Double = Nothing
        Dim drWfmMinRef() As Double = Nothing
        Dim drWfmMaxRef() As Double = Nothing
        ' The images follow the same split as the waveforms: mImage is the scanned picture,
        ' miSigMin is the examined reference picture, and miSigRefMin/miSigRefMax are the min and
        ' max reference pictures.
        Dim mImage As Image = Nothing
        Dim miSigMin As Image = Nothing
        Dim miSigRefMin As Image = Nothing
        Dim miSigRefMax As Image = Nothing
        Dim oStream As MemoryStream
        ' Range-level accumulators: the smallest difference seen across the signatures of one
        ' range, and the max value that came with it. Both are reset to Double.MaxValue at the
        ' start of each range.
        Dim dAbsoluteMinDifference As Double
        Dim dAbsoluteMax As Double
        Dim dMin As Double
        Dim dMax As Double
        ' Pin-level accumulators: the largest range-level minimum seen for the pin, and the max
        ' value paired with it. They start at Double.MinValue so that the first range processed
        ' always replaces them.
        Dim dRealMinDifference As Double
        Dim dRealMin As Double
        Dim dTemp As Double
        Dim dTemp2 As Double
        Dim drTemp As DataRow
        Dim drMax As DataRow = Nothing
        Dim drMin As DataRow = Nothing
        Dim drComp As DataRow = Nothing
        Dim drCurrentComp As DataRow = Nothing
        Dim drChipSig As DataRow
        Dim drChipPin As DataRow
        Dim drRange As DataRow
        Dim drSigRange As DataRow
        Dim drCurrentStim As DataRow
        Dim drPinRange As DataRow
        Dim drPinSig As DataRow
        Dim dtSig As DataTable
        Dim dtPin As DataTable
        Dim dtRange As DataTable
        Dim dtComp As DataTable
        Dim dtSigRange As DataTable
        Dim dtScanStimulus As DataTable
        ' True when no stored reference signature was found for the current signature. It decides
        ' whether the fallback comparison at the end of the signature loop runs, and it is handed
        ' to the comparison calls.
        Dim bFirstPass As Boolean
        Dim bChipSigFailed As Boolean
        ' SigIds of the min and max reference rows that produced the current range-level minimum.
        ' A value of 0 means there was no such row: a fallback comparison, a missing drMin/drMax,
        ' or a stored-scan match, which sets only the min id.
        Dim lChipSigMinId As Long
        Dim lChipSigMaxId As Long
        ' Stimulus of the scan being evaluated. Min/max reference signatures are only taken from
        ' component scans recorded with the same StimulusId.
        Dim iStimulusUsed As Integer
        Dim sQuery As String

        ' Any exception in the whole evaluation is shown to the user through DisplayException,
        ' after which the method falls through to return 9.99999E+10.
        Try
            ' Without an external instrument object nothing is compared or written, and the method
            ' returns 9.99999E+10 straight away.
            If g_External Is Nothing = False Then

                ' drCurrentComp receives the sequence's current row. Its Type and Side columns
                ' decide below whether every pin or a single pin of the component is evaluated.
                g_Sequence.GetCurrentDataRow(drCurrentComp)

                '7.2.0 get stimulus used
                sQuery = "SELECT StimulusId FROM ComponentScans WHERE CompScanId = " & lScanId
                ' The scan's stimulus is read from ComponentScans by CompScanId before any pin is
                ' processed, because the min/max reference query for every signature filters on
                ' it.
                dtScanStimulus = New DataTable
                g_Scan.ExecuteQuery(sQuery, dtScanStimulus)
                ' Exactly one row is expected. With zero rows or duplicates the stimulus falls
                ' back to 0, so references are then matched against scans stored with StimulusId
                ' 0.
                If dtScanStimulus.Rows.Count = 1 Then
                    iStimulusUsed = ConvertToInteger(dtScanStimulus.Rows(0).Item("StimulusId"))
                Else
                    iStimulusUsed = 0
                End If

                'loop around each pin
                If ConvertToString(drCurrentComp.Item("Type")) = "Components" Then
                    'get all pins associated with component
                    sQuery = "SELECT PinNumber, PinId, GetImage, Z1Image FROM Pins WHERE CompNetId = " & ConvertToString(lCompNetId) & " ORDER BY OrderNumber"
                Else
                    'get the data row of the component - need to know how many pins
                    If g_Component Is Nothing = True Then Return 9.99999E+10
                    ' For anything other than a plain component, the component record is needed to
                    ' read its TopPin/BottomPin setting. If that record cannot be found, the
                    ' method returns 9.99999E+10 without evaluating anything.
                    g_Component.GetDataRow(lCompNetId.ToString, drComp)
                    If drComp Is Nothing = True Then Return 9.99999E+10
                    'get the number of pins/pads per side
                    If ConvertToString(drCurrentComp.Item("Side")) = "Top" Then
                        'if using all pins then the query will get all pins for the component
                        'otherwise need to query for 1 pin
                        If ConvertToString(drComp.Item("TopPin")) = "All" Then
                            'get all pins associated with component
                            sQuery = "SELECT PinNumber, PinId, GetImage, Z1Image FROM Pins WHERE CompNetId = " & ConvertToString(lCompNetId) & " ORDER BY OrderNumber"
                        Else
                            'Get the single pin
                            sQuery = "SELECT PinNumber, PinId, GetImage, Z1Image FROM Pins WHERE CompNetId = " & ConvertToString(lCompNetId) & " AND PinNumber = " & ConvertToString(drComp.Item("TopPin")) & " ORDER BY OrderNumber"
                        End If
                    Else
                        ' The bottom side mirrors the top side. "All" selects every pin in
                        ' OrderNumber order; any other value is concatenated into the query as the
                        ' single PinNumber to evaluate.
                        If ConvertToString(drComp.Item("BottomPin")) = "All" Then
                            sQuery = "SELECT PinNumber, PinId, GetImage, Z1Image FROM Pins WHERE CompNetId = " & ConvertToString(lCompNetId) & " ORDER BY OrderNumber"
                        Else
                            sQuery = "SELECT PinNumber, PinId, GetImage, Z1Image FROM Pins WHERE CompNetId = " & ConvertToString(lCompNetId) & " AND PinNumber = " & ConvertToString(drComp.Item("BottomPin")) & " ORDER BY OrderNumber"
                        End If
                    End If
                End If
                'get the data
                dtPin = New DataTable
                ' dtPin now holds PinNumber, PinId, GetImage and Z1Image for each selected pin.
                ' Pins are evaluated one at a time, in OrderNumber order.
                g_Pin.ExecuteQuery(sQuery, dtPin)
                If dtPin Is Nothing = False Then

                    ' Per pin, each of its ranges is scored in turn. The pin's best range result
                    ' is then written back to every signature of that pin in this scan.
                    For Each drChipPin In dtPin.Rows
                        'reset the best difference for the pin
                        dRealMinDifference = Double.MinValue
                        dRealMin = Double.MinValue

                        'get the unique ranges for each pin \ stim
                        sQuery = "SELECT * FROM Ranges WHERE Ranges.PinId = " & ConvertToString(drChipPin.Item("PinId"))
                        ' Every range defined for the pin is loaded here. The same table is walked
                        ' twice: once to score signatures and once to write the pin-level value.
                        dtRange = New DataTable
                        g_Range.ExecuteQuery(sQuery, dtRange)
                        If dtRange Is Nothing = False Then

                            ' Each range is scored separately. Its signatures for this scan are
                            ' compared, and the smallest difference among them is kept.
                            For Each drRange In dtRange.Rows
                                ' Reset per range, not per signature. Each signature record
                                ' written in this range therefore carries the smallest difference
                                ' found so far in the range. For example, signature differences of
                                ' 5, 3 and 7 are written as 5, 3 and 3.
                                dAbsoluteMinDifference = Double.MaxValue
                                dAbsoluteMax = Double.MaxValue

                                ' Reference ids are reset with each range and overwritten only
                                ' when a comparison lowers the range-level minimum. A signature
                                ' whose own comparison is worse therefore inherits the ids of the
                                ' earlier, better one.
                                lChipSigMinId = 0
                                lChipSigMaxId = 0
                                'get the signatures of the range & their associated range and range external data
                                sQuery = "SELECT Horizontal, Vertical, Reading, Reading2, Reading3, Waveform, Picture, SigId, Signatures.RangeId, Tolerance, PositiveTolerance, NegativeTolerance, Tester FROM Signatures INNER JOIN Ranges ON Ranges.RangeId = Signatures.RangeId INNER JOIN RangeExternals ON RangeExternals.RangeId = Ranges.RangeId WHERE Signatures.ScanId = " & ConvertToString(lScanId) & " AND Ranges.RangeId = " & ConvertToString(drRange.Item("RangeId"))
                                ' The inner joins on Ranges and RangeExternals mean a range
                                ' without a RangeExternals row yields no signatures here. Such a
                                ' range is never compared, but it still receives the pin value in
                                ' the second loop.
                                dtSig = New DataTable
                                g_Signature.ExecuteQuery(sQuery, dtSig)
                                If dtSig Is Nothing = False Then

                                    'loop through chip signatures
                                    For Each drChipSig In dtSig.Rows
                                        ' dMin and dMax are the comparison result for this
                                        ' signature. If no comparison call runs, they stay at
                                        ' Double.MaxValue, and the test against the range minimum
                                        ' (which also starts at Double.MaxValue) does not change
                                        ' anything.
                                        dMin = Double.MaxValue
                                        dMax = Double.MaxValue

                                        'get the most recent min and max sigs
                                        If bMinMax = True Then
                                            ' Min/max mode: reference signatures are the rows for
                                            ' the same range that are flagged SigMin or SigMax and
                                            ' belong to scans with the same stimulus. The query
                                            ' has no ORDER BY, so the database decides which
                                            ' flagged row comes first.
                                            sQuery = "SELECT Signatures.Horizontal, Signatures.Vertical, Signatures.Reading, Signatures.Reading2, Signatures.Reading3, Signatures.Waveform, Signatures.Picture, Signatures.SigMin, Signatures.SigMax, Signatures.SigId FROM Signatures INNER JOIN ComponentScans ON ComponentScans.CompScanId = Signatures.ScanId WHERE Signatures.RangeId = " & ConvertToString(drChipSig.Item("RangeId")) & " AND ((Signatures.SigMin = True) OR (Signatures.SigMax = True)) AND ComponentScans.StimulusId = " & iStimulusUsed.ToString

                                            dtComp = New DataTable
                                            ' bFirstPass starts True and becomes False only if at
                                            ' least one flagged reference row is returned.
                                            g_Signature.ExecuteQuery(sQuery, dtComp)
                                            bFirstPass = True
                                            drMin = Nothing
                                            drMax = Nothing
                                            If dtComp Is Nothing = False Then
                                                'If a min or max exists then get it
                                                If dtComp.Rows.Count > 0 Then
                                                    ' Only the first two returned rows are inspected. A
                                                    ' row flagged as both min and max becomes both drMin
                                                    ' and drMax. When the flag for one side is missing,
                                                    ' that variable stays Nothing.
                                                    bFirstPass = False

                                                    ' drTemp ends up as the last of the (up to two) rows
                                                    ' inspected. It supplies dSigReading, drWfmMin and
                                                    ' miSigMin below.
                                                    drTemp = dtComp.Rows(0)
                                                    If ConvertToBoolean(drTemp.Item("SigMin")) = True Then drMin = drTemp
                                                    If ConvertToBoolean(drTemp.Item("SigMax")) = True Then drMax = drTemp
                                                    If dtComp.Rows.Count > 1 Then
                                                        drTemp = dtComp.Rows(1)
                                                        If ConvertToBoolean(drTemp.Item("SigMin")) = True Then drMin = drTemp
                                                        If ConvertToBoolean(drTemp.Item("SigMax")) = True Then drMax = drTemp
                                                    End If

                                                    'need to have enabled all the extra fields
                                                    If GetNFSAFeature() = True Or GetAccessRFFeature() = True Or GetL3ScopeFeature() = True Or GetEMEFeature() = True Or GetNIScopeFeature() = True Or GetWorkstationSDKFeature() = True Or GetPrototypeFeature() = True Then
                                                        'store the readings
                                                        dReading = ConvertToDouble(drChipSig.Item("Reading"))
                                                        ' The external comparison uses the scanned Reading
                                                        ' together with the Reading of the min and max
                                                        ' references. Each reference read is made only when
                                                        ' that reference row is present.
                                                        dSigReading = ConvertToDouble(drTemp.Item("Reading"))
                                                        If drMin Is Nothing = False Then dMinReading = ConvertToDouble(drMin.Item("Reading"))
                                                        If drMax Is Nothing = False Then dMaxReading = ConvertToDouble(drMax.Item("Reading"))
                                                        If drChipSig.Item("Waveform") Is System.DBNull.Value Then
                                                            drWfmChip = Nothing
                                                        Else
                                                            Buffer = ConvertToByteArray(drChipSig.Item("Waveform"))
                                                            ' The Waveform blob is a packed sequence of 8-byte
                                                            ' doubles. The array is sized from the byte count
                                                            ' divided by 8, and BlockCopy then reinterprets the
                                                            ' raw bytes as doubles in memory order. For example,
                                                            ' an 800-byte blob fills 100 values.
                                                            ReDim drWfmChip((System.Buffer.ByteLength(Buffer) + 7) \ 8 - 1)
                                                            System.Buffer.BlockCopy(Buffer, 0, drWfmChip, 0, System.Buffer.ByteLength(Buffer))
                                                        End If
                                                        If drTemp.Item("Waveform") Is System.DBNull.Value Then
                                                            drWfmMin = Nothing
                                                        Else
                                                            Buffer = ConvertToByteArray(drTemp.Item("Waveform"))
                                                            ReDim drWfmMin((System.Buffer.ByteLength(Buffer) + 7) \ 8 - 1)
                                                            System.Buffer.BlockCopy(Buffer, 0, drWfmMin, 0, System.Buffer.ByteLength(Buffer))
                                                        End If

                                                        ' The min and max reference waveforms are decoded
                                                        ' the same way so that CompareMergeExternal can test
                                                        ' the scanned waveform against both bounds.
                                                        If drMin Is Nothing OrElse drMin.Item("Waveform") Is System.DBNull.Value Then
                                                            drWfmMinRef = Nothing
                                                        Else
                                                            Buffer = ConvertToByteArray(drMin.Item("Waveform"))
                                                            ReDim drWfmMinRef((System.Buffer.ByteLength(Buffer) + 7) \ 8 - 1)
                                                            System.Buffer.BlockCopy(Buffer, 0, drWfmMinRef, 0, System.Buffer.ByteLength(Buffer))
                                                        End If

                                                        If drMax Is Nothing OrElse drMax.Item("Waveform") Is System.DBNull.Value Then
                                                            drWfmMaxRef = Nothing
                                                        Else
                                                            Buffer = ConvertToByteArray(drMax.Item("Waveform"))
                                                            ReDim drWfmMaxRef((System.Buffer.ByteLength(Buffer) + 7) \ 8 - 1)
                                                            System.Buffer.BlockCopy(Buffer, 0, drWfmMaxRef, 0, System.Buffer.ByteLength(Buffer))
                                                        End If
                                                        'get the chip image
                                                        DisposeImage(mImage)
                                                        If drChipSig.Item("Picture") Is System.DBNull.Value Then
                                                            mImage = Nothing
                                                        Else
                                                            Buffer = ConvertToByteArray(drChipSig.Item("Picture"))
                                                            If Buffer Is Nothing = False Then
                                                                ' The stored picture bytes are written into a
                                                                ' MemoryStream and handed to Image.FromStream to
                                                                ' build a System.Drawing image for the comparison
                                                                ' routines. The stream is disposed after the image
                                                                ' is created.
                                                                oStream = New MemoryStream
                                                                oStream.Write(Buffer, 0, Buffer.Length)
                                                                mImage = Image.FromStream(oStream)
                                                                oStream.Dispose()
                                                            End If
                                                        End If

                                                        'as well as the sig image
                                                        DisposeImage(miSigMin)
                                                        If drTemp.Item("Picture") Is System.DBNull.Value Then
                                                            miSigMin = Nothing
                                                        Else
                                                            Buffer = ConvertToByteArray(drTemp.Item("Picture"))
                                                            If Buffer Is Nothing = False Then
                                                                oStream = New MemoryStream
                                                                oStream.Write(Buffer, 0, Buffer.Length)
                                                                miSigMin = Image.FromStream(oStream)
                                                                oStream.Dispose()
                                                            End If
                                                        End If

                                                        'null the stream
                                                        oStream = Nothing

                                                        'as well as the min reference image
                                                        DisposeImage(miSigRefMin)
                                                        If drMin Is Nothing OrElse drMin.Item("Picture") Is System.DBNull.Value Then
                                                            miSigRefMin = Nothing
                                                        Else
                                                            ' Like the scanned and examined pictures, the min
                                                            ' reference picture is decoded through a
                                                            ' MemoryStream.
                                                            Buffer = ConvertToByteArray(drMin.Item("Picture"))
                                                            oStream = New MemoryStream
                                                            oStream.Write(Buffer, 0, Buffer.Length)
                                                            miSigRefMin = Image.FromStream(oStream)
                                                            oStream.Dispose()
                                                        End If

                                                        'as well as the max reference image
                                                        DisposeImage(miSigRefMax)
                                                        If drMax Is Nothing OrElse drMax.Item("Picture") Is System.DBNull.Value Then
                                                            miSigRefMax = Nothing
                                                        Else
                                                            Buffer = ConvertToByteArray(drMax.Item("Picture"))
                                                            oStream = New MemoryStream
                                                            oStream.Write(Buffer, 0, Buffer.Length)
                                                            miSigRefMax = Image.FromStream(oStream)
                                                            oStream.Dispose()
                                                        End If

                                                    End If

                                                    'if only the min and not the max
                                                    If drMax Is Nothing = True Then
                                                        ' Only a min reference exists here. The scan is
                                                        ' therefore compared against that single reference,
                                                        ' not against a min/max band.
                                                        If drMin Is Nothing = False Then
                                                            If GetNFSAFeature() = True Or GetAccessRFFeature() = True Or GetL3ScopeFeature() = True Or GetEMEFeature() = True Or GetNIScopeFeature() = True Or GetWorkstationSDKFeature() = True Or GetPrototypeFeature() = True Then
                                                                ' Signatures from the "Tracker" tester, or with no
                                                                ' tester recorded, are compared as Horizontal byte
                                                                ' arrays using the signature's Tolerance. The integer
                                                                ' results are copied into dMin and dMax; a compare
                                                                ' that sets nothing leaves them at Double.MaxValue.
                                                                If ConvertToString(drChipSig.Item("Tester")).Trim = "Tracker" Or ConvertToString(drChipSig.Item("Tester")).Trim = "" Then
                                                                    Dim iMin As Integer = Integer.MaxValue
                                                                    Dim iMax As Integer = Integer.MaxValue
                                                                    CompareSignature(ConvertToByteArray(drChipSig.Item("Horizontal")), ConvertToByteArray(drMin.Item("Horizontal")), ConvertToInteger(drChipSig.Item("Tolerance")), iMin, iMax)
                                                                    If iMin < Integer.MaxValue Then dMin = iMin : dMax = iMax
                                                                Else
                                                                    'get the range associated with the signature
                                                                    sQuery = "SELECT *FROM Ranges WHERE RangeId = " & ConvertToString(drChipSig.Item("RangeId"))
                                                                    dtSigRange = New DataTable
                                                                    g_Range.ExecuteQuery(sQuery, dtSigRange)
                                                                    ' The signature's own Ranges row is fetched by
                                                                    ' RangeId. When the lookup does not return exactly
                                                                    ' one row, the comparison receives Nothing for the
                                                                    ' range.
                                                                    If dtSigRange.Rows.Count = 1 Then drSigRange = dtSigRange.Rows(0) Else drSigRange = Nothing

                                                                    'perform the comparison
                                                                    If ConvertToBoolean(drChipPin.Item("GetImage")) And g_External.SupportsImages(ModGlobal.GetSystemNumber(ConvertToString(drChipSig.Item("Tester")).Trim)) = False Then
                                                                        ' A raw picture comparison is used only when the pin
                                                                        ' asks for an image and the tester's system number
                                                                        ' does not support images through the external
                                                                        ' interface. Because "=" binds tighter than "And",
                                                                        ' the False test applies only to SupportsImages.
                                                                        CompareImage(ConvertToByteArray(drChipSig.Item("Picture")), ConvertToByteArray(drMin.Item("Picture")), drSigRange, dMin, dMax)
                                                                    Else
                                                                        ' The pin/component sequence settings for this range
                                                                        ' are always applied immediately before the external
                                                                        ' comparison runs.
                                                                        ExternalSetPinCompSeqSettings(drRange, lCompNetId)
                                                                        CompareExternal(dReading, dMinReading, drWfmChip, drWfmMinRef, mImage, miSigRefMin, StringToDouble(ConvertToString(drChipSig.Item("PositiveTolerance"))), StringToDouble(ConvertToString(drChipSig.Item("NegativeTolerance"))), _
                                                                        dMin, dMax, ConvertToString(drChipSig.Item("Tester")).Trim, drSigRange, bFirstPass)
                                                                    End If
                                                                    If dtSigRange Is Nothing = False Then
                                                                        ' The per-signature range table is released right
                                                                        ' after the comparison, and dtSigRange is set to
                                                                        ' Nothing so that a later use starts from a fresh
                                                                        ' table.
                                                                        dtSigRange.Clear()
                                                                        dtSigRange.Dispose()
                                                                        dtSigRange = Nothing
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    Else
                                                        'perform range comparison
                                                        If drMin Is Nothing = False Then
                                                            If GetNFSAFeature() = True Or GetAccessRFFeature() = True Or GetL3ScopeFeature() = True Or GetEMEFeature() = True Or GetNIScopeFeature() = True Or GetWorkstationSDKFeature() = True Or GetPrototypeFeature() = True Then
                                                                'perform the comparison
                                                                If ConvertToBoolean(drChipPin.Item("GetImage")) And g_External.SupportsImages(ModGlobal.GetSystemNumber(ConvertToString(drChipSig.Item("Tester")).Trim)) = False Then
                                                                    ' With both min and max references, an image-only
                                                                    ' pin is still compared against the min picture
                                                                    ' alone. This call passes the loop's drRange rather
                                                                    ' than the signature's own range row.
                                                                    CompareImage(ConvertToByteArray(drChipSig.Item("Picture")), ConvertToByteArray(drMin.Item("Picture")), drRange, dMin, dMax)
                                                                Else
                                                                    sQuery = "SELECT *FROM Ranges WHERE RangeId = " & ConvertToString(drChipSig.Item("RangeId"))
                                                                    dtSigRange = New DataTable
                                                                    g_Range.ExecuteQuery(sQuery, dtSigRange)
                                                                    If dtSigRange.Rows.Count = 1 Then drSigRange = dtSigRange.Rows(0) Else drSigRange = Nothing

                                                                    ExternalSetPinCompSeqSettings(drRange, lCompNetId)
                                                                    ' Both bounds are supplied here: the min and max
                                                                    ' readings, waveforms and images. The positive and
                                                                    ' negative tolerances are converted from their
                                                                    ' stored string form.
                                                                    CompareMergeExternal(dReading, dMinReading, dMaxReading, drWfmChip, drWfmMinRef, drWfmMaxRef, mImage, miSigRefMin, miSigRefMax, StringToDouble(ConvertToString(drChipSig.Item("PositiveTolerance"))), StringToDouble(ConvertToString(drChipSig.Item("NegativeTolerance"))), _
                                                                    dMin, dMax, ConvertToString(drChipSig.Item("Tester")).Trim, drSigRange, bFirstPass)
                                                                    If dtSigRange Is Nothing = False Then
                                                                        dtSigRange.Clear()
                                                                        dtSigRange.Dispose()
                                                                        dtSigRange = Nothing
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If

                                                    'see if the current difference is less than the lowest so far
                                                    If dMin < dAbsoluteMinDifference Then
                                                        ' A lower difference becomes the range's best
                                                        ' result. The ids of the references that produced it
                                                        ' are recorded, or 0 for whichever of drMin/drMax is
                                                        ' Nothing.
                                                        dAbsoluteMinDifference = dMin
                                                        dAbsoluteMax = dMax
                                                        If drMin Is Nothing = False Then
                                                            lChipSigMinId = ConvertToLong(drMin.Item("SigId"))
                                                        Else
                                                            lChipSigMinId = 0
                                                        End If
                                                        If drMax Is Nothing = False Then
                                                            lChipSigMaxId = ConvertToLong(drMax.Item("SigId"))
                                                        Else
                                                            lChipSigMaxId = 0
                                                        End If
                                                    End If
                                                    ' The reference table is released only inside the
                                                    ' branch where reference rows were found. When no
                                                    ' rows came back, it is left for the next
                                                    ' signature's New DataTable to replace.
                                                    dtComp.Clear()
                                                    dtComp.Dispose()
                                                    dtComp = Nothing
                                                End If

                                                ' No flagged reference exists for this stimulus. The
                                                ' scanned signature is still compared on the external
                                                ' path, but dMin is not merged
                                                ' into the range minimum here. The bFirstPass test
                                                ' after the Else is reached as well.
                                                If bFirstPass Then
                                                    If GetNFSAFeature() = True Or GetAccessRFFeature() = True Or GetEMEFeature() = True Or GetL3ScopeFeature() = True Or GetNIScopeFeature() = True Or GetWorkstationSDKFeature() = True Or GetPrototypeFeature() = True Then
                                                        If ConvertToBoolean(drChipPin.Item("GetImage")) And g_External.SupportsImages(ModGlobal.GetSystemNumber(ConvertToString(drChipSig.Item("Tester")).Trim)) = False Then
                                                            ' drMin was reset for this signature and no flagged
                                                            ' row assigned it, so the picture comparison runs
                                                            ' only when a row is present.
                                                            If drMin Is Nothing = False Then CompareImage(ConvertToByteArray(drChipSig.Item("Picture")), ConvertToByteArray(drMin.Item("Picture")), drRange, dMin, dMax)
                                                        Else
                                                            sQuery = "SELECT *FROM Ranges WHERE RangeId = " & ConvertToString(drChipSig.Item("RangeId"))
                                                            dtSigRange = New DataTable
                                                            g_Range.ExecuteQuery(sQuery, dtSigRange)
                                                            If dtSigRange.Rows.Count = 1 Then drSigRange = dtSigRange.Rows(0) Else drSigRange = Nothing

                                                            ExternalSetPinCompSeqSettings(drRange, lCompNetId)
                                                            CompareMergeExternal(dReading, dMinReading, dMaxReading, drWfmChip, drWfmMinRef, drWfmMaxRef, mImage, miSigRefMin, miSigRefMax, StringToDouble(ConvertToString(drChipSig.Item("PositiveTolerance"))), StringToDouble(ConvertToString(drChipSig.Item("NegativeTolerance"))), _
                                                            dMin, dMax, ConvertToString(drChipSig.Item("Tester")).Trim, drSigRange, bFirstPass)
                                                            If dtSigRange Is Nothing = False Then
                                                                dtSigRange.Clear()
                                                                dtSigRange.Dispose()
                                                                dtSigRange = Nothing
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        Else
                                            ' Stored-scan mode: instead of flagged min/max rows,
                                            ' every scan in m_dtStoredScan is a candidate
                                            ' reference, and the best of them is kept.
                                            bFirstPass = True
                                            ' bFirstPass stays True when the form has no stored
                                            ' scan table or it is empty. In that case the fallback
                                            ' comparison below runs.
                                            If m_dtStoredScan Is Nothing = False Then
                                                If m_dtStoredScan.Rows.Count > 0 Then
                                                    ' Each stored scan contributes the first signature
                                                    ' recorded for the same RangeId. Stored scans with
                                                    ' no signature for this range are skipped.
                                                    bFirstPass = False
                                                    'loop around the stored components
                                                    For Each drCurrentStim In m_dtStoredScan.Rows
                                                        'build the sql statement
                                                        sQuery = "SELECT Horizontal, Vertical, Reading, Reading2, Reading3, Waveform, Picture, SigId FROM Signatures WHERE ScanId = " & ConvertToString(drCurrentStim.Item("CompScanId")) & " AND RangeId = " & ConvertToString(drChipSig.Item("RangeId"))
                                                        ' The query is rebuilt for each stored scan, so
                                                        ' dtComp holds at most that one scan's signatures
                                                        ' for this range.
                                                        dtComp = New DataTable
                                                        g_Signature.ExecuteQuery(sQuery, dtComp)
                                                        'make sure nothing is nothing
                                                        If dtComp Is Nothing = False Then
                                                            'If no signature for the range then don't process anything
                                                            If dtComp.Rows.Count > 0 Then
                                                                ' Only the first row of the stored scan's signatures
                                                                ' is used as the reference for this comparison.
                                                                drTemp = dtComp.Rows(0)
                                                                If GetNFSAFeature() = True Or GetAccessRFFeature() = True Or GetL3ScopeFeature() = True Or GetEMEFeature() = True Or GetNIScopeFeature() = True Or GetWorkstationSDKFeature() = True Or GetPrototypeFeature() = True Then
                                                                    'store the readings
                                                                    dReading = ConvertToDouble(drChipSig.Item("Reading"))
                                                                    dSigReading = ConvertToDouble(drTemp.Item("Reading"))
                                                                    'get the chip wfm
                                                                    If drChipSig.Item("Waveform") Is System.DBNull.Value Then
                                                                        drWfmChip = Nothing
                                                                    Else
                                                                        Buffer = ConvertToByteArray(drChipSig.Item("Waveform"))
                                                                        ReDim drWfmChip((System.Buffer.ByteLength(Buffer) + 7) \ 8 - 1)
                                                                        System.Buffer.BlockCopy(Buffer, 0, drWfmChip, 0, System.Buffer.ByteLength(Buffer))
                                                                    End If
                                                                    If drTemp.Item("Waveform") Is System.DBNull.Value Then
                                                                        drWfmMin = Nothing
                                                                    Else
                                                                        Buffer = ConvertToByteArray(drTemp.Item("Waveform"))
                                                                        ReDim drWfmMin((System.Buffer.ByteLength(Buffer) + 7) \ 8 - 1)
                                                                        System.Buffer.BlockCopy(Buffer, 0, drWfmMin, 0, System.Buffer.ByteLength(Buffer))
                                                                    End If
                                                                    'get the chip image
                                                                    DisposeImage(mImage)
                                                                    If drChipSig.Item("Picture") Is System.DBNull.Value Then
                                                                        mImage = Nothing
                                                                    Else
                                                                        Buffer = ConvertToByteArray(drChipSig.Item("Picture"))
                                                                        If Buffer Is Nothing = False Then
                                                                            oStream = New MemoryStream
                                                                            oStream.Write(Buffer, 0, Buffer.Length)
                                                                            mImage = Image.FromStream(oStream)
                                                                            oStream.Dispose()
                                                                        End If
                                                                    End If

                                                                    'as well as the sig image
                                                                    DisposeImage(miSigMin)
                                                                    If drTemp.Item("Picture") Is System.DBNull.Value Then
                                                                        miSigMin = Nothing
                                                                    Else
                                                                        Buffer = ConvertToByteArray(drTemp.Item("Picture"))
                                                                        If Buffer Is Nothing = False Then
                                                                            oStream = New MemoryStream
                                                                            oStream.Write(Buffer, 0, Buffer.Length)
                                                                            miSigMin = Image.FromStream(oStream)
                                                                            oStream.Dispose()
                                                                        End If
                                                                    End If
                                                                    oStream = Nothing

                                                                    'get the range associated with the signature
                                                                    sQuery = "SELECT *FROM Ranges WHERE RangeId = " & ConvertToString(drChipSig.Item("RangeId"))
                                                                    dtSigRange = New DataTable
                                                                    g_Range.ExecuteQuery(sQuery, dtSigRange)
                                                                    ' The range row is looked up for every stored scan,
                                                                    ' even though it depends only on the signature's
                                                                    ' RangeId.
                                                                    If dtSigRange.Rows.Count = 1 Then drSigRange = dtSigRange.Rows(0) Else drSigRange = Nothing

                                                                    'perform the comparison
                                                                    If ConvertToBoolean(drChipPin.Item("GetImage")) And g_External.SupportsImages(ModGlobal.GetSystemNumber(ConvertToString(drChipSig.Item("Tester")).Trim)) = False Then
                                                                        ' The image path compares the raw scanned picture
                                                                        ' bytes with the stored scan's picture bytes.
                                                                        CompareImage(ConvertToByteArray(drChipSig.Item("Picture")), ConvertToByteArray(drTemp.Item("Picture")), drSigRange, dMin, dMax)
                                                                    Else
                                                                        ExternalSetPinCompSeqSettings(drRange, lCompNetId)
                                                                        ' The stored scan's reading, waveform and image act
                                                                        ' as the single reference, with the scanned
                                                                        ' signature's positive and negative tolerances.
                                                                        CompareExternal(dReading, dSigReading, drWfmChip, drWfmMin, mImage, miSigMin, StringToDouble(ConvertToString(drChipSig.Item("PositiveTolerance"))), StringToDouble(ConvertToString(drChipSig.Item("NegativeTolerance"))), _
                                                                        dMin, dMax, ConvertToString(drChipSig.Item("Tester")).Trim, drSigRange, bFirstPass)

                                                                        If dtSigRange Is Nothing = False Then
                                                                            dtSigRange.Clear()
                                                                            dtSigRange.Dispose()
                                                                            dtSigRange = Nothing
                                                                        End If
                                                                    End If
                                                                End If

                                                                ' The stored scan whose comparison gave the smallest
                                                                ' difference wins. Its SigId becomes the min
                                                                ' reference id. The max id is set to 0 because this
                                                                ' mode has no max reference.
                                                                If dMin < dAbsoluteMinDifference Then
                                                                    dAbsoluteMinDifference = dMin
                                                                    dAbsoluteMax = dMax
                                                                    lChipSigMinId = ConvertToLong(drTemp.Item("SigId"))
                                                                    lChipSigMaxId = 0
                                                                End If
                                                            End If
                                                            dtComp.Clear()
                                                            dtComp.Dispose()
                                                            dtComp = Nothing
                                                        End If
                                                    Next
                                                End If
                                            End If
                                        End If

                                        ' Fallback when no reference was found: the scanned
                                        ' signature is compared using the reading, waveform and
                                        ' image variables as they currently stand, with no
                                        ' reference rows from this pass.
                                        If bFirstPass Then
                                            If GetNFSAFeature() = True Or GetAccessRFFeature() = True Or GetL3ScopeFeature() = True Or GetEMEFeature() = True Or GetNIScopeFeature() = True Or GetWorkstationSDKFeature() = True Or GetPrototypeFeature() = True Then
                                                dReading = ConvertToDouble(drChipSig.Item("Reading"))
                                                'get the chip wfm
                                                If drChipSig.Item("Waveform") Is System.DBNull.Value Then
                                                    drWfmChip = Nothing
                                                Else
                                                    Buffer = ConvertToByteArray(drChipSig.Item("Waveform"))
                                                    ReDim drWfmChip((System.Buffer.ByteLength(Buffer) + 7) \ 8 - 1)
                                                    System.Buffer.BlockCopy(Buffer, 0, drWfmChip, 0, System.Buffer.ByteLength(Buffer))
                                                End If
                                                'get the chip image
                                                DisposeImage(mImage)
                                                If drChipSig.Item("Picture") Is System.DBNull.Value Then
                                                    mImage = Nothing
                                                Else
                                                    ' Unlike the earlier decodes, this one does not
                                                    ' check the Buffer for Nothing before writing it to
                                                    ' the stream.
                                                    oStream = New MemoryStream
                                                    Buffer = ConvertToByteArray(drChipSig.Item("Picture"))
                                                    oStream.Write(Buffer, 0, Buffer.Length)
                                                    mImage = Image.FromStream(oStream)
                                                    oStream.Dispose()
                                                End If

                                                'get the range associated with the reading \ pin
                                                sQuery = "SELECT *FROM Ranges WHERE RangeId = " & ConvertToString(drChipSig.Item("RangeId"))
                                                dtSigRange = New DataTable
                                                g_Range.ExecuteQuery(sQuery, dtSigRange)
                                                If dtSigRange.Rows.Count = 1 Then drSigRange = dtSigRange.Rows(0) Else drSigRange = Nothing

                                                ' The order is the same as in the other external
                                                ' branches: apply the sequence settings for the
                                                ' range, then compare.
                                                ExternalSetPinCompSeqSettings(drRange, lCompNetId)

                                                'perform comparison
                                                CompareExternal(dReading, dSigReading, drWfmChip, drWfmMin, mImage, miSigMin, StringToDouble(ConvertToString(drChipSig.Item("PositiveTolerance"))), StringToDouble(ConvertToString(drChipSig.Item("NegativeTolerance"))), _
                                                dMin, dMax, ConvertToString(drChipSig.Item("Tester")).Trim, drSigRange, bFirstPass)
                                                If dtSigRange Is Nothing = False Then
                                                    dtSigRange.Clear()
                                                    dtSigRange.Dispose()
                                                    dtSigRange = Nothing
                                                End If

                                                'see if the current difference is less than the lowest so far
                                                If dMin < dAbsoluteMinDifference Then
                                                    ' A fallback result can lower the range minimum, but
                                                    ' it records no reference ids. Both ids are set to
                                                    ' 0.
                                                    dAbsoluteMinDifference = dMin
                                                    dAbsoluteMax = dMax
                                                    lChipSigMinId = 0
                                                    lChipSigMaxId = 0
                                                End If
                                            End If
                                        End If
                                        'update the stim. ref. sig and error code
                                        If dAbsoluteMinDifference <= 0 Then bChipSigFailed = True Else bChipSigFailed = False
                                        ' The failed flag is computed from the unclamped range
                                        ' minimum: a value of 0 or below fails, and a positive
                                        ' value passes. When no comparison ran, the minimum is
                                        ' still Double.MaxValue, so the record is written as
                                        ' passed.
                                        dTemp = dAbsoluteMinDifference
                                        dTemp2 = dAbsoluteMax
                                        'make sure value still in range
                                        If dTemp >= 9.99999E+10 Then
                                            ' Values at or above 9.99999E+10 are stored as
                                            ' 9.99999E+10, with 9.99999E+11 as the max, whatever
                                            ' max was computed. For example, an untouched
                                            ' Double.MaxValue is stored as this pair.
                                            dTemp2 = 9.99999E+11
                                            dTemp = 9.99999E+10
                                        End If
                                        ' The negative bound mirrors the positive one: at or below
                                        ' -9.99999E+10, the stored pair becomes -9.99999E+10 and
                                        ' -9.99999E+11.
                                        If dTemp <= -9.99999E+10 Then
                                            dTemp = -9.99999E+10
                                            dTemp2 = -9.99999E+11
                                        End If
                                        ' Each signature record receives the range-level
                                        ' difference and its max, the pass/fail flag, the two
                                        ' reference ids and a trailing 0.
                                        UpdateSignatureRecord(ConvertToLong(drChipSig.Item("SigId")), dTemp, dTemp2, bChipSigFailed, lChipSigMinId, lChipSigMaxId, 0)
                                    Next

                                    'determine if a new best difference has been determined
                                    If dAbsoluteMinDifference > dRealMinDifference Then
                                        ' Pin level keeps the range with the largest minimum
                                        ' difference. For example, ranges with minima of 2 and -1
                                        ' leave the pin with the max that was paired with 2. A
                                        ' range with no signatures contributes Double.MaxValue.
                                        dRealMinDifference = dAbsoluteMinDifference
                                        dRealMin = dAbsoluteMax
                                    End If

                                    'clean up temp datatable
                                    dtSig.Clear()
                                    ' The signature table is released after each range. The name
                                    ' is reused by the second pass below.
                                    dtSig.Dispose()
                                    dtSig = Nothing
                                End If
                            Next

                            'update the difference area
                            If dRealMin > 9.99999E+11 Then dRealMin = 9.99999E+11
                            ' The pin value is clamped to plus or minus 9.99999E+11. A pin whose
                            ' only range had no signatures (Double.MaxValue) ends up as
                            ' 9.99999E+11.
                            If dRealMin < -9.99999E+11 Then dRealMin = -9.99999E+11

                            'go around the unique ranges to set the pin difference area for each row in the signatures table
                            For Each drPinRange In dtRange.Rows
                                ' This query omits the RangeExternals join, so it also reaches
                                ' signatures whose range was skipped during scoring.
                                sQuery = "SELECT SigId FROM Signatures INNER JOIN Ranges ON Ranges.RangeId = Signatures.RangeId WHERE Signatures.ScanId = " & ConvertToString(lScanId) & " AND Ranges.RangeId  = " & ConvertToString(ConvertToLong(drPinRange.Item("RangeId")))
                                dtSig = New DataTable
                                g_Signature.ExecuteQuery(sQuery, dtSig)
                                If dtSig Is Nothing = False Then
                                    For Each drPinSig In dtSig.Rows
                                        ' The per-signature pin value is written separately from
                                        ' UpdateSignatureRecord, after all of that record's
                                        ' signature-level fields have already been stored.
                                        UpdateSignatureRecordPinArea(ConvertToLong(drPinSig.Item("SigId")), dRealMin)
                                    Next
                                    dtSig.Clear()
                                    dtSig.Dispose()
                                    dtSig = Nothing
                                End If
                            Next

                            ' The pin's range table is released only after both passes, because
                            ' the second pass iterates the same rows.
                            dtRange.Clear()
                            dtRange.Dispose()
                            dtRange = Nothing
                        End If
                    Next

                    ' After every pin has been processed, the pin table is released. The return
                    ' value then comes from UpdateScanFromSignatures, which recomputes the scan
                    ' result from the signature records written above.
                    dtPin.Clear()
                    dtPin.Dispose()
                    dtPin = Nothing
                End If

                'calculate and return the pin difference
                DisposeImage(mImage)
                DisposeImage(miSigMin)
                DisposeImage(miSigRefMin)
                DisposeImage(miSigRefMax)
                Return UpdateScanFromSignatures(lScanId, lCompNetId)
            End If
        Catch ex As Exception
            ' After the exception is shown, execution continues to the final return, so callers
            ' receive 9.99999E+10 for a failure just as when no external instrument is set.
            DisplayException(ex)
        End Try
        ' This is reached only when g_External is Nothing or an exception was caught. The normal
        ' path returns the value from UpdateScanFromSignatures instead.
        Return 9.99999E+10
    End Function

    Private Sub DisposeImage(ByRef oImage As Image)
        If oImage Is Nothing = False Then oImage.Dispose()
        oImage = Nothing
    End Sub


End Class
