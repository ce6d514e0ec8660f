Imports System.Runtime.Remoting.Messaging
Imports DorrovelAppDLL
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports DorrovelAppRTCASS
Imports DorrovelCompress
Imports HWVDBDatabase
Imports System.Data

Partial Public Class FormSignature
    Inherits Form

#Region " External Functions "

    ' Process the Troublesheet using the External Function.
    Private Function ProcessExternalTroublesheet(ByVal dtScanDateTime As DateTime, ByVal SeqScanId As String, ByVal CompScanId As String) As Double

        ' The four DataTables are created fresh for each stimulus and released once the stages
        ' that read them are finished. They start as Nothing so that no table carries over between
        ' stimuli or into the Catch path.
        Dim TroublesheetInfoDataTable As DataTable = Nothing
        Dim PinInfoDataTable As DataTable = Nothing
        Dim CompInfoDataTable As DataTable = Nothing
        Dim SeqInfoDataTable As DataTable = Nothing
        Dim StimInfoDataTable As DataTable = Nothing
        ' TotalErrors is the value returned. Every early exit and failure path sets it to -1. The
        ' external function's result can set it to 0, to a large positive value, or to the total
        ' from UpdateExternalTroublesheet.
        Dim TotalErrors As Double = 0
        ' TestErrors holds the total that UpdateExternalTroublesheet reports for a single
        ' stimulus. It is reset to -1 at the start of each stimulus pass, before any query runs.
        Dim TestErrors As Double
        ' CurExternalNumber selects which loaded external function is used. It is passed to every
        ' g_External call and is also used to filter the SequenceExternals, ComponentExternals and
        ' PinExternals rows.
        Dim CurExternalNumber As Integer
        ' StimulusId is used twice. It first holds each candidate id read from the stimulus query,
        ' and later holds the id being processed in the main loop.
        Dim StimulusId As Integer

        ' Every query, the external call and the update sit inside this Try. Any exception skips
        ' straight to DisplayException, then clears the status message and returns -1.
        Try

            ' Make sure there are external functions loaded.
            If (g_External Is Nothing = False) Then

                ' Get the Next external Number to process.
                CurExternalNumber = GetScanSystemNumber(dtScanDateTime, SeqScanId, CompScanId)
                ' GetScanSystemNumber must return a positive number for any work to happen. If it
                ' returns zero or a negative number, the function goes to the Else branch that
                ' returns -1.
                If (CurExternalNumber > 0) Then

                    ' Each stage writes a status message through g_Dorrovel, and the message is
                    ' cleared before every return. This lets the user see which stimulus and which
                    ' step is running.
                    g_Dorrovel.SetStatusMessage("Find Stimulus", False)

                    ' Get the list of stimuli used in this scan. Scan and Compare might
                    ' use a different number of Stimuli. (left or right probe only scans, etc.)
                    Dim m_Query As String = "SELECT DISTINCT ComponentScans.StimulusId " _
                                & "FROM Components INNER JOIN Pins ON Components.CompNetId = Pins.CompNetId " _
                                & "INNER JOIN Ranges ON Pins.PinId = Ranges.PinId INNER JOIN ComponentScans " _
                                & "ON Components.CompNetId = ComponentScans.CompNetId " _
                                & "INNER JOIN Signatures ON ComponentScans.CompScanId = Signatures.ScanId " _
                                & "AND Ranges.RangeId = Signatures.RangeId " _
                                & "WHERE Components.SeqId = " & g_Sequence.GetId()

                    ' The DISTINCT stimulus query runs through g_Scan. It covers only stimuli that
                    ' have signatures joined through pins and ranges for the current sequence, so
                    ' a stimulus with no signature rows is never processed.
                    StimInfoDataTable = New DataTable()
                    If (g_Scan.ExecuteQuery(m_Query, StimInfoDataTable) = True) Then

                        ' If this test passes, the user sees a message, the status is cleared and
                        ' -1 is returned at once, before any stimulus loop starts.
                        If (StimInfoDataTable Is Nothing) Then
                            DisplayMessage("There are no Stimuli, Troublesheet can not be created.", MsgBoxStyle.OkOnly, "Merge All", False)
                            g_Dorrovel.SetStatusMessage("", False)
                            Return -1
                        End If

                        ' StimInfoDataRow is declared outside the loop because the For Each below
                        ' names it, and the Next statement refers to it again.
                        Dim StimInfoDataRow As DataRow

                        ' Get the number of Stimuli.
                        Dim StimulusListCount As Integer = 0
                        ' Declaring the array with bound -1 gives an empty array, so
                        ' StimulusList.Length is 0 when no row qualifies. Each accepted id then
                        ' grows the array by one element through ReDim Preserve.
                        Dim StimulusList(-1) As Integer

                        ' Create StimulusList.
                        For Each StimInfoDataRow In StimInfoDataTable.Rows

                            ' Only ids above zero are kept. For example, DISTINCT rows with ids 0,
                            ' 2 and 5 give StimulusList {2, 5}, and StimulusListCount ends at 2.
                            StimulusId = ConvertToInteger(StimInfoDataRow("StimulusId"))
                            If (StimulusId > 0) Then
                                ' ReDim Preserve to index StimulusListCount makes the array
                                ' StimulusListCount + 1 long. The new last slot is exactly where
                                ' the following line writes.
                                ReDim Preserve StimulusList(StimulusListCount)
                                ' This reads and converts the same column again rather than
                                ' reusing StimulusId. It stores the same value that passed the
                                ' check above.
                                StimulusList(StimulusListCount) = ConvertToInteger(StimInfoDataRow("StimulusId"))
                                ' StimulusListCount always equals the number of ids stored so far,
                                ' which keeps it in step with the array length.
                                StimulusListCount += 1
                            End If

                        Next StimInfoDataRow

                        ' Get the number of Stimulus.
                        Dim StimulusCount As Integer = StimulusList.Length

                        ' The stimulus table is cleared and released before the loop. From here on
                        ' only the integer ids in StimulusList are needed.
                        StimInfoDataTable.Clear()
                        StimInfoDataTable.Dispose()
                        StimInfoDataTable = Nothing

                        ' If no stimulus id above zero was found, nothing is processed and the
                        ' function returns -1 through the Else branch further down.
                        If (StimulusCount > 0) Then

                            ' TotalErrors starts at -1, the lowest total UpdateExternalTroublesheet
                            ' returns, so the update totals of all stimuli are compared with each
                            ' other, and a stimulus that reaches no result leaves -1.
                            TotalErrors = -1

                            ' StimulusListCount is reused as the loop index, so the count it held
                            ' during list building is no longer kept. The loop runs once per
                            ' stored id, in the order the query returned them.
                            For StimulusListCount = 0 To StimulusCount - 1

                                ' Get the error total.
                                TestErrors = -1

                                ' Get the current Stimulus ID.
                                StimulusId = StimulusList(StimulusListCount)

                                ' The stimulus id is included in the status text so the user can
                                ' follow progress through a multi-stimulus scan.
                                g_Dorrovel.SetStatusMessage("Get Troublesheet Information for Stimulus " & StimulusId.ToString, False)

                                ' Get the Troublesheet Information.
                                If ConvertToLong(SeqScanId) > 0 Then
                                    ' Four versions of the troublesheet query exist. A positive
                                    ' SeqScanId selects rows by ComponentScans.SequenceScanId;
                                    ' otherwise rows are selected by CompScanId. GetMergeOnlyMin
                                    ' narrows the MinMax reference rows to signatures flagged
                                    ' SigMin. All four also include every MinMax row for the
                                    ' stimulus and sequence.
                                    If (g_External.GetMergeOnlyMin(CurExternalNumber) = True) Then
                                        ' This sequence-scan variant also returns
                                        ' Signatures.SigId, CompareMinSigId and CompareMaxSigId.
                                        ' The two CompScanId variants below leave these three
                                        ' columns out, so code reading the table must not expect
                                        ' them in every case.
                                        m_Query = "SELECT Ranges.*, ComponentScans.ScanDateTime, ComponentScans.StimulusId, Components.CompNetId, " _
                                                   & "Components.Grid, Signatures.Reading, Signatures.Waveform, " _
                                                   & "Pins.Z1X, Pins.Z1Y, Pins.Z1Z, ComponentScans.CompStatus, " _
                                                   & "Signatures.Status, Pins.PinNumber, Signatures.Deviation, " _
                                                   & "Signatures.Area, Signatures.PinArea, ComponentScans.CompDeviation, ComponentScans.CompArea, Components.Name, SequenceStimuli.StimulusName, ComponentScans.MinMax, " _
                                                   & "Signatures.SigId, Signatures.CompareMinSigId, Signatures.CompareMaxSigId " _
                                                   & "FROM Components INNER JOIN Pins ON Components.CompNetId = Pins.CompNetId " _
                                                   & "INNER JOIN Ranges ON Pins.PinId = Ranges.PinId " _
                                                   & "INNER JOIN ComponentScans ON Components.CompNetId = ComponentScans.CompNetId " _
                                                   & "INNER JOIN SequenceStimuli ON ComponentScans.StimulusId = SequenceStimuli.StimulusId " _
                                                   & "INNER JOIN Signatures ON ComponentScans.CompScanId = Signatures.ScanId " _
                                                   & "AND Ranges.RangeId = Signatures.RangeId " _
                                                   & "WHERE ComponentScans.StimulusId = " & StimulusId _
                                                   & " AND ((ComponentScans.SequenceScanId = " & SeqScanId _
                                                   & ") OR (ComponentScans.MinMax = True AND Signatures.SigMin = True)) AND Components.SeqId = " & g_Sequence.GetId() _
                                                   & " ORDER BY ComponentScans.MinMax ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                                    Else
                                        ' This is the same as the query above except that every
                                        ' MinMax component scan is included, not only those whose
                                        ' signatures have SigMin set.
                                        m_Query = "SELECT Ranges.*, ComponentScans.ScanDateTime, ComponentScans.StimulusId, Components.CompNetId, " _
                                                   & "Components.Grid, Signatures.Reading, Signatures.Waveform, " _
                                                   & "Pins.Z1X, Pins.Z1Y, Pins.Z1Z, ComponentScans.CompStatus, " _
                                                   & "Signatures.Status, Pins.PinNumber, Signatures.Deviation, " _
                                                   & "Signatures.Area, Signatures.PinArea, ComponentScans.CompDeviation, ComponentScans.CompArea, Components.Name, SequenceStimuli.StimulusName, ComponentScans.MinMax, " _
                                                   & "Signatures.SigId, Signatures.CompareMinSigId, Signatures.CompareMaxSigId " _
                                                   & "FROM Components INNER JOIN Pins ON Components.CompNetId = Pins.CompNetId " _
                                                   & "INNER JOIN Ranges ON Pins.PinId = Ranges.PinId " _
                                                   & "INNER JOIN ComponentScans ON Components.CompNetId = ComponentScans.CompNetId " _
                                                   & "INNER JOIN SequenceStimuli ON ComponentScans.StimulusId = SequenceStimuli.StimulusId " _
                                                   & "INNER JOIN Signatures ON ComponentScans.CompScanId = Signatures.ScanId " _
                                                   & "AND Ranges.RangeId = Signatures.RangeId " _
                                                   & "WHERE ComponentScans.StimulusId = " & StimulusId _
                                                   & " AND ((ComponentScans.SequenceScanId = " & SeqScanId _
                                                   & ") OR (ComponentScans.MinMax = True)) AND Components.SeqId = " & g_Sequence.GetId() _
                                                   & " ORDER BY ComponentScans.MinMax ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                                    End If
                                Else
                                    ' In the single-component-scan case, the rows belong to
                                    ' CompScanId rather than to a whole sequence scan. MinMax
                                    ' reference rows are still limited to SigMin signatures here.
                                    If (g_External.GetMergeOnlyMin(CurExternalNumber) = True) Then
                                        m_Query = "SELECT Ranges.*, ComponentScans.ScanDateTime, ComponentScans.StimulusId, Components.CompNetId, " _
                                                    & "Components.Grid, Signatures.Reading, Signatures.Waveform, " _
                                                    & "Pins.Z1X, Pins.Z1Y, Pins.Z1Z, ComponentScans.CompStatus, " _
                                                    & "Signatures.Status, Pins.PinNumber, Signatures.Deviation, " _
                                                    & "Signatures.Area, Signatures.PinArea, ComponentScans.CompDeviation, ComponentScans.CompArea, Components.Name, SequenceStimuli.StimulusName, ComponentScans.MinMax " _
                                                    & "FROM Components INNER JOIN Pins ON Components.CompNetId = Pins.CompNetId " _
                                                    & "INNER JOIN Ranges ON Pins.PinId = Ranges.PinId " _
                                                    & "INNER JOIN ComponentScans ON Components.CompNetId = ComponentScans.CompNetId " _
                                                    & "INNER JOIN SequenceStimuli ON ComponentScans.StimulusId = SequenceStimuli.StimulusId " _
                                                    & "INNER JOIN Signatures ON ComponentScans.CompScanId = Signatures.ScanId " _
                                                    & "AND Ranges.RangeId = Signatures.RangeId " _
                                                    & "WHERE ComponentScans.StimulusId = " & StimulusId _
                                                    & " AND ((ComponentScans.CompScanId = " & CompScanId _
                                                    & ") OR (ComponentScans.MinMax = True AND Signatures.SigMin = True)) AND Components.SeqId = " & g_Sequence.GetId() _
                                                    & " ORDER BY ComponentScans.MinMax ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                                    Else
                                        ' This is the CompScanId variant that keeps all MinMax
                                        ' rows. Like the query above, it omits the SigId and
                                        ' CompareMin/MaxSigId columns.
                                        m_Query = "SELECT Ranges.*, ComponentScans.ScanDateTime, ComponentScans.StimulusId, Components.CompNetId, " _
                                                       & "Components.Grid, Signatures.Reading, Signatures.Waveform, " _
                                                       & "Pins.Z1X, Pins.Z1Y, Pins.Z1Z, ComponentScans.CompStatus, " _
                                                       & "Signatures.Status, Pins.PinNumber, Signatures.Deviation, " _
                                                       & "Signatures.Area, Signatures.PinArea, ComponentScans.CompDeviation, ComponentScans.CompArea, Components.Name, SequenceStimuli.StimulusName, ComponentScans.MinMax " _
                                                       & "FROM Components INNER JOIN Pins ON Components.CompNetId = Pins.CompNetId " _
                                                       & "INNER JOIN Ranges ON Pins.PinId = Ranges.PinId " _
                                                       & "INNER JOIN ComponentScans ON Components.CompNetId = ComponentScans.CompNetId " _
                                                       & "INNER JOIN SequenceStimuli ON ComponentScans.StimulusId = SequenceStimuli.StimulusId " _
                                                       & "INNER JOIN Signatures ON ComponentScans.CompScanId = Signatures.ScanId " _
                                                       & "AND Ranges.RangeId = Signatures.RangeId " _
                                                       & "WHERE ComponentScans.StimulusId = " & StimulusId _
                                                       & " AND ((ComponentScans.CompScanId = " & CompScanId _
                                                       & ") OR (ComponentScans.MinMax = True)) AND Components.SeqId = " & g_Sequence.GetId() _
                                                       & " ORDER BY ComponentScans.MinMax ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                                    End If
                                End If

                                ' The troublesheet rows are loaded through g_Signature. If
                                ' ExecuteQuery returns False, this stimulus sets TotalErrors to -1
                                ' and the loop moves on to the next id.
                                TroublesheetInfoDataTable = New DataTable()
                                If (g_Signature.ExecuteQuery(m_Query, TroublesheetInfoDataTable) = True) Then

                                    ' When GetOnlyCompareMerges is True for this external function,
                                    ' a troublesheet is processed only if at least one loaded
                                    ' row has MinMax = True. This is checked with DataTable.Select
                                    ' over the rows already in memory.
                                    Dim TroubleSheetValid As Boolean = True
                                    If (g_External.GetOnlyCompareMerges(CurExternalNumber) = True) Then
                                        If TroublesheetInfoDataTable.Select("MinMax = True").Length = 0 Then
                                            TroubleSheetValid = False
                                        End If
                                    Else
                                        ' If GetOnlyCompareMerges is False, the sheet is marked
                                        ' valid regardless of its rows.
                                        TroubleSheetValid = True
                                    End If

                                    If (TroubleSheetValid = True) Then

                                        ' The following three queries apply the same stimulus,
                                        ' scan and MinMax filters and the same ORDER BY as the
                                        ' troublesheet query. This keeps their rows in the same
                                        ' order as the troublesheet rows.
                                        g_Dorrovel.SetStatusMessage("Get Sequence External Information for Stimulus " & StimulusId.ToString, False)

                                        ' Get the Seq External Information.
                                        If ConvertToLong(SeqScanId) > 0 Then
                                            If (g_External.GetMergeOnlyMin(CurExternalNumber) = True) Then
                                                ' SequenceExternals is joined only through
                                                ' Components.SeqId, and there is no DISTINCT. The
                                                ' same sequence external row therefore comes back
                                                ' once for every signature row that matches the
                                                ' filters, restricted to the current ExternalNumber.
                                                m_Query = "SELECT SequenceExternals.* FROM Components INNER JOIN Pins ON Components.CompNetId = Pins.CompNetId " _
                                                        & "INNER JOIN Ranges ON Pins.PinId = Ranges.PinId " _
                                                        & "INNER JOIN ComponentScans ON Components.CompNetId = ComponentScans.CompNetId " _
                                                        & "INNER JOIN Signatures ON ComponentScans.CompScanId = Signatures.ScanId " _
                                                        & "AND Ranges.RangeId = Signatures.RangeId " _
                                                        & "INNER JOIN SequenceExternals ON Components.SeqId = SequenceExternals.SeqId " _
                                                        & "WHERE ComponentScans.StimulusId = " & StimulusId _
                                                        & " AND (ComponentScans.SequenceScanId = " & SeqScanId & " OR (ComponentScans.MinMax = True AND Signatures.SigMin = True)) AND Components.SeqId = " & g_Sequence.GetId() _
                                                        & " AND SequenceExternals.ExternalNumber = " & CurExternalNumber.ToString _
                                                        & "  ORDER BY ComponentScans.MinMax ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                                            Else
                                                ' This is the sequence-scan variant without the
                                                ' SigMin restriction on MinMax rows. It matches the
                                                ' troublesheet query built in the same branch.
                                                m_Query = "SELECT SequenceExternals.* FROM Components INNER JOIN Pins ON Components.CompNetId = Pins.CompNetId " _
                                                        & "INNER JOIN Ranges ON Pins.PinId = Ranges.PinId " _
                                                        & "INNER JOIN ComponentScans ON Components.CompNetId = ComponentScans.CompNetId " _
                                                        & "INNER JOIN Signatures ON ComponentScans.CompScanId = Signatures.ScanId " _
                                                        & "AND Ranges.RangeId = Signatures.RangeId " _
                                                        & "INNER JOIN SequenceExternals ON Components.SeqId = SequenceExternals.SeqId " _
                                                        & "WHERE ComponentScans.StimulusId = " & StimulusId _
                                                        & " AND (ComponentScans.SequenceScanId = " & SeqScanId & " OR (ComponentScans.MinMax = True)) AND Components.SeqId = " & g_Sequence.GetId() _
                                                        & " AND SequenceExternals.ExternalNumber = " & CurExternalNumber.ToString _
                                                        & "  ORDER BY ComponentScans.MinMax ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                                            End If
                                        Else
                                            If (g_External.GetMergeOnlyMin(CurExternalNumber) = True) Then
                                                ' This is the CompScanId variant with MinMax rows
                                                ' limited to SigMin signatures. Its filter must stay
                                                ' identical to the troublesheet query for this
                                                ' branch so the two row sets stay in line.
                                                m_Query = "SELECT SequenceExternals.* FROM Components INNER JOIN Pins ON Components.CompNetId = Pins.CompNetId " _
                                                        & "INNER JOIN Ranges ON Pins.PinId = Ranges.PinId " _
                                                        & "INNER JOIN ComponentScans ON Components.CompNetId = ComponentScans.CompNetId " _
                                                        & "INNER JOIN Signatures ON ComponentScans.CompScanId = Signatures.ScanId " _
                                                        & "AND Ranges.RangeId = Signatures.RangeId " _
                                                        & "INNER JOIN SequenceExternals ON Components.SeqId = SequenceExternals.SeqId " _
                                                        & "WHERE ComponentScans.StimulusId = " & StimulusId _
                                                        & " AND (ComponentScans.CompScanId = " & CompScanId & " OR (ComponentScans.MinMax = True AND Signatures.SigMin = True)) AND Components.SeqId = " & g_Sequence.GetId() _
                                                        & " AND SequenceExternals.ExternalNumber = " & CurExternalNumber.ToString _
                                                        & "  ORDER BY ComponentScans.MinMax ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                                            Else
                                                ' This is the CompScanId variant that keeps all
                                                ' MinMax rows, mirroring the last troublesheet
                                                ' query.
                                                m_Query = "SELECT SequenceExternals.* FROM Components INNER JOIN Pins ON Components.CompNetId = Pins.CompNetId " _
                                                        & "INNER JOIN Ranges ON Pins.PinId = Ranges.PinId " _
                                                        & "INNER JOIN ComponentScans ON Components.CompNetId = ComponentScans.CompNetId " _
                                                        & "INNER JOIN Signatures ON ComponentScans.CompScanId = Signatures.ScanId " _
                                                        & "AND Ranges.RangeId = Signatures.RangeId " _
                                                        & "INNER JOIN SequenceExternals ON Components.SeqId = SequenceExternals.SeqId " _
                                                        & "WHERE ComponentScans.StimulusId = " & StimulusId _
                                                        & " AND (ComponentScans.CompScanId = " & CompScanId & " OR (ComponentScans.MinMax = True)) AND Components.SeqId = " & g_Sequence.GetId() _
                                                        & " AND SequenceExternals.ExternalNumber = " & CurExternalNumber.ToString _
                                                        & "  ORDER BY ComponentScans.MinMax ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                                            End If
                                        End If

                                        ' g_SeqExternal runs the query. The component and pin
                                        ' stages below are attempted only if it returns True.
                                        SeqInfoDataTable = New DataTable()
                                        If (g_SeqExternal.ExecuteQuery(m_Query, SeqInfoDataTable) = True) Then

                                            g_Dorrovel.SetStatusMessage("Get Component External Information for Stimulus " & StimulusId.ToString, False)

                                            ' Get the Component External Information.
                                            If ConvertToLong(SeqScanId) > 0 Then
                                                If (g_External.GetMergeOnlyMin(CurExternalNumber) = True) Then
                                                    ' The comma-separated FROM list joins the tables
                                                    ' through conditions in the WHERE clause, which
                                                    ' gives the same result as inner joins.
                                                    ' ComponentExternals rows are matched on CompNetId
                                                    ' and ExternalNumber, and repeat once per matching
                                                    ' signature row.
                                                    m_Query = "SELECT ComponentExternals.* FROM Signatures, Components, Pins, Ranges, ComponentScans, ComponentExternals " _
                                                            & "WHERE Signatures.ScanId = ComponentScans.CompScanId AND Ranges.RangeId = Signatures.RangeId AND Pins.PinId = Ranges.PinId AND Components.CompNetId = ComponentExternals.CompNetId AND Components.CompNetId = Pins.CompNetId AND ComponentScans.StimulusId = " & StimulusId _
                                                            & " AND (ComponentScans.SequenceScanId = " & SeqScanId & " OR (ComponentScans.MinMax = True AND Signatures.SigMin = True)) AND Components.SeqId = " & g_Sequence.GetId() _
                                                            & " AND ComponentExternals.ExternalNumber = " & CurExternalNumber.ToString _
                                                            & "  ORDER BY ComponentScans.MinMax ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                                                Else
                                                    ' The same component external query, but every
                                                    ' MinMax scan is included rather than only SigMin
                                                    ' signatures.
                                                    m_Query = "SELECT ComponentExternals.* FROM Signatures, Components, Pins, Ranges, ComponentScans, ComponentExternals " _
                                                            & "WHERE Signatures.ScanId = ComponentScans.CompScanId AND Ranges.RangeId = Signatures.RangeId AND Pins.PinId = Ranges.PinId AND Components.CompNetId = ComponentExternals.CompNetId AND Components.CompNetId = Pins.CompNetId AND ComponentScans.StimulusId = " & StimulusId _
                                                            & " AND (ComponentScans.SequenceScanId = " & SeqScanId & " OR (ComponentScans.MinMax = True)) AND Components.SeqId = " & g_Sequence.GetId() _
                                                            & " AND ComponentExternals.ExternalNumber = " & CurExternalNumber.ToString _
                                                            & "  ORDER BY ComponentScans.MinMax ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                                                End If
                                            Else
                                                If (g_External.GetMergeOnlyMin(CurExternalNumber) = True) Then
                                                    ' CompScanId form with the SigMin restriction. Its
                                                    ' scan filter mirrors the troublesheet query chosen
                                                    ' in the same branch.
                                                    m_Query = "SELECT ComponentExternals.* FROM Signatures, Components, Pins, Ranges, ComponentScans, ComponentExternals " _
                                                            & "WHERE Signatures.ScanId = ComponentScans.CompScanId AND Ranges.RangeId = Signatures.RangeId AND Pins.PinId = Ranges.PinId AND Components.CompNetId = ComponentExternals.CompNetId AND Components.CompNetId = Pins.CompNetId AND ComponentScans.StimulusId = " & StimulusId _
                                                            & " AND (ComponentScans.CompScanId = " & CompScanId & " OR (ComponentScans.MinMax = True AND Signatures.SigMin = True)) AND Components.SeqId = " & g_Sequence.GetId() _
                                                            & " AND ComponentExternals.ExternalNumber = " & CurExternalNumber.ToString _
                                                            & "  ORDER BY ComponentScans.MinMax ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                                                Else
                                                    ' CompScanId form with every MinMax scan included,
                                                    ' matching the last troublesheet variant.
                                                    m_Query = "SELECT ComponentExternals.* FROM Signatures, Components, Pins, Ranges, ComponentScans, ComponentExternals " _
                                                            & "WHERE Signatures.ScanId = ComponentScans.CompScanId AND Ranges.RangeId = Signatures.RangeId AND Pins.PinId = Ranges.PinId AND Components.CompNetId = ComponentExternals.CompNetId AND Components.CompNetId = Pins.CompNetId AND ComponentScans.StimulusId = " & StimulusId _
                                                            & " AND (ComponentScans.CompScanId = " & CompScanId & " OR (ComponentScans.MinMax = True)) AND Components.SeqId = " & g_Sequence.GetId() _
                                                            & " AND ComponentExternals.ExternalNumber = " & CurExternalNumber.ToString _
                                                            & "  ORDER BY ComponentScans.MinMax ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                                                End If
                                            End If

                                            ' g_CompExternal runs the component query. The pin
                                            ' stage runs only if it returns True.
                                            CompInfoDataTable = New DataTable()
                                            If (g_CompExternal.ExecuteQuery(m_Query, CompInfoDataTable) = True) Then

                                                g_Dorrovel.SetStatusMessage("Get Pin External Information for Stimulus " & StimulusId.ToString, False)

                                                ' Get the Pin External Information.
                                                If ConvertToLong(SeqScanId) > 0 Then
                                                    If (g_External.GetMergeOnlyMin(CurExternalNumber) = True) Then
                                                        ' PinExternals is matched through Pins.PinId and
                                                        ' filtered by ExternalNumber. It keeps the same
                                                        ' stimulus, scan, MinMax and sequence conditions as
                                                        ' the earlier queries.
                                                        m_Query = "SELECT PinExternals.* FROM Signatures, Components, Pins, Ranges, ComponentScans, PinExternals " _
                                                                & "WHERE Signatures.ScanId = ComponentScans.CompScanId AND Ranges.RangeId = Signatures.RangeId AND Pins.PinId = PinExternals.PinId AND Pins.PinId = Ranges.PinId AND ComponentScans.StimulusId = " & StimulusId _
                                                                & " AND Components.CompNetId = Pins.CompNetId AND (ComponentScans.SequenceScanId = " & SeqScanId & " OR (ComponentScans.MinMax = True AND Signatures.SigMin = True)) AND Components.SeqId = " & g_Sequence.GetId() _
                                                                & " AND PinExternals.ExternalNumber = " & CurExternalNumber.ToString _
                                                                & "  ORDER BY ComponentScans.MinMax ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                                                    Else
                                                        ' Sequence-scan pin query with every MinMax scan
                                                        ' included rather than only SigMin signatures.
                                                        m_Query = "SELECT PinExternals.* FROM Signatures, Components, Pins, Ranges, ComponentScans, PinExternals " _
                                                                & "WHERE Signatures.ScanId = ComponentScans.CompScanId AND Ranges.RangeId = Signatures.RangeId AND Pins.PinId = PinExternals.PinId AND Pins.PinId = Ranges.PinId AND ComponentScans.StimulusId = " & StimulusId _
                                                                & " AND Components.CompNetId = Pins.CompNetId AND (ComponentScans.SequenceScanId = " & SeqScanId & " OR (ComponentScans.MinMax = True)) AND Components.SeqId = " & g_Sequence.GetId() _
                                                                & " AND PinExternals.ExternalNumber = " & CurExternalNumber.ToString _
                                                                & "  ORDER BY ComponentScans.MinMax ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                                                    End If
                                                Else
                                                    If (g_External.GetMergeOnlyMin(CurExternalNumber) = True) Then
                                                        ' CompScanId pin query restricted to SigMin
                                                        ' signatures on the MinMax rows.
                                                        m_Query = "SELECT PinExternals.* FROM Signatures, Components, Pins, Ranges, ComponentScans, PinExternals " _
                                                                & "WHERE Signatures.ScanId = ComponentScans.CompScanId AND Ranges.RangeId = Signatures.RangeId AND Pins.PinId = PinExternals.PinId AND Pins.PinId = Ranges.PinId AND ComponentScans.StimulusId = " & StimulusId _
                                                                & " AND Components.CompNetId = Pins.CompNetId AND (ComponentScans.CompScanId = " & CompScanId & " OR (ComponentScans.MinMax = True AND Signatures.SigMin = True)) AND Components.SeqId = " & g_Sequence.GetId() _
                                                                & " AND PinExternals.ExternalNumber = " & CurExternalNumber.ToString _
                                                                & "  ORDER BY ComponentScans.MinMax ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                                                    Else
                                                        ' CompScanId pin query with every MinMax scan
                                                        ' included.
                                                        m_Query = "SELECT PinExternals.* FROM Signatures, Components, Pins, Ranges, ComponentScans, PinExternals " _
                                                                & "WHERE Signatures.ScanId = ComponentScans.CompScanId AND Ranges.RangeId = Signatures.RangeId AND Pins.PinId = PinExternals.PinId AND Pins.PinId = Ranges.PinId AND ComponentScans.StimulusId = " & StimulusId _
                                                                & " AND Components.CompNetId = Pins.CompNetId AND (ComponentScans.CompScanId = " & CompScanId & " OR (ComponentScans.MinMax = True)) AND Components.SeqId = " & g_Sequence.GetId() _
                                                                & " AND PinExternals.ExternalNumber = " & CurExternalNumber.ToString _
                                                                & "  ORDER BY ComponentScans.MinMax ASC, Components.Grid ASC, ComponentScans.StimulusId DESC, Pins.CompNetId ASC, Pins.OrderNumber ASC"
                                                    End If
                                                End If

                                                ' g_PinExternal runs the pin query. All four tables
                                                ' reach the external function only if this last
                                                ' query also returns True.
                                                PinInfoDataTable = New DataTable()
                                                If (g_PinExternal.ExecuteQuery(m_Query, PinInfoDataTable) = True) Then

                                                    ' ProcessTroublesheet gets the external number and
                                                    ' all four tables for this stimulus. Its integer
                                                    ' result decides how TotalErrors is set below.
                                                    g_Dorrovel.SetStatusMessage("Process Troublesheet for Stimulus " & StimulusId.ToString, False)

                                                    ' Process the Troublesheet.
                                                    Select Case g_External.ProcessTroublesheet(CurExternalNumber, TroublesheetInfoDataTable, SeqInfoDataTable, CompInfoDataTable, PinInfoDataTable)

                                                        ' A result of 0 is the only case that calls
                                                        ' UpdateExternalTroublesheet, passing the same
                                                        ' troublesheet table and scan identifiers.
                                                        Case 0

                                                            ' Update the Troublesheet Errors.
                                                            TestErrors = UpdateExternalTroublesheet(CurExternalNumber, TroublesheetInfoDataTable, dtScanDateTime, SeqScanId, CompScanId)
                                                            ' TotalErrors keeps the largest total of the
                                                            ' stimuli so far, so a later stimulus with 0 or -1
                                                            ' does not discard an earlier stimulus's 3.
                                                            If (TestErrors > TotalErrors) Then
                                                                TotalErrors = TestErrors
                                                            End If

                                                        ' A result of 4 sets TotalErrors to 0 without
                                                        ' updating the troublesheet.
                                                        Case 4

                                                            ' Push off.
                                                            TotalErrors = 0

                                                        ' Any other result sets TotalErrors to a very large
                                                        ' positive value, so it cannot be confused with a
                                                        ' count returned by the update.
                                                        Case Else

                                                            ' Failed.
                                                            TotalErrors = 99999900000.0

                                                    End Select

                                                    ' The pin table is released once the external call
                                                    ' and update have finished, before the component
                                                    ' table is released.
                                                    PinInfoDataTable.Clear()
                                                    PinInfoDataTable.Dispose()
                                                    PinInfoDataTable = Nothing

                                                End If

                                                ' The tables are released in reverse order of
                                                ' creation: pin, then component, then sequence, then
                                                ' troublesheet. Each is released only inside the
                                                ' branch where its query succeeded.
                                                CompInfoDataTable.Clear()
                                                CompInfoDataTable.Dispose()
                                                CompInfoDataTable = Nothing

                                            End If

                                            ' Releasing the sequence table here means the next
                                            ' stimulus starts by creating fresh tables in every
                                            ' stage.
                                            SeqInfoDataTable.Clear()
                                            SeqInfoDataTable.Dispose()
                                            SeqInfoDataTable = Nothing

                                        End If
                                    Else
                                        ' If the sheet fails the GetOnlyCompareMerges and MinMax
                                        ' check, -1 is recorded and the external function is not
                                        ' called for this stimulus.
                                        TotalErrors = -1
                                    End If
                                    ' The troublesheet table is released after the valid and
                                    ' invalid branches both finish, so it is freed whichever path
                                    ' was taken.
                                    TroublesheetInfoDataTable.Clear()
                                    TroublesheetInfoDataTable.Dispose()
                                    TroublesheetInfoDataTable = Nothing

                                Else
                                    ' If the troublesheet query fails, -1 is recorded for this
                                    ' stimulus and the loop continues with the next id.
                                    TotalErrors = -1
                                End If
                            Next StimulusListCount
                        Else
                            ' Reached when no stimulus id above zero was collected.
                            TotalErrors = -1
                        End If
                    Else
                        ' Reached when the DISTINCT stimulus query through g_Scan returns False.
                        TotalErrors = -1
                    End If
                Else
                    ' Reached when GetScanSystemNumber gives zero or a negative number.
                    TotalErrors = -1
                End If
            Else
                ' Reached when g_External is Nothing, meaning no external functions are loaded. No
                ' query runs in that case.
                TotalErrors = -1
            End If

            ' The status message is cleared on the normal exit. TotalErrors then holds the largest
            ' update total of the stimuli so far, or the value that a later stimulus's other result
            ' or failed stage set, or -1 from an early branch.
            g_Dorrovel.SetStatusMessage("", False)

            ' A normal return gives -1 for skipped or failed stages, 0 when the external function
            ' returns 4, a large positive value for other non-zero results, or the update total.
            Return TotalErrors

        Catch ex As Exception
            ' The exception is shown to the user and not rethrown. Callers therefore see only the
            ' -1 returned below.
            DisplayException(ex)
        End Try

        ' Clearing the status here covers the exception path, where the clearing call inside the
        ' Try was skipped.
        g_Dorrovel.SetStatusMessage("", False)
        ' Only the Catch path reaches this line, because the Try block always returns earlier.
        Return -1

    End Function

#End Region

End Class
