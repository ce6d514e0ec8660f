#Region " Imports "

Imports System
Imports System.Threading
Imports Microsoft.Win32
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports System.Data
Imports System.Data.SqlClient

Imports Scripting
Imports HWVDBDatabase
Imports VB = Microsoft.VisualBasic
Imports System.Drawing
Imports VideoGrabberNET4_0
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraRichEdit
Imports DevExpress.Utils

Imports DorrovelCompress.DorrovelCompress


#End Region

Partial Public Class FormTree
    Inherits System.Windows.Forms.Form


    'Module globals.
    'Variables to hold the column's mapping property.
    'Variable to determine how to sort clm
    'Variable to determine how to sort clm
    'Variable to determine how to sort clm
    'Variable to determine how to sort clm

    'Module globals.
    'Variable to hold row's height.

#Region " Windows Form Designer generated code "

#End Region 'Windows Form Designer generated code

#Region " Min/Max Save Signatures "

#Region " Create Merge Signature "

    ''' <summary>
    ''' Fills m_MergeList with one min/max entry per range of a component/net and sets m_ScanIds, in
    ''' four steps: pick the scans, list their ids, find the distinct ranges, then fold each range's
    ''' signature rows into a minimum and a maximum. bSingleStimulus limits the work to one
    ''' stimulus. An exception is shown by DisplayException and leaves the list holding only the
    ''' ranges finished so far.
    ''' </summary>
    Private Sub CreateMergeSignature(ByVal iCompNetId As Long, ByVal bSingleStimulus As Boolean, ByVal sStimulus As String, ByVal sComponentName As String, Optional ByVal bUpdate As Boolean = False)
        Try
            ' These 101-byte arrays are replaced by the results of ConvertToByteArray at the first
            ' merge, and only elements 0 to 99 are ever read.
            Dim arrcSigHigh(100) As Byte
            Dim arrcSigLow(100) As Byte
            Dim arrnSigHigh(100) As Byte
            Dim arrnSigLow(100) As Byte
            Dim arrcSigH() As Byte
            Dim arrcSigV() As Byte
            Dim bDataAdded As Boolean
            Dim nReading As Double
            Dim nReading2 As Double
            Dim nReading3 As Double

            Dim RangeRow As DataRow
            Dim RangeDataRow As DataRow
            RangeDataRow = Nothing
            Dim PinRow As DataRow
            PinRow = Nothing
            Dim ScanRow As DataRow
            Dim dSigN As Double
            Dim dSig3 As Double
            Dim dSig4 As Double
            Dim nWaveForm() As Double
            Dim sSql As String
            Dim Scans As DataTable
            Dim Ranges As DataTable
            Dim SignatureData As DataTable
            Dim lStimulusId As Long

            ' If sStimulus is not a number, TryParse leaves lStimulusId at 0, so the stimulus
            ' filters below then match StimulusId = 0.
            Long.TryParse(sStimulus, lStimulusId)

            ' MinMax = False keeps earlier merge results out of the inputs. Without bUpdate the
            ' scans flagged Compare are merged; with bUpdate the set is the scans flagged Merged
            ' by the last SaveMinMaxSignatures.
            If bSingleStimulus Then
                If bUpdate = False Then
                    sSql = "SELECT CompScanId FROM ComponentScans WHERE CompNetId = " & iCompNetId.ToString & _
                                             " AND StimulusId = " & lStimulusId.ToString & _
                                             " AND MinMax = False" & _
                                             " AND Compare = True"
                Else
                    sSql = "SELECT CompScanId FROM ComponentScans WHERE CompNetId = " & iCompNetId.ToString & _
                                             " AND StimulusId = " & lStimulusId.ToString & _
                                             " AND MinMax = False" & _
                                             " AND Merged = True"
                End If


            Else
                If bUpdate = False Then
                    sSql = "SELECT CompScanId FROM ComponentScans WHERE CompNetId = " & iCompNetId.ToString & _
                                             " AND MinMax = False" & _
                                             " AND Compare = True"
                Else
                    sSql = "SELECT CompScanId FROM ComponentScans WHERE CompNetId = " & iCompNetId.ToString & _
                                             " AND MinMax = False" & _
                                             " AND Merged = True"
                End If


            End If

            Scans = New DataTable
            g_Signature.ExecuteQuery(sSql, Scans)

            ' With no matching scans the method returns here, before m_ScanIds and m_MergeList are
            ' touched, so both keep their earlier contents.
            If Scans.Rows.Count <= 0 Then
                Exit Sub
            End If

            'Add last merged scans together in one string so they can be used for the update after merge has been completed.
            m_ScanIds = Nothing
            ' Example: ids 12, 15 and 20 give "(12", then "(12, 15", then "(12, 15, 20", and the
            ' closing bracket is added after the loop.
            For Each ScanRow In Scans.Rows
                If m_ScanIds Is Nothing Then
                    m_ScanIds = "(" & ConvertToString(ConvertToLong(ScanRow.Item("CompScanId")))
                Else
                    m_ScanIds = m_ScanIds & ", " & ConvertToString(ConvertToLong(ScanRow.Item("CompScanId")))
                End If
            Next
            m_ScanIds = m_ScanIds & ")"

            Scans.Clear()
            Scans.Dispose()

            ' Each call starts from an empty list, so m_MergeList only ever holds the ranges of
            ' the latest merge.
            If Not m_MergeList Is Nothing Then
                m_MergeList.Clear()
            End If
            m_MergeList = New ArrayList

            'Get all of the different Ranges for this NetId/Stimulus Id combination
            If bSingleStimulus Then
                sSql = "SELECT DISTINCT Signatures.RangeId" & _
                           " FROM Signatures, ComponentScans" & _
                           " WHERE Signatures.ScanId = ComponentScans.CompScanId" & _
                           " AND ComponentScans.CompNetId = " & iCompNetId & _
                           " AND ComponentScans.StimulusId = " & lStimulusId.ToString
            Else
                sSql = "SELECT DISTINCT Signatures.RangeId" & _
                            " FROM Signatures, ComponentScans" & _
                            " WHERE Signatures.ScanId = ComponentScans.CompScanId" & _
                            " AND ComponentScans.CompNetId = " & iCompNetId
            End If

            Ranges = New DataTable
            g_Signature.ExecuteQuery(sSql, Ranges)

            For Each RangeRow In Ranges.Rows
                ' The structure is reset to Nothing for each range, so its arrays start as Nothing
                ' and a waveform from the previous range cannot leak into this one.
                Dim MergeSigMinMax As StructMergeSigMinMax
                MergeSigMinMax = Nothing
                Dim msg As String

                ' The status line shows the component name, and adds the pin name and range number
                ' when both lookups succeed.
                msg = "Merging Component/Net: " & sComponentName
                'Show current Pin & Range Number
                If g_Range.GetDataRow(ConvertToString(RangeRow.Item("RangeId")), RangeDataRow) Then
                    If Not RangeRow Is Nothing Then
                        If g_Pin.GetDataRow(ConvertToString(RangeDataRow.Item("PinId")), PinRow) Then
                            If Not PinRow Is Nothing Then
                                msg = msg & " Pin: " & ConvertToString(PinRow.Item("Name")) & " Range: " & ConvertToString(RangeDataRow.Item("RangeNumber"))
                            End If
                        End If
                    End If
                End If
                g_Dorrovel.SetStatusMessage(msg, False)

                ' The first column of the DISTINCT query is RangeId, and it tags the entry so
                ' SaveMergeSignature can write it back.
                MergeSigMinMax.RangeId = ConvertToInteger(RangeRow.Item(0))

                sSql = "SELECT Horizontal, Vertical, Reading, Waveform, Picture, Reading2, Reading3, Reading1Units, Reading2Units, Reading3Units" & _
                           " FROM Signatures WHERE ScanId in " & m_ScanIds & _
                           " AND RangeId = " & ConvertToInteger(RangeRow.Item(0))

                SignatureData = New DataTable
                g_Signature.ExecuteQuery(sSql, SignatureData)

                ' Row 0 seeds both the minimum and the maximum, and every later row is compared
                ' against them.
                If SignatureData.Rows.Count > 0 Then
                    bDataAdded = False
                    'Get Signature data
                    If Not SignatureData.Rows(0).Item("Horizontal") Is DBNull.Value Then
                        ReDim MergeSigMinMax.SigMin.SigH(100)
                        ReDim MergeSigMinMax.SigMin.SigV(100)
                        ReDim MergeSigMinMax.SigMax.SigH(100)
                        ReDim MergeSigMinMax.SigMax.SigV(100)
                        arrcSigHigh = ConvertToByteArray(SignatureData.Rows(0).Item("Horizontal"))
                        arrcSigLow = ConvertToByteArray(SignatureData.Rows(0).Item("Vertical"))
                        arrnSigHigh = ConvertToByteArray(SignatureData.Rows(0).Item("Horizontal"))
                        arrnSigLow = ConvertToByteArray(SignatureData.Rows(0).Item("Vertical"))
                        ' Copying element by element gives SigMin and SigMax their own arrays, so
                        ' a later change to one never shows in the other.
                        For i As Integer = 0 To 99
                            MergeSigMinMax.SigMin.SigH(i) = arrcSigHigh(i)
                            MergeSigMinMax.SigMin.SigV(i) = arrcSigLow(i)
                            MergeSigMinMax.SigMax.SigH(i) = arrnSigHigh(i)
                            MergeSigMinMax.SigMax.SigV(i) = arrnSigLow(i)
                        Next

                        For l As Integer = 1 To SignatureData.Rows.Count - 1
                            arrcSigH = ConvertToByteArray(SignatureData.Rows(l).Item("Horizontal"))
                            arrcSigV = ConvertToByteArray(SignatureData.Rows(l).Item("Vertical"))
                            For m As Integer = 0 To 99
                                ' compute the minimum
                                If Math.Abs(CShort(arrcSigH(m))) < Math.Abs(CShort(MergeSigMinMax.SigMin.SigH(m))) Then
                                    MergeSigMinMax.SigMin.SigH(m) = arrcSigH(m)
                                    MergeSigMinMax.SigMin.SigV(m) = arrcSigV(m)
                                ElseIf Math.Abs(CShort(arrcSigH(m))) > Math.Abs(CShort(MergeSigMinMax.SigMax.SigH(m))) Then
                                    MergeSigMinMax.SigMax.SigH(m) = arrcSigH(m)
                                    MergeSigMinMax.SigMax.SigV(m) = arrcSigV(m)
                                End If
                            Next
                        Next

                        bDataAdded = True
                    End If

                    'Get Reading data
                    nReading = ConvertToDouble(SignatureData.Rows(0).Item("Reading"))
                    MergeSigMinMax.SigMin.Reading = nReading
                    MergeSigMinMax.SigMax.Reading = nReading
                    MergeSigMinMax.SigMin.ReadingUnits = ConvertToString(SignatureData.Rows(0).Item("Reading1Units"))
                    MergeSigMinMax.SigMax.ReadingUnits = ConvertToString(SignatureData.Rows(0).Item("Reading1Units"))
                    For m As Integer = 1 To SignatureData.Rows.Count - 1
                        dSigN = ConvertToDouble(SignatureData.Rows(m).Item("Reading"))
                        If Math.Abs(dSigN) < Math.Abs(MergeSigMinMax.SigMin.Reading) Then
                            MergeSigMinMax.SigMin.Reading = dSigN
                            MergeSigMinMax.SigMin.ReadingUnits = ConvertToString(SignatureData.Rows(m).Item("Reading1Units"))
                        ElseIf Math.Abs(dSigN) > Math.Abs(MergeSigMinMax.SigMax.Reading) Then
                            MergeSigMinMax.SigMax.Reading = dSigN
                            MergeSigMinMax.SigMax.ReadingUnits = ConvertToString(SignatureData.Rows(m).Item("Reading1Units"))
                        End If
                    Next
                    ' This flag is set whatever the readings hold, so every range that returned at
                    ' least one row is added to m_MergeList.
                    bDataAdded = True

                    'Get Reading2 data
                    nReading2 = ConvertToDouble(SignatureData.Rows(0).Item("Reading2"))
                    MergeSigMinMax.SigMin.Reading2 = nReading2
                    MergeSigMinMax.SigMax.Reading2 = nReading2
                    MergeSigMinMax.SigMin.Reading2Units = ConvertToString(SignatureData.Rows(0).Item("Reading2Units"))
                    MergeSigMinMax.SigMax.Reading2Units = ConvertToString(SignatureData.Rows(0).Item("Reading2Units"))
                    For m As Integer = 1 To SignatureData.Rows.Count - 1
                        dSig3 = ConvertToDouble(SignatureData.Rows(m).Item("Reading2"))
                        If Math.Abs(dSig3) < Math.Abs(MergeSigMinMax.SigMin.Reading2) Then
                            MergeSigMinMax.SigMin.Reading2 = dSig3
                            MergeSigMinMax.SigMin.Reading2Units = ConvertToString(SignatureData.Rows(m).Item("Reading2Units"))
                        ElseIf Math.Abs(dSig3) > Math.Abs(MergeSigMinMax.SigMax.Reading2) Then
                            MergeSigMinMax.SigMax.Reading2 = dSig3
                            MergeSigMinMax.SigMax.Reading2Units = ConvertToString(SignatureData.Rows(m).Item("Reading2Units"))
                        End If
                    Next
                    bDataAdded = True

                    'Get Reading3 data
                    nReading3 = ConvertToDouble(SignatureData.Rows(0).Item("Reading3"))
                    MergeSigMinMax.SigMin.Reading3 = nReading3
                    MergeSigMinMax.SigMax.Reading3 = nReading3
                    MergeSigMinMax.SigMin.Reading3Units = ConvertToString(SignatureData.Rows(0).Item("Reading3Units"))
                    MergeSigMinMax.SigMax.Reading3Units = ConvertToString(SignatureData.Rows(0).Item("Reading3Units"))
                    For m As Integer = 1 To SignatureData.Rows.Count - 1
                        dSig4 = ConvertToDouble(SignatureData.Rows(m).Item("Reading3"))
                        If Math.Abs(dSig4) < Math.Abs(MergeSigMinMax.SigMin.Reading3) Then
                            MergeSigMinMax.SigMin.Reading3 = dSig4
                            MergeSigMinMax.SigMin.Reading3Units = ConvertToString(SignatureData.Rows(m).Item("Reading3Units"))
                        ElseIf Math.Abs(dSig4) > Math.Abs(MergeSigMinMax.SigMax.Reading3) Then
                            MergeSigMinMax.SigMax.Reading3 = dSig4
                            MergeSigMinMax.SigMax.Reading3Units = ConvertToString(SignatureData.Rows(m).Item("Reading3Units"))
                        End If
                    Next
                    bDataAdded = True

                    'Get waveform data
                    If Not SignatureData.Rows(0).Item("Waveform") Is DBNull.Value Then

                        Dim arrcWaveform() As Byte
                        arrcWaveform = ConvertToByteArray(SignatureData.Rows(0).Item("Waveform"))
                        ReDim MergeSigMinMax.SigMin.Waveform(ConvertToInteger(Buffer.ByteLength(arrcWaveform) / 8.0))
                        ReDim MergeSigMinMax.SigMax.Waveform(ConvertToInteger(Buffer.ByteLength(arrcWaveform) / 8.0))
                        Buffer.BlockCopy(arrcWaveform, 0, MergeSigMinMax.SigMin.Waveform, 0, Buffer.ByteLength(arrcWaveform))
                        Buffer.BlockCopy(arrcWaveform, 0, MergeSigMinMax.SigMax.Waveform, 0, Buffer.ByteLength(arrcWaveform))

                        For l As Integer = 1 To SignatureData.Rows.Count - 1
                            arrcWaveform = ConvertToByteArray(SignatureData.Rows(l).Item("Waveform"))
                            ReDim nWaveForm(ConvertToInteger(Buffer.ByteLength(arrcWaveform) / 8.0))
                            Buffer.BlockCopy(arrcWaveform, 0, nWaveForm, 0, Buffer.ByteLength(arrcWaveform))
                            For m As Integer = 0 To nWaveForm.Length - 1
                                ' compute the minimum
                                If nWaveForm(m) < MergeSigMinMax.SigMin.Waveform(m) Then
                                    MergeSigMinMax.SigMin.Waveform(m) = nWaveForm(m)
                                ElseIf nWaveForm(m) > MergeSigMinMax.SigMax.Waveform(m) Then
                                    MergeSigMinMax.SigMax.Waveform(m) = nWaveForm(m)
                                End If
                            Next
                        Next
                        bDataAdded = True
                    End If

                    ' Only ranges whose data reached the fold are saved later by
                    ' SaveMinMaxSignatures.
                    If bDataAdded Then
                        m_MergeList.Add(MergeSigMinMax)
                    End If
                End If
                ' The range's data is dropped before the next range is read, so the table is
                ' rebuilt fresh for each RangeId.
                MergeSigMinMax = Nothing
                SignatureData.Clear()
                SignatureData.Dispose()

            Next RangeRow
            Ranges.Clear()
            Ranges.Dispose()

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub


#End Region

#Region " Save Low Signatures "

    ''' <summary>
    ''' Replaces the stored min/max result for one component/net and stimulus with the contents of
    ''' m_MergeList. The order is: delete the old MinMax scans, create the new scan, write two
    ''' signature rows per range, then reset the Merged flags. It relies on CreateMergeSignature
    ''' having just run for the same component/net. lNewSeqScanId, not lSeqScanId, becomes the new
    ''' scan's sequence scan id.
    ''' </summary>
    Private Sub SaveMinMaxSignatures(ByVal lCompNetId As Long, ByVal lStimulusId As Long, ByVal lSeqScanId As Long, ByVal lNewSeqScanId As Long, ByVal dtScanDateTime As Date, ByVal sComponentName As String)
        Dim lScanId As Long = 0
        Dim sSql As String
        Try
            'Delete old MinMax scans
            sSql = "DELETE FROM ComponentScans WHERE CompNetId = " & lCompNetId & " AND MinMax = True AND StimulusId = " & lStimulusId.ToString
            g_Scan.ExecuteNonQuery(sSql, True)

            'Add new MinMax scan
            g_Dorrovel.SetStatusMessage("Creating Merge Scan for " & sComponentName, False)
            lScanId = CreateMergeScan(lCompNetId, lNewSeqScanId, lStimulusId, dtScanDateTime)
            ' A return of 0 is what CreateMergeScan gives after an exception, so nothing further
            ' is written.
            If lScanId = 0 Then Exit Sub

            g_Dorrovel.SetStatusMessage("Saving Merge Signatures for " & sComponentName, False)
            For Each merge As StructMergeSigMinMax In m_MergeList
                SaveMergeSignature(lScanId, merge)
            Next

            'Update the scans used for this merge scan with the merged flag.
            g_Dorrovel.SetStatusMessage("Updating Merged Scans for " & sComponentName, False)
            ' Merged is set on exactly the scans listed in m_ScanIds, and this is the set a later
            ' call with bUpdate = True reads back.
            sSql = "UPDATE ComponentScans SET Merged = True WHERE CompScanId IN " & m_ScanIds & " AND StimulusId = " & lStimulusId.ToString
            g_Scan.ExecuteNonQuery(sSql, False)

            'Update all the scans that were not used for this merge with the merged flag set to false
            g_Dorrovel.SetStatusMessage("Updating Non-Merged Scans for " & sComponentName, False)
            ' Clearing Merged on every other scan of the same component/net and stimulus makes the
            ' flag mark only the scans behind the current result.
            sSql = "UPDATE ComponentScans SET Merged = False WHERE CompScanId Not IN " & m_ScanIds & " AND CompNetId = " & lCompNetId & " AND StimulusId = " & lStimulusId.ToString
            g_Scan.ExecuteNonQuery(sSql, False)

            g_Dorrovel.SetStatusMessage("", False)

        Catch ex As Exception
            DisplayException(ex)
            ' On failure the new scan row is removed by its id. If the failure came before the
            ' scan was created, lScanId is still 0.
            sSql = "DELETE FROM ComponentScans WHERE CompScanId = " & ConvertToString(lScanId)
            g_Scan.ExecuteNonQuery(sSql, True)
        End Try
    End Sub

