Imports System.IO
Imports ZenmeLia.ModGlobal
Imports ZenmeLia.ModSignature
Imports ZenmeLia.ModSequenceTemplates
Imports ZenmeLia.ModPartNumber
Imports ZenmeLia.ModProgram
Imports System.Runtime.Remoting
Imports DorrovelRemote.RemoteObjects
Imports System.ComponentModel

Partial Public Class frmDorrovel
    Inherits System.Windows.Forms.Form

#Region " Timer Functions "





    '-----------------------------

    'called from the server 

    '-----------------------------

#Region " Server calls to main form "

    'called from the server to scan a sequence

    Public Function RemoteScanSequence(ByVal SerialNumber As String, ByVal [Operator] As String, ByRef iFailed As Integer) As Boolean
        ' Any exception is reported locally and the method falls through to Return False, so the
        ' server never sees the exception itself.
        Try
            ' The alignment check runs only when a prober object exists. A failed check aborts
            ' before any form state is touched.
            If Not g_Prober Is Nothing Then
                If RemoteGetAligned() = False Then
                    Return False
                End If
            End If

            ' Tree tab 0 and signature tab 1 are selected before the scan, the same as
            ' RemoteScanList. RemoteScanComponent selects tree tab 1 instead.
            m_TreeForm.TabControl.SelectedIndex = 0
            m_SignatureForm.TabControl.SelectedIndex = 1
            m_SignatureForm.txtSerialNumber.Text = SerialNumber
            m_SignatureForm.txtOperator.Text = [Operator]
            ' The signature form's progress boxes, result label and start/stop/continue buttons
            ' are handed over so the scan updates the visible form. iFailed is filled ByRef and
            ' reaches the remote caller unchanged.
            Return DoSigScan(m_SignatureForm.txtStartSCAN, m_SignatureForm.txtEstimatedSCAN, m_SignatureForm.txtElapsedSCAN, m_SignatureForm.txtRemainingSCAN, m_SignatureForm.txtCountSCAN, m_SignatureForm.txtCounterSCAN, g_Sequence.GetId(), m_SignatureForm.txtSerialNumber, [Operator], m_SignatureForm.lblResults, m_SignatureForm.btnStartSCAN, m_SignatureForm.btnStopSCAN, m_SignatureForm.btnContinueSCAN, False, False, iFailed)
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function


    'called from the server to scan a sequence

    Public Function RemoteStartTest(ByVal sPartNumber As String, ByVal sFile As String) As Boolean
        Try
            Dim iFailed As Integer
            Dim bResults As Boolean = True
            ' The file argument is kept in m_dbName before any other check, so it is stored even
            ' when the read-only test below rejects the call.
            m_dbName = sFile
            ' In read-only mode the call returns False without touching either form.
            If IsReadonly Then Return False
            ' Unlike the other scan entry points, this one does no alignment check and first
            ' prepares the signature form through RemoteSetup.
            m_SignatureForm.RemoteSetup()
            m_TreeForm.TabControl.SelectedIndex = 0
            ' Update repaints the form at once, so the tab change shows before the blocking scan
            ' starts.
            m_TreeForm.Update()
            m_SignatureForm.TabControl.SelectedIndex = 1
            ' Serial number and operator are both fixed to "RTCASS" for remotely started tests.
            m_SignatureForm.txtSerialNumber.Text = "RTCASS"
            m_SignatureForm.txtOperator.Text = "RTCASS"
            m_SignatureForm.Update()
            ' Same call as RemoteScanSequence, but with the fixed operator string. The failure
            ' count stays in the local iFailed and is not returned.
            bResults = DoSigScan(m_SignatureForm.txtStartSCAN, m_SignatureForm.txtEstimatedSCAN, m_SignatureForm.txtElapsedSCAN, m_SignatureForm.txtRemainingSCAN, m_SignatureForm.txtCountSCAN, m_SignatureForm.txtCounterSCAN, g_Sequence.GetId(), m_SignatureForm.txtSerialNumber, "RTCASS", m_SignatureForm.lblResults, m_SignatureForm.btnStartSCAN, m_SignatureForm.btnStopSCAN, m_SignatureForm.btnContinueSCAN, False, False, iFailed)
            Return bResults
        Catch ex As Exception
            ' Only this entry point calls RemoteCancel on the signature form when an exception
            ' occurs, before the exception is displayed.
            m_SignatureForm.RemoteCancel()
            DisplayException(ex)
        End Try
        Return False
    End Function


    'called from the server to scan a component

    Public Function RemoteScanComponent(ByVal SerialNumber As String, ByVal [Operator] As String, ByRef iFailed As Integer) As Boolean
        Try
            If Not g_Prober Is Nothing Then
                If RemoteGetAligned() = False Then
                    Return False
                End If
            End If
            ' Tree tab 1 is selected here, where the sequence and list scans select tab 0.
            m_TreeForm.TabControl.SelectedIndex = 1
            m_SignatureForm.TabControl.SelectedIndex = 1
            m_SignatureForm.txtSerialNumber.Text = SerialNumber
            m_SignatureForm.txtOperator.Text = [Operator]
            ' The two trailing flags are False, True here, against True, False plus ListPath in
            ' RemoteScanList. All other arguments match RemoteScanSequence.
            Return DoSigScan(m_SignatureForm.txtStartSCAN, m_SignatureForm.txtEstimatedSCAN, m_SignatureForm.txtElapsedSCAN, m_SignatureForm.txtRemainingSCAN, m_SignatureForm.txtCountSCAN, m_SignatureForm.txtCounterSCAN, g_Sequence.GetId(), m_SignatureForm.txtSerialNumber, [Operator], m_SignatureForm.lblResults, m_SignatureForm.btnStartSCAN, m_SignatureForm.btnStopSCAN, m_SignatureForm.btnContinueSCAN, False, False, iFailed, False, True)
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function


    'called from the server to scan a pin

    Public Function RemoteScanPin(ByVal sSerialNumber As String, ByRef iFailed As Integer, ByRef iRanges As Integer, ByRef baSigData As Byte(), ByRef baRefSigData As Byte()) As Boolean
        Dim bResults As Boolean
        Try
            ' The tree tab is switched before the alignment check, so a failed alignment still
            ' leaves tab 1 selected.
            m_TreeForm.TabControl.SelectedIndex = 1
            If Not g_Prober Is Nothing Then
                If RemoteGetAligned() = False Then
                    Return False
                End If
            End If
            ' DoPinScan fills the failure count, range count and both measured and reference
            ' signature buffers through its ByRef arguments. No form controls are passed.
            bResults = DoPinScan(sSerialNumber, False, iFailed, iRanges, baSigData, baRefSigData)
            Return bResults
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function

    'called from the server to scan all the components in the list

    Public Function RemoteScanList(ByVal SerialNumber As String, ByVal [Operator] As String, ByVal ListPath As String, ByRef iFailed As Integer) As Boolean
        Try
            ' An empty path (or Nothing, which Visual Basic compares equal to "") is rejected
            ' before alignment or any form change.
            If ListPath = "" Then Return False
            If Not g_Prober Is Nothing Then
                If RemoteGetAligned() = False Then
                    Return False
                End If
            End If

            m_TreeForm.TabControl.SelectedIndex = 0
            m_SignatureForm.TabControl.SelectedIndex = 1
            m_SignatureForm.txtSerialNumber.Text = SerialNumber
            m_SignatureForm.txtOperator.Text = [Operator]
            ' The list path is passed as the last argument, after the two flags True, False.
            Return DoSigScan(m_SignatureForm.txtStartSCAN, m_SignatureForm.txtEstimatedSCAN, m_SignatureForm.txtElapsedSCAN, m_SignatureForm.txtRemainingSCAN, m_SignatureForm.txtCountSCAN, m_SignatureForm.txtCounterSCAN, g_Sequence.GetId(), m_SignatureForm.txtSerialNumber, [Operator], m_SignatureForm.lblResults, m_SignatureForm.btnStartSCAN, m_SignatureForm.btnStopSCAN, m_SignatureForm.btnContinueSCAN, False, False, iFailed, True, False, ListPath)
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False

    End Function


    'used to return a list of the current sequences which can be selected on the prober

    Public Function RemoteGetSequences(ByRef sSequences As String) As Boolean
        Try
            ' The result is set by assigning to the function name. If GetSequences throws, the
            ' function returns its default, False.
            RemoteGetSequences = m_TreeForm.GetSequences(sSequences)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function


    'used to return a list of the current componenents which can be selected on the prober

    Public Function RemoteGetComponents(ByRef sComponents As String) As Boolean
        Try
            ' Same pattern as RemoteGetSequences, using the tree form's component list.
            RemoteGetComponents = m_TreeForm.GetComponents(sComponents)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

    'called from the server to return the results of the last pin scan

    Public Function RemotePinSignatures(ByRef baSigData() As Byte, ByRef iRanges As Integer) As Boolean
        Try
            If m_SignatureForm Is Nothing Then Return False
            Dim sCmd As String
            ' A positive sequence-scan id selects the signatures of every component scan in that
            ' sequence scan. Otherwise only the single component scan with m_CompScanId is
            ' matched.
            If (Val(m_SignatureForm.m_SeqScanId) > 0) Then
                sCmd = "SELECT * FROM Signatures INNER JOIN ComponentScans ON Signatures.ScanId = ComponentScans.CompScanId INNER JOIN Ranges ON Signatures.RangeId = Ranges.RangeId WHERE Ranges.PinId = " & g_Pin.GetId() & " AND ComponentScans.SequenceScanId = " & m_SignatureForm.m_SeqScanId
            Else
                sCmd = "SELECT * FROM Signatures INNER JOIN ComponentScans ON Signatures.ScanId = ComponentScans.CompScanId INNER JOIN Ranges ON Signatures.RangeId = Ranges.RangeId WHERE Ranges.PinId = " & g_Pin.GetId() & " AND ComponentScans.CompScanId = " & m_SignatureForm.m_CompScanId
            End If
            Dim iIndex As Integer
            iRanges = 0
            ' g_Signature is checked only after the command text is built. The text itself needs
            ' only g_Pin and the signature form.
            If g_Signature Is Nothing Then Return False
            Dim dtSig As New DataTable
            g_Signature.ExecuteQuery(sCmd, dtSig)
            If dtSig Is Nothing Then Return False
            If dtSig.Rows Is Nothing Then Return False
            Dim baTemp1() As Byte
            Dim baTemp2() As Byte
            baSigData = Nothing
            ' No matching rows returns False with iRanges 0 and baSigData Nothing.
            If dtSig.Rows.Count > 0 Then
                For Each drSig As DataRow In dtSig.Rows
                    iRanges += 1
                    If baSigData Is Nothing Then
                        ' The first row sizes the buffer to 201 bytes (indices 0..200). Each later
                        ' row grows the upper bound by 200. The bytes of row n always sit just
                        ' below the current upper bound.
                        ReDim baSigData(200)
                    Else
                        ReDim Preserve baSigData(UBound(baSigData) + 200)
                    End If
                    baTemp1 = ConvertToByteArray(drSig("Horizontal"))
                    baTemp2 = ConvertToByteArray(drSig("Vertical"))
                    For iIndex = 0 To 99
                        ' Trace for two rows. Row 1 writes horizontal to 0..99 and vertical to
                        ' 100..199. Row 2, at UBound 400, writes 200..299 and 300..399. The final
                        ' length is 200 × iRanges + 1, and the last byte is never written.
                        baSigData(UBound(baSigData) - 200 + iIndex) = baTemp1(iIndex)
                        baSigData(UBound(baSigData) - TBC_NEW + iIndex) = baTemp2(iIndex)
                    Next iIndex
                Next drSig
            Else
                Return False
            End If
            ' The table is disposed only on the success path. Early returns leave disposal to the
            ' garbage collector.
            dtSig.Dispose()
            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function

    'called from the server to return the results of the last reference scan from the pin scan

    Public Function RemoteReferencePinSignatures(ByRef baSigData() As Byte, ByRef iRanges As Integer) As Boolean
        Try
            If g_Signature Is Nothing Then Return False
            Dim sCmd As String
            Dim iIndex As Integer
            Dim drRange As DataRow
            Dim dtCompare As DataTable
            Dim drCompare As DataRow
            Dim sigTable As ClsBase
            ' The sequence-versus-component choice matches RemotePinSignatures. Here the range
            ' rows are used only for their compare signature ids.
            If (Val(m_SignatureForm.m_SeqScanId) > 0) Then
                sCmd = "SELECT * FROM ComponentScans, Signatures, Ranges WHERE Ranges.RangeId = Signatures.RangeId AND Ranges.PinId = " & g_Pin.GetId() & " AND Signatures.ScanId = ComponentScans.CompScanId AND ComponentScans.SequenceScanId = " & m_SignatureForm.m_SeqScanId.ToString
            Else
                sCmd = "SELECT * FROM ComponentScans, Signatures, Ranges WHERE Ranges.RangeId = Signatures.RangeId AND Ranges.PinId = " & g_Pin.GetId() & " AND Signatures.ScanId = ComponentScans.CompScanId AND ComponentScans.CompScanId = " & m_SignatureForm.m_CompScanId.ToString
            End If
            Dim dtRange As DataTable
            iRanges = 0
            If g_Signature Is Nothing Then Return False
            dtRange = New DataTable
            g_Signature.ExecuteQuery(sCmd, dtRange)
            If dtRange Is Nothing Then Return False
            If dtRange.Rows Is Nothing Then Return False
            baSigData = Nothing
            ' A separate Signatures table object on gDatabaseObject runs the per-range lookups of
            ' the reference signatures.
            sigTable = New ClsBase(gDatabaseObject, "Signatures", "SigId")
            For Each drRange In dtRange.Rows
                ' iRanges counts range rows, not signatures returned. With no ranges the method
                ' returns True with baSigData Nothing, unlike RemotePinSignatures.
                iRanges += 1
                ' Each range names a minimum and a maximum reference signature. If both ids are
                ' equal, the OR matches only one row.
                sCmd = "SELECT * FROM Signatures WHERE SigId = " & ConvertToString(ConvertToLong((drRange("CompareMinSigId")))) & " OR SigId = " & ConvertToString(ConvertToLong((drRange("CompareMaxSigId"))))
                dtCompare = New DataTable
                sigTable.ExecuteQuery(sCmd, dtCompare)
                If dtCompare Is Nothing Then Return False
                If dtCompare.Rows Is Nothing Then Return False
                ' Each matching reference row adds its own 200-byte block. Three ranges with
                ' distinct min and max ids give iRanges 3 but six blocks (1201 bytes).
                For Each drCompare In dtCompare.Rows
                    If baSigData Is Nothing Then
                        ReDim baSigData(200)
                    Else
                        ReDim Preserve baSigData(UBound(baSigData) + 200)
                    End If
                    For iIndex = 0 To 99
                        ' The same 200-byte layout as RemotePinSignatures. The column is converted
                        ' again for every byte copied.
                        baSigData(UBound(baSigData) - 200 + iIndex) = ConvertToByteArray(drCompare("Horizontal"))(iIndex)
                        baSigData(UBound(baSigData) - TBC_NEW + iIndex) = ConvertToByteArray(drCompare("Vertical"))(iIndex)
                    Next iIndex

                Next drCompare
                dtCompare.Dispose()
            Next drRange
            sigTable.Dispose(True)
            dtRange.Dispose()
            Return True
        Catch ex As Exception
            ' After an exception the function ends without a Return and yields False.
            DisplayException(ex)
        End Try
    End Function

    'called from the server to return the results of the last pin scan

    Public Function RemoteExternalPinSignatures(ByRef daWaveforms() As Double, ByRef iaWaveformXSizes() As Integer, ByRef iaWaveformYSizes() As Integer, ByRef daWaveformXMins() As Double, ByRef daWaveformXMaxs() As Double, ByRef daWaveformYMins() As Double, ByRef daWaveformYMaxs() As Double, ByRef baWaveformOvertimes() As Boolean, ByRef daReadings() As Double, ByRef daReadings2() As Double, ByRef daReadings3() As Double, ByRef msaImages() As MemoryStream, ByRef iRanges As Integer) As Boolean
        Dim baWaveformData() As Byte = Nothing
        Dim iaWaveformSizeX As Integer
        Dim daTemp() As Double
        Dim drSig As DataRow
        Dim dtSig As DataTable
        Dim iIndex2 As Integer
        Dim iIndex As Integer = 0
        Dim tmpStream As New MemoryStream
        Dim baImageData() As Byte = Nothing
        Try
            iRanges = 0
            If g_Signature Is Nothing Then Return False
            If g_Pin Is Nothing Then Return False
            If m_SignatureForm Is Nothing Then Return False
            Dim sCmd As String
            ' Same scan selection as RemotePinSignatures. Here the rows supply readings, waveform
            ' metadata and pictures instead of packed signature bytes.
            If (Val(m_SignatureForm.m_SeqScanId) > 0) Then
                sCmd = "SELECT * FROM Signatures, ComponentScans, Ranges WHERE Ranges.RangeId = Signatures.RangeId And Ranges.PinId = " & g_Pin.GetId() & " AND Signatures.ScanId = ComponentScans.CompScanId and ComponentScans.SequenceScanId = " & m_SignatureForm.m_SeqScanId.ToString
            Else
                sCmd = "SELECT * FROM Signatures, ComponentScans, Ranges WHERE Ranges.RangeId = Signatures.RangeId And Ranges.PinId = " & g_Pin.GetId() & " AND Signatures.ScanId = ComponentScans.CompScanId and ComponentScans.CompScanId = " & m_SignatureForm.m_CompScanId.ToString
            End If
            dtSig = New DataTable
            g_Signature.ExecuteQuery(sCmd, dtSig)
            If dtSig Is Nothing Then Return False
            If dtSig.Rows Is Nothing Then Return False
            daWaveforms = Nothing
            ' iRanges is the number of signature rows. Each ReDim x(iRanges) makes iRanges + 1
            ' elements, so one slot past the last row stays empty.
            iRanges = dtSig.Rows.Count
            ReDim daReadings(iRanges)
            ReDim daReadings2(iRanges)
            ReDim daReadings3(iRanges)
            ' daWaveforms starts with a single element, index 0. Every waveform is appended after
            ' it, so all waveforms lie end to end starting at index 0.
            ReDim daWaveforms(0)
            ReDim iaWaveformXSizes(iRanges)
            ReDim iaWaveformYSizes(iRanges)
            ReDim daWaveformXMins(iRanges)
            ReDim daWaveformYMins(iRanges)
            ReDim daWaveformXMaxs(iRanges)
            ReDim daWaveformYMaxs(iRanges)
            ReDim baWaveformOvertimes(iRanges)
            ReDim msaImages(iRanges)
            ' iIndex follows the row position, so element i of every per-range array describes the
            ' same signature row.
            For Each drSig In dtSig.Rows
                daReadings(iIndex) = ConvertToDouble(drSig("Reading"))
                daReadings2(iIndex) = ConvertToDouble(drSig("Reading2"))
                daReadings3(iIndex) = ConvertToDouble(drSig("Reading3"))
                baWaveformData = Nothing
                If drSig("Waveform") IsNot DBNull.Value Then baWaveformData = ConvertToByteArray(drSig("Waveform"))
                ' The Waveform blob holds doubles, 8 bytes each. A 32-byte blob gives 4 samples.
                ' The "/" produces a Double that ConvertToInteger turns back into a count.
                If Not baWaveformData Is Nothing Then iaWaveformSizeX = ConvertToInteger(Buffer.ByteLength(baWaveformData) / 8)
                ' These sizes come from the stored WaveformSizeX and WaveformSizeY columns, not
                ' from the blob length computed above.
                iaWaveformXSizes(iIndex) = ConvertToInteger(drSig("WaveformSizeX"))
                iaWaveformYSizes(iIndex) = ConvertToInteger(drSig("WaveformSizeY"))
                daWaveformXMins(iIndex) = ConvertToDouble(drSig("WaveformXMin"))
                daWaveformYMins(iIndex) = ConvertToDouble(drSig("WaveformYMin"))
                daWaveformXMaxs(iIndex) = ConvertToDouble(drSig("WaveformXMax"))
                daWaveformYMaxs(iIndex) = ConvertToDouble(drSig("WaveformYMax"))
                baWaveformOvertimes(iIndex) = ConvertToBoolean(drSig("WaveformOverTime"))
                If Not baWaveformData Is Nothing Then
                    ReDim daTemp(iaWaveformSizeX - 1)
                    Buffer.BlockCopy(baWaveformData, 0, daTemp, 0, Buffer.ByteLength(baWaveformData))
                    ' Append trace: starting at UBound 0, a 4-sample waveform raises UBound to 4
                    ' and fills 0..3. A following 3-sample waveform raises it to 7 and fills 4..6.
                    ' Callers must use the per-range sizes to split the concatenated array.
                    ReDim Preserve daWaveforms(UBound(daWaveforms) + iaWaveformSizeX)
                    For iIndex2 = 0 To iaWaveformSizeX - 1
                        daWaveforms(UBound(daWaveforms) - iaWaveformSizeX + iIndex2) = daTemp(iIndex2)
                    Next iIndex2
                End If
                ' Rows without a picture leave their msaImages slot Nothing.
                If drSig("Picture") IsNot DBNull.Value Then
                    baImageData = ConvertToByteArray(drSig("Picture"))
                    tmpStream = New MemoryStream
                    ' After Write the stream's position is at its end. A reader has to seek back
                    ' to 0 before reading the image.
                    tmpStream.Write(baImageData, 0, baImageData.Length)
                    msaImages(iIndex) = tmpStream
                End If
                iIndex += 1
            Next drSig
            dtSig.Dispose()
            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

    'called from the server to return the results of the last reference scan from the pin scan

    Public Function RemoteExternalReferencePinSignatures(ByRef daWaveforms() As Double, ByRef iaWaveformXSizes() As Integer, ByRef iaWaveformYSizes() As Integer, ByRef daWaveformXMins() As Double, ByRef daWaveformXMaxs() As Double, ByRef daWaveformYMins() As Double, ByRef daWaveformYMaxs() As Double, ByRef baWaveformOvertimes() As Boolean, ByRef daReadings() As Double, ByRef daReadings2() As Double, ByRef daReadings3() As Double, ByRef msaImages() As MemoryStream, ByRef iRanges As Integer) As Boolean
        Dim baWaveformData() As Byte = Nothing
        Dim iaWaveformSizeX As Integer
        Dim daTemp() As Double
        Dim iIndex2 As Integer
        Dim iIndex As Integer = 0
        Dim tmpStream As New MemoryStream
        Dim baImageData() As Byte = Nothing
        Try
            iRanges = 0
            If g_Signature Is Nothing Then Return False
            If g_Pin Is Nothing Then Return False
            If m_SignatureForm Is Nothing Then Return False
            Dim sCmd As String
            ' Same range query as RemoteReferencePinSignatures. Each range's compare min and max
            ' signatures supply the data returned.
            If (Val(m_SignatureForm.m_SeqScanId) > 0) Then
                sCmd = "SELECT * FROM ComponentScans, Signatures, Ranges WHERE Ranges.RangeId = Signatures.RangeId AND Ranges.PinId = " & g_Pin.GetId() & " AND Signatures.ScanId = ComponentScans.CompScanId AND ComponentScans.SequenceScanId = " & m_SignatureForm.m_SeqScanId.ToString
            Else
                sCmd = "SELECT * FROM ComponentScans, Signatures, Ranges WHERE Ranges.RangeId = Signatures.RangeId AND Ranges.PinId = " & g_Pin.GetId() & " AND Signatures.ScanId = ComponentScans.CompScanId AND ComponentScans.CompScanId = " & m_SignatureForm.m_CompScanId.ToString
            End If
            Dim dtRange As DataTable
            Dim drRange As DataRow
            Dim dtCompare As DataTable
            Dim drCompare As DataRow
            dtRange = New DataTable
            g_Signature.ExecuteQuery(sCmd, dtRange)
            If dtRange Is Nothing Then Return False
            If dtRange.Rows Is Nothing Then Return False
            daWaveforms = Nothing
            ' iRanges counts range rows. Every output array is re-dimensioned here, as in
            ' RemoteExternalPinSignatures.
            iRanges = dtRange.Rows.Count
            ReDim daReadings(iRanges)
            ReDim daReadings2(iRanges)
            ReDim daReadings3(iRanges)
            ReDim daWaveforms(0)
            ReDim iaWaveformXSizes(iRanges)
            ReDim iaWaveformYSizes(iRanges)
            ReDim daWaveformXMins(iRanges)
            ReDim daWaveformYMins(iRanges)
            ReDim daWaveformXMaxs(iRanges)
            ReDim daWaveformYMaxs(iRanges)
            ReDim baWaveformOvertimes(iRanges)
            ReDim msaImages(iRanges)
            Dim sigTable As New ClsBase(gDatabaseObject, "Signatures", "SigId")
            For Each drRange In dtRange.Rows
                sCmd = "SELECT * FROM Signatures WHERE SigId = " & ConvertToString(ConvertToLong((drRange("CompareMinSigId")))) & " OR SigId = " & ConvertToString(ConvertToLong((drRange("CompareMaxSigId"))))
                dtCompare = New DataTable
                sigTable.ExecuteQuery(sCmd, dtCompare)
                If dtCompare Is Nothing Then Return False
                If dtCompare.Rows Is Nothing Then Return False
                ' Both compare rows of a range write to the same index, so each per-range slot
                ' keeps the values of the last row returned. Waveforms from both rows are still
                ' appended to daWaveforms.
                For Each drCompare In dtCompare.Rows
                    daReadings(iIndex) = ConvertToDouble(drCompare("Reading"))
                    daReadings2(iIndex) = ConvertToDouble(drCompare("Reading2"))
                    daReadings3(iIndex) = ConvertToDouble(drCompare("Reading3"))
                    baWaveformData = Nothing
                    If drCompare("Waveform") IsNot DBNull.Value Then baWaveformData = ConvertToByteArray(drCompare("Waveform"))
                    If Not baWaveformData Is Nothing Then iaWaveformSizeX = ConvertToInteger(Buffer.ByteLength(baWaveformData) / 8)
                    iaWaveformXSizes(iIndex) = ConvertToInteger(drCompare("WaveformSizeX"))
                    iaWaveformYSizes(iIndex) = ConvertToInteger(drCompare("WaveformSizeY"))
                    daWaveformXMins(iIndex) = ConvertToDouble(drCompare("WaveformXMin"))
                    daWaveformYMins(iIndex) = ConvertToDouble(drCompare("WaveformYMin"))
                    daWaveformXMaxs(iIndex) = ConvertToDouble(drCompare("WaveformXMax"))
                    daWaveformYMaxs(iIndex) = ConvertToDouble(drCompare("WaveformYMax"))
                    baWaveformOvertimes(iIndex) = ConvertToBoolean(drCompare("WaveformOverTime"))

                    If Not baWaveformData Is Nothing Then
                        ReDim daTemp(iaWaveformSizeX - 1)
                        Buffer.BlockCopy(baWaveformData, 0, daTemp, 0, Buffer.ByteLength(baWaveformData))
                        ' Same append scheme as RemoteExternalPinSignatures: samples go directly
                        ' below the enlarged upper bound, leaving one unused trailing element.
                        ReDim Preserve daWaveforms(UBound(daWaveforms) + iaWaveformSizeX)
                        For iIndex2 = 0 To iaWaveformSizeX - 1
                            daWaveforms(UBound(daWaveforms) - iaWaveformSizeX + iIndex2) = daTemp(iIndex2)
                        Next iIndex2
                    End If

                    If drCompare("Picture") IsNot DBNull.Value Then
                        baImageData = ConvertToByteArray(drCompare("Picture"))
                        tmpStream = New MemoryStream
                        tmpStream.Write(baImageData, 0, baImageData.Length)
                        msaImages(iIndex) = tmpStream
                    End If
                Next drCompare
                ' The index moves once per range, after all of that range's compare rows are
                ' processed, keeping slots aligned with range order.
                iIndex += 1
                dtCompare.Dispose()
            Next drRange
            ' The lookup table object and range table are released only when every range has been
            ' processed without an early return.
            sigTable.Dispose(True)
            dtRange.Dispose()
            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Function

    'tells prober form to autoalign, called from the server

    Public Function RemoteProberAlign() As Boolean

        Try
            ' Tab 1 of the prober form is shown so the alignment runs in view. DoAutoAlign's
            ' result is returned directly, and an exception gives the default False.
            m_ProberForm.TabControl.SelectedIndex = 1
            Return m_ProberForm.DoAutoAlign(False)
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Function

#End Region

#End Region

End Class
