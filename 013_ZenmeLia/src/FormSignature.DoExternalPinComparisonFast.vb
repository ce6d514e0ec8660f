Imports System.IO
Imports HWVDBDatabase
Imports HWVDBConvert
Imports System.Runtime.InteropServices.Marshal
Imports DorrovelAppDLL
Imports System.Drawing.Drawing2D
Imports Scripting

Imports TrackerClass
Imports DorrovelExternal
Imports AxInterop.AxXtremeDockingPane
Imports AxInterop.XtremeCommandBars
Imports System.Data
Imports System.Runtime.InteropServices
Imports System.Timers

Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' For one component in one scan, walks every pin in three passes: choose the stored scan
    ''' closest to this one, find the pin's largest deviation against it, then compare each
    ''' signature again and save its deviations and flag. The return value is whatever
    ''' UpdateScanFromSignatures works out from the saved rows, so every signature must be written
    ''' before it runs. Returns 0, the Double default, when g_External is Nothing or an exception is
    ''' caught.
    ''' </summary>
    Private Function DoExternalPinComparisonFast(ByVal lCompNetId As Long, ByVal lScanId As Long) As Double
        Dim strQuery As String
        Dim dtPin As DataTable, dtSignature As DataTable
        Dim drRange As DataRow
        Dim drCompSignature As DataRow
        Dim dRanX As Double, dRanY As Double
        Dim dRanXScan As Double, dRanYScan As Double
        Dim dRanXSig As Double, dRanYSig As Double
        Dim dMinXSig As Double, dMinYSig As Double
        Dim abytTraces() As Byte
        Dim dblX() As Double = Nothing, dblY() As Double = Nothing
        Dim dblXSig() As Double, dblYSig() As Double
        Dim bNoTolerance As Boolean
        Dim dtTempRange As DataTable
        Dim dtTempSignature As DataTable
        Dim ImageExternSn As Image
        Dim ImageExternLib As Image
        Dim ImageScanTraceSn As Image = Nothing
        Dim ImageScanTraceLib As Image
        Dim ImageSigTraceSn As Image = Nothing
        Dim ImageSigTraceLib As Image
        Dim bResult As Boolean
        Dim lPos As Long
        Dim stream As New System.IO.MemoryStream
        Dim drRangePrev As DataRow = Nothing
        Dim drSignaturePrev As DataRow = Nothing
        Dim drSignatureCur As DataRow = Nothing
        Dim lCompSignatureScanId As Long, lSigScanId As Long

        Try
            ' With no external handler nothing is queried or written and the function returns 0.
            If g_External Is Nothing = False Then
                ' Ids are joined straight into the SQL text, and every later query is built the
                ' same way.
                strQuery = "SELECT PinNumber, PinId FROM Pins WHERE CompNetId = " & ConvertToString(lCompNetId)
                dtPin = New DataTable()
                g_Pin.ExecuteQuery(strQuery, dtPin)

                If dtPin Is Nothing = False Then
                    ' Pins are handled on their own; nothing carries from one pin to the next
                    ' except the shared stream and the last comparison outputs.
                    For Each drPin As DataRow In dtPin.Rows
                        'Find the corresponding component scan which have similar "CompScanPinFaultyCount" value as this scanId
                        dRanXScan = Double.MaxValue
                        ' The running best for the reference choice starts at Double.MaxValue so
                        ' the first stored scan with any finite deviation replaces it.
                        dRanYScan = Double.MaxValue
                        ' Stays 0 when m_dtStoredScan is Nothing or empty, and the later passes
                        ' then look up ScanId 0.
                        lCompSignatureScanId = 0
                        If m_dtStoredScan Is Nothing = False Then
                            For Each drStoredScan As DataRow In m_dtStoredScan.Rows
                                ' The inner joins keep only signatures whose range has a
                                ' RangeExternals row, so ranges without external settings are
                                ' never compared. This query does not depend on the stored scan,
                                ' so the same rows are fetched again for every candidate.
                                strQuery = "SELECT Horizontal, Vertical, Reading, Reading2, Reading3, Waveform, Picture, " & _
                                    "SigId, Signatures.RangeId, Tolerance, PositiveTolerance, NegativeTolerance, Tester " & _
                                    "FROM Signatures " & _
                                        "INNER JOIN Ranges ON Ranges.RangeId = Signatures.RangeId " & _
                                            "INNER JOIN RangeExternals ON RangeExternals.RangeId = Ranges.RangeId " & _
                                            "INNER JOIN Pins ON Pins.PinId = Ranges.PinId " & _
                                    "WHERE Signatures.ScanId = " & ConvertToString(lScanId) & " AND Pins.PinId = " & ConvertToString(drPin("PinId"))
                                dtSignature = New DataTable()
                                g_Signature.ExecuteQuery(strQuery, dtSignature)

                                ' dRanX becomes the smallest deviation this candidate gives over
                                ' the pin's signatures.
                                dRanX = Double.MaxValue
                                dRanY = Double.MaxValue

                                If dtSignature Is Nothing = False Then
                                    'Get the x and y from each signature from other component for this pin
                                    'Then take the min of those values 
                                    For Each drSignature As DataRow In dtSignature.Rows
                                        ' Fetches the candidate scan's signature for the same
                                        ' range; only the first row returned is used.
                                        strQuery = "SELECT Horizontal, Vertical, Reading, Reading2, Reading3, Waveform, Picture, " & _
                                                "SigId FROM Signatures " & _
                                                "WHERE ScanId = " & ConvertToString(drStoredScan("CompScanId")) & _
                                                " AND RangeId = " & ConvertToString(drSignature("RangeId"))
                                        dtTempSignature = New DataTable()
                                        g_Signature.ExecuteQuery(strQuery, dtTempSignature)
                                        If dtTempSignature Is Nothing = False Then
                                            If dtTempSignature.Rows.Count > 0 Then
                                                drCompSignature = dtTempSignature.Rows(0)
                                                ' The comparison runs only when at least one of
                                                ' these activation features is on. Because Or, not
                                                ' OrElse, is used, every feature check is called
                                                ' each time. With all features off, dMinXSig keeps
                                                ' whatever the last comparison left in it.
                                                If Activation.GetNFSAFeature() _
                                                    Or Activation.GetAccessRFFeature() _
                                                    Or Activation.GetL3ScopeFeature() _
                                                    Or Activation.GetEMEFeature() _
                                                    Or Activation.GetNIScopeFeature() _
                                                    Or Activation.GetWorkstationSDKFeature() _
                                                    Or Activation.GetPrototypeFeature() Then

                                                    ' X is this scan's reading and Y is the candidate's
                                                    ' reading for the same range.
                                                    dRanXSig = ConvertToDouble(drSignature("Reading"))
                                                    dRanYSig = ConvertToDouble(drCompSignature("Reading"))

                                                    If drSignature("Waveform") Is DBNull.Value = True Then
                                                        dblXSig = Nothing
                                                    Else
                                                        ' The Waveform blob is copied byte for byte into a
                                                        ' Double array at 8 bytes per value, so an 800-byte
                                                        ' blob gives 100 samples. A null Waveform is passed
                                                        ' on as Nothing.
                                                        abytTraces = ConvertToByteArray(drSignature("Waveform"))
                                                        ReDim dblXSig((Buffer.ByteLength(abytTraces) + 7) \ 8 - 1)
                                                        Buffer.BlockCopy(abytTraces, 0, dblXSig, 0, Buffer.ByteLength(abytTraces))
                                                    End If

                                                    If drCompSignature("Waveform") Is DBNull.Value = True Then
                                                        dblYSig = Nothing
                                                    Else
                                                        abytTraces = ConvertToByteArray(drCompSignature("Waveform"))
                                                        ReDim dblYSig((Buffer.ByteLength(abytTraces) + 7) \ 8 - 1)
                                                        Buffer.BlockCopy(abytTraces, 0, dblYSig, 0, Buffer.ByteLength(abytTraces))
                                                    End If

                                                    If drSignature("Picture") Is DBNull.Value Then
                                                        ImageSigTraceSn = Nothing
                                                    Else
                                                        ' The picture is rebuilt by writing the stored
                                                        ' bytes into a new stream and reading an image
                                                        ' back from the start of that stream.
                                                        stream = New System.IO.MemoryStream()
                                                        abytTraces = ConvertToByteArray(drSignature("Picture"))
                                                        stream.Write(abytTraces, 0, abytTraces.Length)
                                                        stream.Position = 0
                                                        ImageSigTraceSn = System.Drawing.Image.FromStream(stream)
                                                    End If

                                                    If drCompSignature("Picture") Is DBNull.Value Then
                                                        ImageSigTraceLib = Nothing
                                                    Else
                                                        stream = New System.IO.MemoryStream()
                                                        abytTraces = ConvertToByteArray(drCompSignature("Picture"))
                                                        stream.Write(abytTraces, 0, abytTraces.Length)
                                                        stream.Position = 0
                                                        ImageSigTraceLib = System.Drawing.Image.FromStream(stream)
                                                    End If

                                                    stream = Nothing

                                                    ' The full Ranges row is read; anything other than
                                                    ' exactly one row passes Nothing as the range.
                                                    strQuery = "SELECT *FROM Ranges WHERE RangeId = " & ConvertToString(drSignature("RangeId"))
                                                    dtTempRange = New DataTable()
                                                    g_Range.ExecuteQuery(strQuery, dtTempRange)
                                                    If dtTempRange.Rows.Count = 1 Then drRange = dtTempRange.Rows(0) Else drRange = Nothing

                                                    ' Set for this range and component right before
                                                    ' CompareExternal; all four comparison paths keep
                                                    ' this order.
                                                    ExternalSetPinCompSeqSettings(drRange, lCompNetId)

                                                    ' Deviations come back through dMinXSig and
                                                    ' dMinYSig, and the code below reads them.
                                                    ' Tolerances are parsed from text, and the tester
                                                    ' name is trimmed before it is passed.
                                                    CompareExternal(dRanXSig, dRanYSig, dblXSig, dblYSig, ImageSigTraceSn, ImageSigTraceLib, _
                                                                    StringToDouble(ConvertToString(drSignature("PositiveTolerance"))), StringToDouble(ConvertToString(drSignature("NegativeTolerance"))), _
                                                                    dMinXSig, dMinYSig, ConvertToString(drSignature("Tester")).Trim, drRange, bNoTolerance)

                                                End If

                                                ' Keeps the smallest X deviation for this candidate,
                                                ' together with its Y.
                                                If dMinXSig < dRanX Then
                                                    dRanX = dMinXSig
                                                    dRanY = dMinYSig
                                                End If

                                            Else   'No scan history for this component for this pin
                                                ' A missing candidate row for any signature puts the
                                                ' running minimum back at Double.MaxValue, even if
                                                ' an earlier signature had set a lower value.
                                                dRanX = Double.MaxValue
                                                dRanY = Double.MaxValue
                                            End If
                                        Else
                                            dRanX = Double.MaxValue
                                            dRanY = Double.MaxValue
                                        End If
                                    Next
                                End If

                                ' The candidate with the smallest deviation becomes the reference,
                                ' and <= lets a later scan win a tie. Example: candidates give
                                ' 2.0, 0.5 and 0.5, so the third is kept. If every candidate gives
                                ' Double.MaxValue, the last one is still chosen.
                                If dRanX <= dRanXScan Then
                                    dRanXScan = dRanX
                                    lCompSignatureScanId = ConvertToLong(drStoredScan("CompScanId"))
                                End If
                            Next
                        End If


                        'Loop to get the raw x's and y's
                        dRanXScan = Double.MinValue
                        ' Reset to the smallest Double so the loop below records the pin's largest
                        ' deviation against the chosen reference.
                        dRanYScan = Double.MinValue
                        ' Same signature set as in the reference search: this scan's external
                        ' signatures for this pin.
                        strQuery = "SELECT Horizontal, Vertical, Reading, Reading2, Reading3, Waveform, Picture, " & _
                            "SigId, Signatures.RangeId, Tolerance, PositiveTolerance, NegativeTolerance, Tester " & _
                            "FROM Signatures " & _
                                "INNER JOIN Ranges ON Ranges.RangeId = Signatures.RangeId " & _
                                    "INNER JOIN RangeExternals ON RangeExternals.RangeId = Ranges.RangeId " & _
                                    "INNER JOIN Pins ON Pins.PinId = Ranges.PinId " & _
                            "WHERE Signatures.ScanId = " & ConvertToString(lScanId) & " AND Pins.PinId = " & ConvertToString(drPin("PinId"))
                        dtSignature = New DataTable()
                        g_Signature.ExecuteQuery(strQuery, dtSignature)

                        'This for loop do two things: load the signatures, and record the maximum reading
                        'The function will not return based on this loop result
                        'Only the comp scan list matters for the maximum reading
                        'Update (3/5/2011): The maximum should be represented by the faulty flag not the ranX and ranY values. RanX and RanY values simply mean deviation
                        If dtSignature Is Nothing = False Then
                            For Each drSignature As DataRow In dtSignature.Rows
                                ' From here on, every lookup uses the one reference scan chosen
                                ' for this pin.
                                strQuery = "SELECT Horizontal, Vertical, Reading, Reading2, Reading3, Waveform, Picture, " & _
                                        "SigId FROM Signatures " & _
                                        "WHERE ScanId = " & ConvertToString(lCompSignatureScanId) & _
                                        " AND RangeId = " & ConvertToString(drSignature("RangeId"))
                                dtTempSignature = New DataTable()
                                g_Signature.ExecuteQuery(strQuery, dtTempSignature)
                                If dtTempSignature Is Nothing = False Then
                                    If dtTempSignature.Rows.Count > 0 Then
                                        drCompSignature = dtTempSignature.Rows(0)
                                        If Activation.GetNFSAFeature() _
                                            Or Activation.GetAccessRFFeature() _
                                            Or Activation.GetL3ScopeFeature() _
                                            Or Activation.GetEMEFeature() _
                                            Or Activation.GetNIScopeFeature() _
                                            Or Activation.GetWorkstationSDKFeature() _
                                            Or Activation.GetPrototypeFeature() Then
                                            ' Same extraction as in the reference search, but only
                                            ' to measure deviations; nothing is saved in this
                                            ' pass.
                                            dRanXSig = ConvertToDouble(drSignature("Reading"))
                                            dRanYSig = ConvertToDouble(drCompSignature("Reading"))

                                            If drSignature("Waveform") Is DBNull.Value = True Then
                                                dblXSig = Nothing
                                            Else
                                                abytTraces = ConvertToByteArray(drSignature("Waveform"))
                                                ReDim dblXSig((Buffer.ByteLength(abytTraces) + 7) \ 8 - 1)
                                                Buffer.BlockCopy(abytTraces, 0, dblXSig, 0, Buffer.ByteLength(abytTraces))
                                            End If

                                            If drCompSignature("Waveform") Is DBNull.Value = True Then
                                                dblYSig = Nothing
                                            Else
                                                abytTraces = ConvertToByteArray(drCompSignature("Waveform"))
                                                ReDim dblYSig((Buffer.ByteLength(abytTraces) + 7) \ 8 - 1)
                                                Buffer.BlockCopy(abytTraces, 0, dblYSig, 0, Buffer.ByteLength(abytTraces))
                                            End If

                                            If drSignature("Picture") Is DBNull.Value Then
                                                ImageSigTraceSn = Nothing
                                            Else
                                                stream = New System.IO.MemoryStream()
                                                abytTraces = ConvertToByteArray(drSignature("Picture"))
                                                stream.Write(abytTraces, 0, abytTraces.Length)
                                                stream.Position = 0
                                                ImageSigTraceSn = System.Drawing.Image.FromStream(stream)
                                            End If

                                            If drCompSignature("Picture") Is DBNull.Value Then
                                                ImageSigTraceLib = Nothing
                                            Else
                                                stream = New System.IO.MemoryStream()
                                                abytTraces = ConvertToByteArray(drCompSignature("Picture"))
                                                stream.Write(abytTraces, 0, abytTraces.Length)
                                                stream.Position = 0
                                                ImageSigTraceLib = System.Drawing.Image.FromStream(stream)
                                            End If

                                            stream = Nothing


                                            strQuery = "SELECT *FROM Ranges WHERE RangeId = " & ConvertToString(drSignature("RangeId"))
                                            dtTempRange = New DataTable()
                                            g_Range.ExecuteQuery(strQuery, dtTempRange)
                                            If dtTempRange.Rows.Count = 1 Then drRange = dtTempRange.Rows(0) Else drRange = Nothing

                                            ExternalSetPinCompSeqSettings(drRange, lCompNetId)

                                            CompareExternal(dRanXSig, dRanYSig, dblXSig, dblYSig, ImageSigTraceSn, ImageSigTraceLib, _
                                                            StringToDouble(ConvertToString(drSignature("PositiveTolerance"))), StringToDouble(ConvertToString(drSignature("NegativeTolerance"))), _
                                                            dMinXSig, dMinYSig, ConvertToString(drSignature("Tester")).Trim, drRange, bNoTolerance)

                                            ' The range table is released after each comparison,
                                            ' so it is rebuilt for every signature.
                                            If Not dtTempRange Is Nothing Then
                                                dtTempRange.Clear()
                                                dtTempRange.Dispose()
                                                dtTempRange = Nothing
                                            End If
                                        End If
                                        ' lSigScanId and lPos set in this pass are overwritten in
                                        ' the saving pass before they are used.
                                        lSigScanId = ConvertToLong(drCompSignature("SigId"))
                                        lPos = 0
                                    Else 'Weird, we can't find the signature for this range. This probably means we disabled a component after doing a signature scan
                                        bResult = False
                                        ' Double.MaxValue makes this signature the pin's maximum,
                                        ' so a missing reference row counts as the worst possible
                                        ' deviation.
                                        dMinXSig = Double.MaxValue
                                        dMinYSig = Double.MaxValue
                                        lSigScanId = 0
                                        lPos = 0
                                    End If
                                Else
                                    ' Same result as when the reference row is missing.
                                    bResult = False
                                    dMinXSig = Double.MaxValue
                                    dMinYSig = Double.MaxValue
                                    lSigScanId = 0
                                    lPos = 0
                                End If

                                ' Keeps the largest X deviation and the Y that came with it.
                                ' Example: deviations -0.2, 0.4 and -1.0 give a pin maximum of
                                ' 0.4, with its Y saved on every signature.
                                If dMinXSig > dRanXScan Then
                                    dRanXScan = dMinXSig
                                    dRanYScan = dMinYSig
                                End If
                            Next

                            'Deal with the tester showing the most severe reading issue, with signature loaded
                            'This for loop will load the signature and set the faulty flag.
                            'It will change the "Faulty" flag for the signatures, and thus based on the return value of the function
                            For Each drSignature As DataRow In dtSignature.Rows

                                ' Repeats the reference lookup for each signature because the
                                ' tables from the previous pass were not kept.
                                strQuery = "SELECT Horizontal, Vertical, Reading, Reading2, Reading3, Waveform, Picture, " & _
                                            "SigId FROM Signatures " & _
                                            "WHERE ScanId = " & ConvertToString(lCompSignatureScanId) & _
                                            " AND RangeId = " & ConvertToString(drSignature("RangeId"))
                                dtTempSignature = New DataTable()
                                g_Signature.ExecuteQuery(strQuery, dtTempSignature)
                                ' True until a reference row is found; it is passed to
                                ' CompareExternal and also chooses the fallback comparison below.
                                bNoTolerance = True
                                If dtTempSignature Is Nothing = False Then
                                    If dtTempSignature.Rows.Count > 0 Then
                                        bNoTolerance = False
                                        drCompSignature = dtTempSignature.Rows(0)
                                        If Activation.GetNFSAFeature() _
                                            Or Activation.GetAccessRFFeature() _
                                            Or Activation.GetL3ScopeFeature() _
                                            Or Activation.GetEMEFeature() _
                                            Or Activation.GetNIScopeFeature() _
                                            Or Activation.GetWorkstationSDKFeature() _
                                            Or Activation.GetPrototypeFeature() Then

                                            ' Same comparison as in the previous pass, repeated so
                                            ' that dMinXSig and dMinYSig belong to the signature
                                            ' about to be saved.
                                            dRanXSig = ConvertToDouble(drSignature("Reading"))
                                            dRanYSig = ConvertToDouble(drCompSignature("Reading"))

                                            If drSignature("Waveform") Is DBNull.Value = True Then
                                                dblXSig = Nothing
                                            Else
                                                abytTraces = ConvertToByteArray(drSignature("Waveform"))
                                                ReDim dblXSig((Buffer.ByteLength(abytTraces) + 7) \ 8 - 1)
                                                Buffer.BlockCopy(abytTraces, 0, dblXSig, 0, Buffer.ByteLength(abytTraces))
                                            End If

                                            If drCompSignature("Waveform") Is DBNull.Value = True Then
                                                dblYSig = Nothing
                                            Else
                                                abytTraces = ConvertToByteArray(drCompSignature("Waveform"))
                                                ReDim dblYSig((Buffer.ByteLength(abytTraces) + 7) \ 8 - 1)
                                                Buffer.BlockCopy(abytTraces, 0, dblYSig, 0, Buffer.ByteLength(abytTraces))
                                            End If

                                            If drSignature("Picture") Is DBNull.Value Then
                                                ImageSigTraceSn = Nothing
                                            Else
                                                stream = New System.IO.MemoryStream()
                                                abytTraces = ConvertToByteArray(drSignature("Picture"))
                                                stream.Write(abytTraces, 0, abytTraces.Length)
                                                stream.Position = 0
                                                ImageSigTraceSn = System.Drawing.Image.FromStream(stream)
                                            End If

                                            If drCompSignature("Picture") Is DBNull.Value Then
                                                ImageSigTraceLib = Nothing
                                            Else
                                                stream = New System.IO.MemoryStream()
                                                abytTraces = ConvertToByteArray(drCompSignature("Picture"))
                                                stream.Write(abytTraces, 0, abytTraces.Length)
                                                stream.Position = 0
                                                ImageSigTraceLib = System.Drawing.Image.FromStream(stream)
                                            End If

                                            stream = Nothing


                                            strQuery = "SELECT *FROM Ranges WHERE RangeId = " & ConvertToString(drSignature("RangeId"))
                                            dtTempRange = New DataTable()
                                            g_Range.ExecuteQuery(strQuery, dtTempRange)
                                            If dtTempRange.Rows.Count = 1 Then drRange = dtTempRange.Rows(0) Else drRange = Nothing

                                            ExternalSetPinCompSeqSettings(drRange, lCompNetId)

                                            CompareExternal(dRanXSig, dRanYSig, dblXSig, dblYSig, ImageSigTraceSn, ImageSigTraceLib, _
                                                            StringToDouble(ConvertToString(drSignature("PositiveTolerance"))), StringToDouble(ConvertToString(drSignature("NegativeTolerance"))), _
                                                            dMinXSig, dMinYSig, ConvertToString(drSignature("Tester")).Trim, drRange, bNoTolerance)

                                            If Not dtTempRange Is Nothing Then
                                                dtTempRange.Clear()
                                                dtTempRange.Dispose()
                                                dtTempRange = Nothing
                                            End If
                                        End If
                                        ' Records the matching reference signature's SigId for
                                        ' this row.
                                        lSigScanId = ConvertToLong(drCompSignature("SigId"))
                                        lPos = 0
                                        ' The flag is True when the deviation is zero or below and
                                        ' False when it is above zero. Example: -0.5 gives True
                                        ' and 0.3 gives False.
                                        If dMinXSig <= 0 Then
                                            bResult = True
                                        Else
                                            bResult = False
                                        End If
                                    Else
                                        ' No reference row: the same worst-case values as in the
                                        ' maximum pass, and the reference SigId and lPos are 0.
                                        bResult = False
                                        dMinXSig = Double.MaxValue
                                        dMinYSig = Double.MaxValue
                                        lSigScanId = 0
                                        lPos = 0
                                    End If
                                End If
                                ' Runs only when no reference row was found and a feature is on.
                                ' It compares this scan's own reading, trace and picture, with
                                ' bNoTolerance still True.
                                If bNoTolerance AndAlso (Activation.GetNFSAFeature() _
                                    Or Activation.GetAccessRFFeature() _
                                    Or Activation.GetL3ScopeFeature() _
                                    Or Activation.GetEMEFeature() _
                                    Or Activation.GetNIScopeFeature() _
                                    Or Activation.GetWorkstationSDKFeature() _
                                    Or Activation.GetPrototypeFeature()) Then

                                    '=============================================
                                    'External without tolerances
                                    'Extract the sn dll sig reading, sn dll sig traces and sn dll trace images against the library. 
                                    '=============================================
                                    dRanXSig = ConvertToDouble(drSignature("Reading"))

                                    ' Only this scan's Waveform and Picture are extracted here;
                                    ' the reference-side values are the ones already held in the
                                    ' variables.
                                    If drSignature("Waveform") Is DBNull.Value = True Then
                                        dblXSig = Nothing
                                    Else
                                        abytTraces = ConvertToByteArray(drSignature("Waveform"))
                                        ReDim dblXSig((Buffer.ByteLength(abytTraces) + 7) \ 8 - 1)
                                        Buffer.BlockCopy(abytTraces, 0, dblXSig, 0, Buffer.ByteLength(abytTraces))
                                    End If

                                    If drSignature("Picture") Is DBNull.Value Then
                                        ImageSigTraceSn = Nothing
                                    Else
                                        stream = New System.IO.MemoryStream()
                                        abytTraces = ConvertToByteArray(drSignature("Picture"))
                                        stream.Write(abytTraces, 0, abytTraces.Length)
                                        stream.Position = 0
                                        ImageSigTraceSn = System.Drawing.Image.FromStream(stream)
                                    End If

                                    stream = Nothing


                                    ' As in the other paths, the range row is read and its
                                    ' settings are applied right before the comparison.
                                    strQuery = "SELECT *FROM Ranges WHERE RangeId = " & ConvertToString(drSignature("RangeId"))
                                    dtTempRange = New DataTable()
                                    g_Range.ExecuteQuery(strQuery, dtTempRange)
                                    If dtTempRange.Rows.Count = 1 Then drRange = dtTempRange.Rows(0) Else drRange = Nothing

                                    ExternalSetPinCompSeqSettings(drRange, lCompNetId)

                                    CompareExternal(dRanXSig, dRanYSig, dblXSig, dblYSig, ImageSigTraceSn, ImageSigTraceLib, _
                                                    StringToDouble(ConvertToString(drSignature("PositiveTolerance"))), StringToDouble(ConvertToString(drSignature("NegativeTolerance"))), _
                                                    dMinXSig, dMinYSig, ConvertToString(drSignature("Tester")).Trim, drRange, bNoTolerance)

                                    ' The flag follows the deviation from this comparison.
                                    If dMinXSig <= 0 Then
                                        bResult = True
                                    Else
                                        bResult = False
                                    End If
                                    ' Releases this signature's range table before the values are
                                    ' clamped and saved.
                                    If Not dtTempRange Is Nothing Then
                                        dtTempRange.Clear()
                                        dtTempRange.Dispose()
                                        dtTempRange = Nothing
                                    End If
                                End If
                                ' Values are clamped before saving: X deviations to ±9.99999E+10,
                                ' and Y and the pin-wide Y to ±9.99999E+11. Example: the
                                ' Double.MaxValue set for a missing reference is saved as
                                ' 9.99999E+10.
                                If dMinXSig > 9.99999E+10 Then dMinXSig = 9.99999E+10
                                If dMinXSig < -9.99999E+10 Then dMinXSig = -9.99999E+10
                                If dMinYSig > 9.99999E+11 Then dMinYSig = 9.99999E+11
                                If dMinYSig < -9.99999E+11 Then dMinYSig = -9.99999E+11
                                If dRanYScan > 9.99999E+11 Then dRanYScan = 9.99999E+11
                                If dRanYScan < -9.99999E+11 Then dRanYScan = -9.99999E+11
                                ' The lookup table is released once per signature and the next
                                ' signature fetches a new one.
                                dtTempSignature.Clear()
                                dtTempSignature.Dispose()
                                dtTempSignature = Nothing
                                ' Writes this scan's signature row with its deviations, flag,
                                ' reference SigId and position. The same pin-wide Y from the
                                ' maximum pass goes on every signature of the pin.
                                UpdateSignatureRecord(ConvertToLong(drSignature("SigId")), dMinXSig, dMinYSig, bResult, lSigScanId, lPos, dRanYScan)
                            Next

                            ' The signature list is released only after both passes over it have
                            ' finished.
                            dtSignature.Clear()
                            dtSignature.Dispose()
                            dtSignature = Nothing
                        End If

                    Next

                    ' The pin table is released after every pin has been handled and its rows
                    ' written.
                    dtPin.Clear()
                    dtPin.Dispose()
                    dtPin = Nothing
                End If

                ' Runs after every signature row of the component has been updated, so the overall
                ' result reflects all pins.
                DoExternalPinComparisonFast = UpdateScanFromSignatures(lScanId, lCompNetId)
            End If

        Catch ex As Exception
            ' The exception is shown and the function returns 0. Rows already written by
            ' UpdateSignatureRecord are kept.
            DisplayException(ex)
        End Try
    End Function

End Class
