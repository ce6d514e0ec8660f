Imports System.Windows.Forms
Imports System.Data.OleDb
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI

Partial Public Class FormSignature
    Inherits Form

    ''' <summary>
    ''' Returns True only when the pin has two or more Ranges rows that disagree on the (CommonPin1,
    ''' CommonPin2) pair. With rows (1,2), (1,2), (1,3), the third row differs and the result is
    ''' True. No rows, one row, or identical rows all give False.
    ''' </summary>
    Private Function PromptForRanges(ByVal lPinId As Long) As Boolean
        Try
            Dim sSql As String
            Dim dt As DataTable
            Dim iCommonPin1 As Integer
            Dim iCommonPin2 As Integer
            Dim i As Integer

            sSql = "SELECT CommonPin1, CommonPin2 FROM Ranges WHERE PinId = " & ConvertToString(lPinId)
            dt = New DataTable()
            g_Range.ExecuteQuery(sSql, dt)
            If dt Is Nothing Then
                Return False
            End If
            If dt.Rows.Count < 1 Then
                dt.Clear()
                dt.Dispose()
                dt = Nothing
                Return False
            End If

            ' Row 0 is the reference pair, which is why the loop below starts at index 1.
            iCommonPin1 = ConvertToInteger(dt.Rows(0)("CommonPin1"))
            iCommonPin2 = ConvertToInteger(dt.Rows(0)("CommonPin2"))

            For i = 1 To dt.Rows.Count - 1
                ' The pins are compared as a pair, so a change in either one counts. The first
                ' mismatch returns at once without scanning the remaining rows.
                If iCommonPin1 <> ConvertToInteger(dt.Rows(i)("CommonPin1")) Or iCommonPin2 <> ConvertToInteger(dt.Rows(i)("CommonPin2")) Then
                    Return True
                End If
            Next i

            dt.Clear()
            dt.Dispose()
            dt = Nothing
            Return False

        Catch Ex As Exception
            DisplayException(Ex)
        End Try
    End Function

    ''' <summary>
    ''' Order matters: a ShortCheck of "None" wins before the package is looked at. Every other
    ''' component needs a short check unless its Package exactly matches one of the five listed
    ''' strings. If an exception is shown, the function falls through and returns False by default.
    ''' </summary>
    Private Function NeedShortCheck(ByVal drCompNet As DataRow) As Boolean
        Try
            '   If the ShortCheck for this Component is None, then we don't have to worry about shorts
            If ConvertToString(drCompNet("ShortCheck")) = "None" Then
                Return False
            End If

            '   Check for bad multi packages
            If ConvertToString(drCompNet("Package")) = "Multi" Or _
               ConvertToString(drCompNet("Package")) = "MultiSIP" Or _
               ConvertToString(drCompNet("Package")) = "Probe" Or _
               ConvertToString(drCompNet("Package")) = "SIP 2X" Or _
               ConvertToString(drCompNet("Package")) = "DIP 2X" Then
                Return False
            End If

            Return True

        Catch Ex As Exception
            DisplayException(Ex)
        End Try
    End Function

    ''' <summary>
    ''' Inserts a new ComponentScans row and returns its key, or 0 when the insert reports failure
    ''' or throws. A new scan starts with Passed true and Compare, Merged, Removed and MinMax false,
    ''' and with zero CompArea and CompDeviation.
    ''' </summary>
    Public Function CreateScanRecord(ByVal CompNetId As Long, ByVal sSerialNumber As String, ByVal sOperator As String, ByVal dtScanDateTime As DateTime, ByVal sShorts As String, ByVal iStimulusId As Integer, ByVal SeqScanId As Long) As Integer
        Dim lKey As Integer = 0
        Dim sSql As String

        Try

            ' The scan time is not formatted into the text. It goes in as @Data1, bound from
            ' dtScanDateTime by g_Scan.ExecuteNonQuery. The text fields are quoted by doubling
            ' single quotes.
            sSql = "INSERT INTO ComponentScans (CompNetId, Merged, SerialNumber, Operator, ScanDateTime, Compare, Passed, Removed, CompArea, CompDeviation, MinMax, ShortsLong, StimulusId, SequenceScanId) VALUES (" & ConvertToString(CompNetId) & ", false, '" & Replace(sSerialNumber, "'", "''") & "', '" & Replace(sOperator, "'", "''") & "', @Data1, false, true, false, 0, 0, false, '" & Replace(sShorts, "'", "''") & "', " & iStimulusId.ToString() & ", " & SeqScanId.ToString() & ")"

            ' The key is fetched only after a reported success, so a failed insert leaves lKey at
            ' its initial 0.
            If g_Scan.ExecuteNonQuery(sSql, dtScanDateTime, False) Then
                g_Scan.GetLastInsertedKey(lKey)
                ' The scan grid is refreshed only when the new scan belongs to the component
                ' currently selected in g_Component. Scans for other components are stored without
                ' redrawing.
                If CompNetId = ConvertToInteger(g_Component.GetId()) Then
                    g_Dorrovel.UpdateScanDataGrid()
                End If
            End If

            Return lKey
        Catch Ex As Exception
            DisplayException(Ex)
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Writes the tracker signature for one range under g_Dorrovel.NewScanId. It requires the
    ''' range's pin row to exist, splits m_TrackerSigData into two 100-byte traces, applies the
    ''' first-scan pass check, derives the electrical values, then inserts a Signatures row or
    ''' updates the existing one.
    ''' </summary>
    Private Sub _CreateSignatureRecord(ByVal drRange As DataRow, ByVal bUseProber As Boolean)
        Dim bSigImage() As Byte        'Holds the Data read from the Pin Setup Projector
        Dim bSigData(99) As Byte     'Horizontal columns
        Dim bNewSig(99) As Byte      'Vertical Columns
        Dim bCompare As Boolean        'The variable that gets returned from CompareSig
        Dim sSql As String

        Dim drPin As DataRow
        Dim dt As DataTable
        Dim iExists As Double
        Dim i As Integer

        Dim ms As System.IO.MemoryStream
        Dim params() As Object

        Try
            dt = New DataTable
            ' If the pin has no row, the sub exits before any signature is written.
            g_Pin.ExecuteQuery("SELECT GetImage FROM Pins WHERE PinId = " & ConvertToString(drRange("PinId")), dt)
            If dt Is Nothing Then Exit Sub
            If dt.Rows.Count < 1 Then
                dt.Clear()
                dt.Dispose()
                dt = Nothing
                Exit Sub
            End If
            drPin = dt.Rows(0)

            bCompare = False        'Pass == False

            If bCompare = True Then
                sSql = "INSERT INTO Signatures (ScanId, RangeID, HWUsed, Picture) VALUES(" & g_Dorrovel.NewScanId & ", " & ConvertToString(drRange("RangeId")) & ", " & g_HardwareUsed & ", @Data1)"
                If bUseProber = False Then
                    Dim sQuery As String
                    sQuery = "SELECT COUNT(*) FROM Signatures WHERE ScanId = " & ConvertToString(g_Dorrovel.NewScanId) & " AND RangeId = " & ConvertToString(drRange("RangeId"))
                    g_Signature.GetScalar(sQuery, iExists)
                    If iExists > 0 Then
                        sSql = "UPDATE Signatures SET Image = @Data1, WHERE ScanId = " & g_Dorrovel.NewScanId & " AND RangeId = " & ConvertToString(drRange("RangeId"))
                    End If
                End If

                ReDim params(1)
                'Jump through hoops to get byte array
                ms = New System.IO.MemoryStream
                m_ScanImage.Save(ms, System.Drawing.Imaging.ImageFormat.Bmp)
                bSigImage = ms.GetBuffer
                params(1) = bSigImage

                g_Signature.ExecuteNonQuery(sSql, params)
                ms.Dispose()

            Else

                'Seperate Vertical and Horizontal
                For i = 0 To 99
                    ' Index i feeds the horizontal trace and i+100 the vertical one. For example,
                    ' i=0 reads bytes 0 and 100, and i=99 reads bytes 99 and 199.
                    bSigData(i) = m_TrackerSigData(i)
                    bNewSig(i) = m_TrackerSigData(i + 100)
                Next

                ' Only vertical samples are tested, over the inclusive band 124 to 132. One sample
                ' inside the band clears m_Passed, and Exit For stops the search at that first
                ' hit.
                If m_FirstTimeScan = True Then
                    For i = 0 To 99                                     'If either value >= 1.2V and <= 1.8 V then fail
                        If bNewSig(i) <= 132 And bNewSig(i) >= 124 Then
                            m_Passed = False
                            Exit For
                        End If
                    Next
                End If
                'Calculate the signature values
                Dim dPower, dCap, dRes, dFb, dRb As Double
                Dim iHPeak, iVPeak As Int16
                ' The range's Voltage text is parsed to a double, and its Resistance and Frequency
                ' texts are mapped through g_ResistanceValue and g_FrequencyValue. The SQL below
                ' uses the result variables as they stand after this call.
                SigAssist.CalcSigValues(bSigData, bNewSig, StringToDouble(ConvertToString(drRange("Voltage"))), g_ResistanceValue(ConvertToString(drRange("Resistance"))), g_FrequencyValue(ConvertToString(drRange("Frequency"))), dPower, dRes, dCap, dFb, dRb, iHPeak, iVPeak)
                ' Formatting with the invariant culture keeps a '.' decimal separator in the SQL
                ' on any locale, so 1.5 is written as 1.5 and never as 1,5. CDec throws
                ' OverflowException for NaN or infinity, and that exception is caught and shown
                ' below.
                Dim sPower As String = CDec(dPower).ToString(System.Globalization.CultureInfo.InvariantCulture)
                Dim sRes As String = CDec(dRes).ToString(System.Globalization.CultureInfo.InvariantCulture)
                Dim sCap As String = CDec(dCap).ToString(System.Globalization.CultureInfo.InvariantCulture)
                Dim sFb As String = CDec(dFb).ToString(System.Globalization.CultureInfo.InvariantCulture)
                Dim sRb As String = CDec(dRb).ToString(System.Globalization.CultureInfo.InvariantCulture)

                ' The two traces are bound as @Data1 (Horizontal) and @Data2 (Vertical). The
                ' numeric values are inlined, and Compare, SigMin and SigMax start false.
                sSql = "INSERT INTO Signatures (ScanId, RangeID, HWUsed, Horizontal, Vertical, Compare, SigMin, SigMax, Capacitance, Resistance, Power, ForwardBreakDown, ReverseBreakDown, HPeak, VPeak) VALUES(" & g_Dorrovel.NewScanId & ", " & ConvertToString(drRange("RangeId")) & ", " & g_HardwareUsed & ", @Data1, @Data2, false, false, false, " & sCap & ", " & sRes & ", " & sPower & ", " & sFb & ", " & sRb & ", " & ConvertToString(iHPeak) & ", " & ConvertToString(iVPeak) & ")"

                'Determine whether we should insert a new Signature or update an existing one.
                If bUseProber = False Then
                    Dim sQuery As String
                    sQuery = "SELECT COUNT(*) FROM Signatures WHERE ScanId = " & ConvertToString(g_Dorrovel.NewScanId) & " AND RangeId = " & ConvertToString(drRange("RangeId"))
                    g_Signature.GetScalar(sQuery, iExists)
                    If iExists > 0 Then
                        ' The update keeps the same @Data1/@Data2 order as the insert, so the same
                        ' params array serves either statement.
                        sSql = "UPDATE Signatures SET Horizontal = @Data1, Vertical = @Data2, Capacitance = " & sCap & ", Resistance = " & sRes & ", Power = " & sPower & ", ForwardBreakDown = " & sFb & ", ReverseBreakDown = " & sRb & ", HPeak = " & ConvertToString(iHPeak) & ", VPeak = " & ConvertToString(iVPeak) & " WHERE ScanId = " & g_Dorrovel.NewScanId & " AND RangeId = " & ConvertToString(drRange("RangeId"))
                    End If
                End If

                ' Index 0 is left unset. The traces sit at 1 and 2, matching @Data1 and @Data2,
                ' which is the same layout used for every parameterised call in this file.
                ReDim params(2)
                params(1) = bSigData
                params(2) = bNewSig
                g_Signature.ExecuteNonQuery(sSql, params)
            End If

            dt.Clear()
            dt.Dispose()
            dt = Nothing

        Catch Ex As Exception
            DisplayException(Ex)
        End Try
    End Sub

    Private Sub CreateExternalSignatureRecord(ByVal drRange As DataRow, ByVal bUseProber As Boolean)
        Dim bPicture() As Byte = Nothing
        Dim bWaveform() As Byte
        Dim bCompare As Boolean
        Dim dMinVoltage, dMaxVoltage, dMinCurrent, dMaxCurrent As Double
        Dim iCurrTestConditionsMax, iVoltTestConditionsFrequency As Integer
        Dim iSweepMode As Integer
        Dim sSql As String
        Dim iExists As Double
        Dim ms As New System.IO.MemoryStream
        Dim params() As Object
        Dim iSystemNumber As Integer
        Dim iNumFreq As Integer

        Try

            ' This runs before the g_External check, so a first scan is marked failed even when
            ' nothing is written.
            If m_FirstTimeScan Then   'First Time Scanned is needed for the Comparison
                m_Passed = False
            End If

            params = New Object() {}

            '   Get this range limits on the device if available
            If g_External IsNot Nothing Then
                ' These device limits only reach the database through the waveform columns on
                ' insert. The update path leaves them unchanged.
                iSystemNumber = GetRangeSystemNumber(drRange)
                g_External.GetWaveformLimits(iSystemNumber, dMaxVoltage, dMinVoltage, dMaxCurrent, dMinCurrent, iVoltTestConditionsFrequency, iNumFreq, bCompare, iSweepMode, iCurrTestConditionsMax)

                sSql = "INSERT INTO Signatures (ScanId, RangeID, HWUsed, Compare, SigMin, SigMax, Reading, Reading2, Reading3, Reading1Units, Reading2Units, Reading3Units"

                ' Each optional column appended here needs a matching value appended below, in the
                ' same order. Otherwise the INSERT column and value counts differ.
                If m_ExternalWaveform IsNot Nothing Then
                    sSql = sSql & ", WaveformXMax, WaveformXMin, WaveformYMax, WaveformYMin, WaveformSizeX, WaveformSizeY, WaveformOverTime"
                    sSql = sSql & ", Waveform"
                End If

                If m_ExternalImage IsNot Nothing Then
                    sSql = sSql & ", Picture"
                End If

                sSql = sSql & ") VALUES (" & g_Dorrovel.NewScanId & ", " & ConvertToString(drRange("RangeId")) & ", " & g_HardwareUsed & ", false, false, false, " & DoubleToString(m_ExternalReading) & ", " & DoubleToString(m_ExternalReading2) & ", " & DoubleToString(m_ExternalReading3) & ", '" & Replace(m_ExternalReadingUnits, "'", "''") & "', '" & Replace(m_ExternalReading2Units, "'", "''") & "', '" & Replace(m_ExternalReading3Units, "'", "''") & "'"

                If m_ExternalWaveform IsNot Nothing Then
                    ' The columns map in order: WaveformXMax=dMaxVoltage, XMin=dMinVoltage,
                    ' YMax=dMaxCurrent, YMin=dMinCurrent, SizeX=iVoltTestConditionsFrequency,
                    ' SizeY=iNumFreq. CStr(bCompare) writes True or False into WaveformOverTime.
                    sSql = sSql & ", " & DoubleToString(dMaxVoltage) & ", " & DoubleToString(dMinVoltage) & ", " & DoubleToString(dMaxCurrent) & ", " & DoubleToString(dMinCurrent) & ", " & ConvertToString(iVoltTestConditionsFrequency) & ", " & ConvertToString(iNumFreq) & ", " & CStr(bCompare)
                    sSql = sSql & ", @Data1"
                End If

                ' Slot numbering depends on which blobs exist. With both a waveform and an image,
                ' Waveform is @Data1 and Picture is @Data2. With an image alone, Picture takes
                ' @Data1.
                If m_ExternalImage IsNot Nothing Then
                    If m_ExternalWaveform IsNot Nothing Then
                        sSql = sSql & ", @Data2"
                    Else
                        sSql = sSql & ", @Data1"
                    End If
                End If

                sSql = sSql & ")"

                'Determine whether we should insert a new Signature or update an existing one.
                If bUseProber = False Then
                    Dim sQuery As String
                    sQuery = "SELECT COUNT(*) FROM Signatures WHERE ScanId = " & ConvertToString(g_Dorrovel.NewScanId) & " AND RangeId = " & ConvertToString(drRange("RangeId"))
                    g_Signature.GetScalar(sQuery, iExists)
                    If iExists > 0 Then
                        ' Each blob part ends in ", " and is always followed by Reading, so the
                        ' SET list stays well formed whichever blobs are present.
                        sSql = "UPDATE Signatures SET "
                        If m_ExternalWaveform IsNot Nothing Then
                            sSql = sSql & "Waveform = @Data1, "
                        End If

                        If m_ExternalImage IsNot Nothing Then
                            If m_ExternalWaveform IsNot Nothing Then
                                sSql = sSql & "Picture = @Data2, "
                            Else
                                sSql = sSql & "Picture = @Data1, "
                            End If
                        End If

                        sSql = sSql & "Reading = " & DoubleToString(m_ExternalReading) & ", Reading2 = " & DoubleToString(m_ExternalReading2) & ", Reading3 = " & DoubleToString(m_ExternalReading3) & ", Reading1Units = '" & Replace(m_ExternalReadingUnits, "'", "''") & "', Reading2Units = '" & Replace(m_ExternalReading2Units, "'", "''") & "', Reading3Units = '" & Replace(m_ExternalReading3Units, "'", "''") & "' WHERE ScanId = " & g_Dorrovel.NewScanId & " AND RangeId = " & ConvertToString(drRange("RangeId"))
                    End If
                End If

                If m_ExternalWaveform IsNot Nothing Then
                    ReDim params(1)
                    'Jump through hoops to get byte array

                    ReDim bWaveform(Buffer.ByteLength(m_ExternalWaveform) - 1)
                    Buffer.BlockCopy(m_ExternalWaveform, 0, bWaveform, 0, Buffer.ByteLength(m_ExternalWaveform))

                    params(1) = bWaveform
                End If

                If m_ExternalImage IsNot Nothing Then
                    m_ExternalImage.Save(ms, System.Drawing.Imaging.ImageFormat.Bmp)
                    bPicture = ms.ToArray()

                    If m_ExternalWaveform IsNot Nothing Then
                        ' Preserve keeps the waveform in slot 1 while adding the picture in slot
                        ' 2. With no waveform, the array is recreated with the picture alone in
                        ' slot 1.
                        ReDim Preserve params(2)
                        params(2) = bPicture
                    Else
                        ReDim params(1)
                        params(1) = bPicture
                    End If

                    ms.Dispose()
                End If

                g_Signature.ExecuteNonQuery(sSql, params)
                ' This empties the array after the call, so no blob reference stays in params.
                ReDim params(-1)
            End If
            bPicture = Nothing

        Catch Ex As Exception
            DisplayException(Ex)
        End Try
    End Sub

    ''' <summary>
    ''' Chooses the stored-scan set from the current sequence row's ComparePriority, and any other
    ''' value returns 0.0. The fallbacks chain: Same falls back to All when the serial has no
    ''' Compare scans, All falls back to Merge when the component has none, and Merge falls back to
    ''' All with the flag set, which then compares whatever it found.
    ''' </summary>
    Private Function CompareComponentSignatures(ByVal lCompNetId As Long, ByVal lScanId As Long) As Double
        Dim drSeq As DataRow = Nothing
        Dim sComparePriority As String

        Try
            g_Sequence.GetCurrentDataRow(drSeq)

            sComparePriority = ConvertToString(drSeq("ComparePriority"))
            Select Case sComparePriority
                Case "All"
                    Return CompareAllScan(lCompNetId, False, lScanId)
                Case "Same"
                    Return CompareSameScan(lCompNetId, lScanId)
                Case "Merge"
                    Return CompareMinMaxScan(lCompNetId, lScanId)
                Case Else
                    Return 0.0
            End Select
        Catch Ex As Exception
            DisplayException(Ex)
        End Try
    End Function

    ''' <summary>
    ''' Selects every Compare-marked scan of the component, whatever its serial number. The flag
    ''' tells whether the call came from CompareMinMaxScan.
    ''' </summary>
    Private Function CompareAllScan(ByVal lCompNetId As Long, ByVal NoMergedScanFound As Boolean, ByVal lScanId As Long) As Double
        Dim sSql As String
        Dim bNoScanFound As Boolean

        Try

            sSql = "SELECT CompScanId FROM ComponentScans WHERE ComponentScans.Compare = True AND ComponentScans.CompNetId = " & ConvertToString(lCompNetId)
            g_Dorrovel.SetStatusMessage("Getting Stored Scans", False)

            ' The previous selection is released before refilling, because both shared tables are
            ' replaced on every comparison.
            If m_dtStoredScan IsNot Nothing Then
                m_dtStoredScan.Clear()
                m_dtStoredScan.Dispose()
                m_dtStoredScan = Nothing
            End If

            m_dtStoredScan = New DataTable
            g_Scan.ExecuteQuery(sSql, m_dtStoredScan)

            g_Dorrovel.SetStatusMessage("Getting Compare Signatures", False)
            sSql = "SELECT Horizontal, Reading, Reading2, Reading3, Waveform, Picture, SigId, RangeId, ComponentScans.CompScanId FROM ComponentScans INNER JOIN Signatures ON Signatures.ScanId = ComponentScans.CompScanId WHERE ComponentScans.Compare = True AND ComponentScans.CompNetId = " & ConvertToString(lCompNetId)

            If m_dtStoredScanSig IsNot Nothing Then
                m_dtStoredScanSig.Clear()
                m_dtStoredScanSig.Dispose()
                m_dtStoredScanSig = Nothing
            End If

            m_dtStoredScanSig = New DataTable
            g_Scan.ExecuteQuery(sSql, m_dtStoredScanSig)

            bNoScanFound = True     'default to no Sig found

            If m_dtStoredScan IsNot Nothing Then
                If m_dtStoredScan.Rows.Count <> 0 Then
                    bNoScanFound = False
                End If
            End If

            ' The flag breaks the loop with CompareMinMaxScan. When that method has already found
            ' no MinMax scans, this method compares against its own result, even an empty one,
            ' instead of sending the call back.
            If bNoScanFound AndAlso (NoMergedScanFound = False) Then                'No Sig found & Not a call from a Merged Scan
                Return CompareMinMaxScan(lCompNetId, lScanId)           'So do a Merged Scan comparison
            End If

            ' False marks a non-merged comparison. Only CompareMinMaxScan passes True when it has
            ' MinMax scans.
            Return DoComparison(lCompNetId, False, lScanId)

        Catch Ex As Exception
            DisplayException(Ex)
        End Try
    End Function

    ''' <summary>
    ''' Like CompareAllScan, but the stored scans must also carry the serial number shown in
    ''' txtSerialNumber.
    ''' </summary>
    Private Function CompareSameScan(ByVal lCompNetId As Long, ByVal lScanId As Long) As Double
        Dim bNoScanFound As Boolean
        Dim sSql As String

        Try
            sSql = "SELECT CompScanId FROM ComponentScans WHERE Compare = True AND CompNetId = " & ConvertToString(lCompNetId) & " AND ComponentScans.SerialNumber = '" & Replace(Me.txtSerialNumber.Text, "'", "''") & "'"

            If m_dtStoredScan IsNot Nothing Then
                m_dtStoredScan.Clear()
                m_dtStoredScan.Dispose()
                m_dtStoredScan = Nothing
            End If

            m_dtStoredScan = New DataTable
            g_Scan.ExecuteQuery(sSql, m_dtStoredScan)

            sSql = "SELECT Horizontal, Reading, Reading2, Reading3, Waveform, Picture, SigId, RangeId, ComponentScans.CompScanId FROM Signatures INNER JOIN ComponentScans ON ComponentScans.CompScanId = Signatures.ScanId WHERE ComponentScans.Compare = True AND ComponentScans.CompNetId = " & ConvertToString(lCompNetId) & " AND ComponentScans.SerialNumber = '" & Replace(Me.txtSerialNumber.Text, "'", "''") & "'"
            If m_dtStoredScanSig IsNot Nothing Then
                m_dtStoredScanSig.Clear()
                m_dtStoredScanSig.Dispose()
                m_dtStoredScanSig = Nothing
            End If

            m_dtStoredScanSig = New DataTable
            g_Scan.ExecuteQuery(sSql, m_dtStoredScanSig)

            bNoScanFound = True     'default to no sig found

            If m_dtStoredScan IsNot Nothing Then
                If m_dtStoredScan.Rows.Count <> 0 Then
                    bNoScanFound = False
                End If
            End If

            ' If no scan is stored for this serial, the comparison widens to all Compare scans of
            ' the component, and that step may widen again to merged scans.
            If bNoScanFound Then
                Return CompareAllScan(lCompNetId, False, lScanId)    'No Scan of this kind found?
            End If

            Return DoComparison(lCompNetId, False, lScanId)

        Catch Ex As Exception
            DisplayException(Ex)
        End Try
    End Function

    ''' <summary>
    ''' Compares against merged scans, meaning rows flagged MinMax rather than Compare. When there
    ''' are none, it hands back to CompareAllScan with the flag True so the chain ends there.
    ''' </summary>
    Private Function CompareMinMaxScan(ByVal lCompNetId As Long, ByVal lScanId As Long) As Double
        Dim bNoScanFound As Boolean
        Dim sSql As String

        Try
            sSql = "SELECT CompScanId FROM ComponentScans WHERE MinMax = True AND CompNetId = " & ConvertToString(lCompNetId)
            If m_dtStoredScan IsNot Nothing Then
                m_dtStoredScan.Clear()
                m_dtStoredScan.Dispose()
                m_dtStoredScan = Nothing
            End If

            m_dtStoredScan = New DataTable
            g_Scan.ExecuteQuery(sSql, m_dtStoredScan)

            sSql = "SELECT Horizontal, Reading, Reading2, Reading3, Waveform, Picture, SigId, RangeId, ComponentScans.CompScanId FROM Signatures INNER JOIN ComponentScans ON ComponentScans.CompScanId = Signatures.ScanId WHERE ComponentScans.MinMax = True AND ComponentScans.CompNetId = " & ConvertToString(lCompNetId)
            If m_dtStoredScanSig IsNot Nothing Then
                m_dtStoredScanSig.Clear()
                m_dtStoredScanSig.Dispose()
                m_dtStoredScanSig = Nothing
            End If

            m_dtStoredScanSig = New DataTable
            g_Scan.ExecuteQuery(sSql, m_dtStoredScanSig)

            bNoScanFound = True

            If m_dtStoredScan IsNot Nothing Then
                If m_dtStoredScan.Rows.Count <> 0 Then
                    bNoScanFound = False
                End If
            End If

            If bNoScanFound Then
                Return CompareAllScan(lCompNetId, True, lScanId)
            End If

            Return DoComparison(lCompNetId, True, lScanId)

        Catch Ex As Exception
            DisplayException(Ex)
        End Try
    End Function

    ''' <summary>
    ''' Selects the tracker channel from the pin's Channel column. Only "B" gives channel B, and any
    ''' other text, including empty, gives channel A. bShort is the one caller-controlled switch
    ''' passed to the tracker. The function returns False when no tracker is connected or the
    ''' tracker reports an error.
    ''' </summary>
    Public Function SetOutput(ByVal drPin As DataRow, Optional ByVal bShort As Boolean = False) As Boolean
        Dim tError As TrackerClass.DorrovelTracker.TrackerError
        Dim tChannel As TrackerClass.DorrovelTracker.ChannelType
        Dim sChannel As String

        Try
            If g_Tracker Is Nothing Then
                DisplayMessage("Cannot set output on Tracker, Tracker not connected.", MsgBoxStyle.Critical, "Set Output", False)
                Return False
            End If

            sChannel = ConvertToString(drPin("Channel"))
            Select Case sChannel
                Case "A"
                    tChannel = TrackerClass.DorrovelTracker.ChannelType.ChannelA
                Case "B"
                    tChannel = TrackerClass.DorrovelTracker.ChannelType.ChannelB
                Case Else
                    tChannel = TrackerClass.DorrovelTracker.ChannelType.ChannelA
            End Select

            tError = g_Tracker.SetOutput(tChannel, 1, False, False, bShort, False, True, True)
            ' Any non-zero TrackerError counts as failure, and its text comes from the tracker
            ' itself. After a displayed exception, the function falls through and returns False by
            ' default.
            If tError <> 0 Then
                DisplayMessage(g_Tracker.ErrorMessage(tError), MsgBoxStyle.Critical, "Set Output", True)
                Return False
            End If

            Return True
        Catch Ex As Exception
            DisplayException(Ex)
        End Try
    End Function

End Class