#Region " Create Min Max Scan "

    ''' <summary>
    ''' Builds the value array for a new ComponentScans row marked as a min/max scan and adds it
    ''' through g_Scan. It returns the value that AddDataRow leaves in Scans, which
    ''' SaveMinMaxSignatures then uses as the scan id of the merge.
    ''' </summary>
    Private Function CreateMergeScan(ByVal lCompNetId As Long, ByVal lSeqScanId As Long, ByVal lStimulusId As Long, ByVal ScanDateTime As Date) As Long

        Try
            Dim Scans As Integer
            Dim Data(15) As Object
            Data(0) = Nothing
            Data(1) = lCompNetId
            Data(2) = lSeqScanId
            Data(3) = lStimulusId
            Data(4) = ScanDateTime
            ' Both text fields are set to the label "Min/Max".
            Data(5) = "Min/Max"
            Data(6) = "Min/Max"
            Data(7) = False
            Data(8) = True
            Data(9) = 0
            Data(10) = 0
            Data(11) = True
            Data(12) = False
            Data(13) = False
            Data(14) = ""
            g_Scan.AddDataRow(Data, Scans)
            Return Scans

        Catch ex As Exception
            DisplayException(ex)
        End Try

        ' Nothing converted to Long is 0, the failure value that SaveMinMaxSignatures checks for.
        Return Nothing
    End Function

#End Region

#Region " Save MinMax Signatures to DataBase "

    ''' <summary>
    ''' Writes one merged range as two Signatures rows under lScanId: the min row first, then the
    ''' max row. The rows differ only in the signature arrays, the waveform bytes, the readings and
    ''' the flags at indexes 8 and 9 (min row True/False, max row False/True). Data is sized from
    ''' the column count but indexes up to 37 are written, so the table needs at least 38 columns or
    ''' the exception is caught before any row is added.
    ''' </summary>
    Private Sub SaveMergeSignature(ByVal lScanId As Long, ByVal m As StructMergeSigMinMax)
        Dim Data() As Object
        Dim Picture() As Byte
        Dim i As Integer
        Dim ColumnCount As Integer

        Try

            g_Signature.GetColumnCount(ColumnCount)

            ReDim Data(ColumnCount - 1)

            Data(0) = Nothing
            Data(1) = lScanId
            Data(2) = m.RangeId
            Data(3) = DBNull.Value
            Data(4) = DBNull.Value
            Data(5) = m.SigMin.SigH
            Data(6) = m.SigMin.SigV
            Data(7) = False
            Data(8) = True
            Data(9) = False
            Data(10) = DBNull.Value
            Data(11) = DBNull.Value
            Data(12) = DBNull.Value
            Data(13) = DBNull.Value
            Data(14) = DBNull.Value
            Data(15) = DBNull.Value
            Data(16) = DBNull.Value
            Data(17) = DBNull.Value
            Data(18) = DBNull.Value
            Data(19) = DBNull.Value
            Data(20) = DBNull.Value
            Data(21) = DBNull.Value
            Data(22) = DBNull.Value

            ' The Double waveform samples are packed back into bytes for the column. A range with
            ' no waveform stores Nothing.
            If Not m.SigMin.Waveform Is Nothing Then
                ReDim Picture(Buffer.ByteLength(m.SigMin.Waveform))
                Buffer.BlockCopy(m.SigMin.Waveform, 0, Picture, 0, Buffer.ByteLength(m.SigMin.Waveform))
            Else
                Picture = Nothing
            End If

            Data(23) = Picture

            Data(24) = DBNull.Value

            Data(25) = m.SigMin.Reading

            Data(26) = m.SigMin.Reading2

            Data(27) = m.SigMin.Reading3

            Data(28) = DBNull.Value
            Data(29) = DBNull.Value
            Data(30) = DBNull.Value
            Data(31) = DBNull.Value
            Data(32) = DBNull.Value
            Data(33) = DBNull.Value
            Data(34) = DBNull.Value
            Data(35) = DBNull.Value
            Data(36) = DBNull.Value
            Data(37) = DBNull.Value

            g_Signature.AddDataRow(Data, i)
            ' The same array is reused, so every field not overwritten here keeps the value
            ' written for the min row.
            Data(5) = m.SigMax.SigH
            Data(6) = m.SigMax.SigV
            Data(8) = False
            Data(9) = True

            If Not m.SigMax.Waveform Is Nothing Then
                ReDim Picture(Buffer.ByteLength(m.SigMax.Waveform))
                Buffer.BlockCopy(m.SigMax.Waveform, 0, Picture, 0, Buffer.ByteLength(m.SigMax.Waveform))
            Else
                Picture = Nothing
            End If

            Data(23) = Picture

            Data(24) = DBNull.Value
            Data(25) = m.SigMax.Reading
            Data(26) = m.SigMax.Reading2
            Data(27) = m.SigMax.Reading3

            g_Signature.AddDataRow(Data, i)
            ' The thread sleeps 5 ms after each pair of rows, so saving 40 ranges adds about 0.2
            ' s.
            System.Threading.Thread.Sleep(5)

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

#End Region

#End Region


#End Region

#Region " Menu Functions "

    ''' <summary>
    ''' Decides whether the current sequence row describes a component rather than a net, by
    ''' comparing its Type column with the first entry of Type. With no sequence, an id of "" or
    ''' "0", no current row, or an exception, it answers True.
    ''' </summary>
    Public Function IsComponent() As Boolean
        Dim CompRow As DataRow
        CompRow = Nothing
        Dim bIsComponent As Boolean
        bIsComponent = True

        Try
            If g_Sequence Is Nothing Then Return True

            Dim SeqId As String
            SeqId = g_Sequence.GetId

            If SeqId = "" Or SeqId = "0" Then Return True

            g_Sequence.GetCurrentDataRow(CompRow)

            If Not CompRow Is Nothing Then
                If ConvertToString(CompRow.Item("Type")) = Type(0) Then
                    bIsComponent = True
                Else
                    bIsComponent = False
                End If
                CompRow = Nothing
            End If
            Return bIsComponent

        Catch ex As Exception
            DisplayException(ex)
        End Try

        Return True

    End Function

    Private Sub ClearAllPinShorts(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub ClearAllComponentShorts(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub ClearAllSequenceShorts(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles the sort menu items. The menu text sets the direction, and the view behind the
    ''' current grid is sorted on the column named in m_ColMappingName. The choice is saved with
    ''' SetRegKey under the grid's Tag, with the component grid split into "Component" or "Net" by
    ''' IsComponent. Example: sorting the range grid on RangeNumber descending saves "RangeNumber
    ''' DESC" and sets m_RangeSortOnRangeNumber.
    ''' </summary>
    Private Sub SortColumn(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim grd As DataGrid
        Dim sTag As String
        Dim dv As DataView
        Dim Mnu As MenuItem
        Dim AddToSort As String

        Try
            grd = GetCurrentDataGrid()
            If Not grd Is Nothing Then
                AddToSort = ""
                Mnu = sender
                dv = grd.DataSource
                ' Any other menu text leaves dv.Sort unchanged and AddToSort empty, so only the
                ' bare column name is saved.
                Select Case Mnu.Text
                    Case "Sort Ascending"
                        dv.Sort = m_ColMappingName & " ASC"
                        AddToSort = " ASC"
                    Case "Sort Descending"
                        dv.Sort = m_ColMappingName & " DESC"
                        AddToSort = " DESC"
                End Select

                'Nede to keep selected row highlighted
                KeepHighlighted()

                sTag = ConvertToString(grd.Tag)
                Select Case sTag
                    Case "Sequence"
                        ' These flags are True only when the grid is sorted on OrderNumber (or on
                        ' RangeNumber for ranges), whatever the direction.
                        m_SequenceSortOnOrderNumber = (m_ColMappingName = "OrderNumber")
                        SetRegKey("Sequence", m_ColMappingName & AddToSort, "Sort", Nothing)
                    Case "Component"
                        If IsComponent() Then
                            m_ComponentSortOnOrderNumber = (m_ColMappingName = "OrderNumber")
                            SetRegKey("Component", m_ColMappingName & AddToSort, "Sort", Nothing)
                        Else
                            m_NetSortOnOrderNumber = (m_ColMappingName = "OrderNumber")
                            SetRegKey("Net", m_ColMappingName & AddToSort, "Sort", Nothing)
                        End If
                    Case "Pin"
                        SetRegKey("Pin", m_ColMappingName & AddToSort, "Sort", Nothing)
                    Case "Range"
                        m_RangeSortOnRangeNumber = (m_ColMappingName = "RangeNumber")
                        SetRegKey("Range", m_ColMappingName & AddToSort, "Sort", Nothing)
                    Case "Scan"
                        SetRegKey("Scan", m_ColMappingName & AddToSort, "Sort", Nothing)
                End Select
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles the find menu item. It opens FormFindText titled after the current grid and, on OK,
    ''' passes the typed text to the select-by-name routine for that grid. The component grid uses
    ''' IsComponent to choose between a component search and a net search.
    ''' </summary>
    Private Sub Find(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim grd As DataGrid
        Dim sTag As String
        Dim dv As DataView
        Dim FindDialog As FormFindText
        Dim MyDialogResult As DialogResult
        Dim Mnu As MenuItem
        Dim AddToSort As String

        Try
            grd = GetCurrentDataGrid()
            If Not grd Is Nothing Then
                AddToSort = ""
                Mnu = sender
                dv = grd.DataSource
                FindDialog = New FormFindText()
                sTag = ConvertToString(grd.Tag)
                ' Range and Scan tabs have no case here, so the dialog is created and disposed
                ' without being shown.
                Select Case sTag
                    Case "Sequence"
                        FindDialog.Text = "Find Sequence"
                        MyDialogResult = ShowModalDialog(FindDialog, False)
                        If MyDialogResult = DialogResult.OK Then
                            SeqSelectByName(FindDialog.txtFind.Text)
                        End If
                    Case "Component"
                        If IsComponent() Then
                            FindDialog.Text = "Find Component"
                            MyDialogResult = ShowModalDialog(FindDialog, False)
                            If MyDialogResult = DialogResult.OK Then
                                ComponentSelectByName(FindDialog.txtFind.Text)
                            End If
                        Else
                            FindDialog.Text = "Find Net"
                            MyDialogResult = ShowModalDialog(FindDialog, False)
                            If MyDialogResult = DialogResult.OK Then
                                NetSelectByName(FindDialog.txtFind.Text)
                            End If
                        End If
                    Case "Pin"
                        FindDialog.Text = "Find Pin"
                        MyDialogResult = ShowModalDialog(FindDialog, False)
                        If MyDialogResult = DialogResult.OK Then
                            PinSelectByName(FindDialog.txtFind.Text)
                        End If
                End Select

                FindDialog.Dispose()

            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Delegates to ComponentSelectNoTeach and shows any exception instead of letting it reach the
    ''' menu.
    ''' </summary>
    Private Sub FindNoTeach(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            'Sequence indicates the program wants to select a component to teach
            'For a net teaching there is a separate function.
            ComponentSelectNoTeach()

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Function GetCurrentDataGrid() As DataGrid
        Select Case TabControl.SelectedIndex
            Case 0
                Return dgSequence
            Case 1
                Return dgComponent
            Case 2
                Return dgPin
            Case 3
                Return dgRange
            Case 4
                Return dgScan
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Returns the global data object behind the current tab, using the same index mapping as
    ''' GetCurrentDataGrid.
    ''' </summary>
    Private Function GetCurrentDataClass() As ClsBase
        Select Case TabControl.SelectedIndex
            Case 0
                Return g_Sequence
            Case 1
                Return g_Component
            Case 2
                Return g_Pin
            Case 3
                Return g_Range
            Case 4
                Return g_Scan
            Case Else
                Return Nothing
        End Select
    End Function

#End Region

End Class
