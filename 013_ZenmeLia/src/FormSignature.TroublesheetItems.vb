Imports System.IO.Path
Imports System.IO.StringWriter
Imports System.Drawing.Printing
Imports System.Threading
Imports System
Imports DevExpress.XtraPrinting
Imports System.Windows.Forms
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.API.Native
Imports System.Data
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports DevExpress.XtraReports
Imports DevExpress.XtraReports.UI
Imports System.Drawing.Imaging


Partial Public Class FormSignature
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Timer for the external real-time signature view. TSSetSignatureData disables it while it
    ''' reloads slots and does not turn it back on.
    ''' </summary>
    Private Sub TSBuildPassedItemList()
        Dim strQuery As String
        ' Static, so the table outlives the call and keeps backing the list's DataSource. It is
        ' disposed at the start of the next rebuild.
        Static dtPassedItems As DataTable = Nothing

        Try

            ModGlobal.g_Dorrovel.SetStatusMessage("Loading Troublesheet Passed List", False)

            If Not dtPassedItems Is Nothing Then
                dtPassedItems.Clear()
                dtPassedItems.Dispose()
                dtPassedItems = Nothing
            End If

            ' A sequence scan id selects every passed component scan of that sequence run.
            ' Otherwise only the one scan m_TSScanId is queried, and that query has no ORDER BY.
            If m_TSSeqScanId > 0 Then
                ' The ids are concatenated into the SQL text. Rows flagged MinMax are excluded, so
                ' only ordinary component scans are listed.
                strQuery = "SELECT Components.[Name] + IIF(SequenceStimuli.StimulusName IS NULL, '', ' | ' + SequenceStimuli.StimulusName) AS ComponentNetName, ComponentScans.CompNetId as CompNetId, " & _
                      "ComponentScans.CompScanId as CompScanId, ComponentScans.CompArea " & _
                      "FROM Components, ComponentScans " & _
                      "LEFT OUTER JOIN SequenceStimuli ON SequenceStimuli.StimulusId = ComponentScans.StimulusId " & _
                      "WHERE Components.SeqId = " & ModGlobal.g_Sequence.GetId & " " & _
                      "AND Components.CompNetId = ComponentScans.CompNetId " & _
                      "AND ComponentScans.SequenceScanId = " & m_TSSeqScanId.ToString & " " & _
                      "AND ComponentScans.MinMax = False " & _
                      "AND ComponentScans.Passed = True "
                ' With option 11 set to "False", the largest CompArea comes first, with ties
                ' broken by net and scan id. Any other value keeps the components' own
                ' OrderNumber.
                If g_OptScan(11) = "False" Then
                    strQuery = strQuery & "ORDER BY ComponentScans.CompArea DESC, " & _
                                          "ComponentScans.CompNetId ASC, " & _
                                          "ComponentScans.CompScanId ASC"
                Else
                    strQuery = strQuery & "ORDER BY Components.OrderNumber ASC"
                End If

            Else
                strQuery = "SELECT Components.[Name] + IIF(SequenceStimuli.StimulusName IS NULL, '', ' | ' + SequenceStimuli.StimulusName) AS ComponentNetName, ComponentScans.CompNetId as CompNetId, " & _
                      "ComponentScans.CompScanId as CompScanId, ComponentScans.CompArea " & _
                      "FROM Components, ComponentScans " & _
                      "LEFT OUTER JOIN SequenceStimuli ON SequenceStimuli.StimulusId = ComponentScans.StimulusId " & _
                      "WHERE Components.SeqId = " & ModGlobal.g_Sequence.GetId & " " & _
                      "AND Components.CompNetId = ComponentScans.CompNetId " & _
                      "AND ComponentScans.CompScanId = " & m_TSScanId.ToString & " " & _
                      "AND ComponentScans.MinMax = False " & _
                      "AND ComponentScans.Passed = True "
            End If

            ' A fresh table every call, so rows from an earlier scan never mix with the new
            ' result.
            dtPassedItems = New DataTable

            ModGlobal.g_Scan.ExecuteQuery(strQuery, dtPassedItems)

            If Not dtPassedItems Is Nothing Then
                ' An empty result leaves the list unbound and disabled, so there is nothing to
                ' select.
                If dtPassedItems.Rows.Count > 0 Then

                    ' The list is disabled and updates are suspended while it is rebound, which
                    ' keeps selection events and repaints from firing against a half-set binding.
                    lstPassedItems.Enabled = False
                    lstPassedItems.BeginUpdate()
                    lstPassedItems.DataSource = Nothing
                    ' The members are set while DataSource is Nothing and before the new view is
                    ' attached, so the first display already uses ComponentNetName.
                    lstPassedItems.DisplayMember = "ComponentNetName"
                    lstPassedItems.ValueMember = "CompScanId"
                    lstPassedItems.DataSource = dtPassedItems.DefaultView
                    lstPassedItems.ClearSelected()
                    lstPassedItems.EndUpdate()
                    ' Binding a data source normally selects the first item. Resetting to -1 after
                    ' EndUpdate leaves the sheet with no component picked.
                    lstPassedItems.SelectedIndex = -1
                    lstPassedItems.Refresh()
                    lstPassedItems.Enabled = True

                    m_EnableButtons = True

                Else
                    lstPassedItems.DataSource = Nothing
                    lstPassedItems.Enabled = False
                End If

            Else
                lstFailedItems.DataSource = Nothing
                lstFailedItems.Enabled = False
            End If

        Catch ex As Exception
            lstPassedItems.DataSource = Nothing
            lstPassedItems.Enabled = False
            ModGlobal.DisplayException(ex)
        End Try

        ' Runs after the Try block, so the status message is cleared even when the load throws.
        ModGlobal.g_Dorrovel.SetStatusMessage("", False)

    End Sub

    ''' <summary>
    ''' Rebuilds lstRemovedItems the same way TSBuildPassedItemList fills the passed list. It
    ''' differs only in the row filter, which keeps scans that did not pass and were marked removed.
    ''' </summary>
    Private Sub TSBuildRemovedItemList()
        Dim strQuery As String
        ' Static for the same reason as in the passed list: the table stays alive as the list's
        ' data source until the next rebuild disposes it.
        Static dtRemovedItems As DataTable = Nothing

        Try

            ModGlobal.g_Dorrovel.SetStatusMessage("Loading Troublesheet Removed List", False)

            If Not dtRemovedItems Is Nothing Then
                dtRemovedItems.Clear()
                dtRemovedItems.Dispose()
                dtRemovedItems = Nothing
            End If

            If m_TSSeqScanId > 0 Then
                ' Passed = False together with Removed = True keeps only failed scans that were
                ' taken out. A scan that is both passed and removed therefore appears only in the
                ' passed list.
                strQuery = "SELECT Components.[Name] + IIF(SequenceStimuli.StimulusName IS NULL, '', ' | ' + SequenceStimuli.StimulusName) AS ComponentNetName, ComponentScans.CompNetId as CompNetId, " & _
                       "ComponentScans.CompScanId as CompScanId, ComponentScans.CompArea " & _
                       "FROM Components, ComponentScans " & _
                       "LEFT OUTER JOIN SequenceStimuli ON SequenceStimuli.StimulusId = ComponentScans.StimulusId " & _
                       "WHERE Components.SeqId = " & ModGlobal.g_Sequence.GetId & " " & _
                       "AND Components.CompNetId = ComponentScans.CompNetId " & _
                       "AND ComponentScans.SequenceScanId = " & m_TSSeqScanId.ToString & " " & _
                       "AND ComponentScans.MinMax = False " & _
                       "AND ComponentScans.Passed = False " & _
                       "AND ComponentScans.Removed = True "
                ' Uses the same option 11 ordering as the passed list, so both lists sort alike.
                If g_OptScan(11) = "False" Then
                    strQuery = strQuery & "ORDER BY ComponentScans.CompArea DESC, " & _
                                          "ComponentScans.CompNetId ASC, " & _
                                          "ComponentScans.CompScanId ASC"
                Else
                    strQuery = strQuery & "ORDER BY Components.OrderNumber ASC"
                End If

            Else
                ' Single-scan branch for when no sequence scan is set. It returns at most the rows
                ' of m_TSScanId and has no ORDER BY.
                strQuery = "SELECT Components.[Name] + IIF(SequenceStimuli.StimulusName IS NULL, '', ' | ' + SequenceStimuli.StimulusName) AS ComponentNetName, ComponentScans.CompNetId as CompNetId, " & _
                       "ComponentScans.CompScanId as CompScanId, ComponentScans.CompArea " & _
                       "FROM Components, ComponentScans " & _
                       "LEFT OUTER JOIN SequenceStimuli ON SequenceStimuli.StimulusId = ComponentScans.StimulusId " & _
                       "WHERE Components.SeqId = " & ModGlobal.g_Sequence.GetId & " " & _
                       "AND Components.CompNetId = ComponentScans.CompNetId " & _
                       "AND ComponentScans.CompScanId = " & m_TSScanId.ToString & " " & _
                       "AND ComponentScans.MinMax = False " & _
                       "AND ComponentScans.Passed = False " & _
                       "AND ComponentScans.Removed = True "
            End If

            dtRemovedItems = New DataTable

            ModGlobal.g_Scan.ExecuteQuery(strQuery, dtRemovedItems)

            If Not dtRemovedItems Is Nothing Then
                If dtRemovedItems.Rows.Count > 0 Then

                    lstRemovedItems.Enabled = False
                    lstRemovedItems.BeginUpdate()
                    lstRemovedItems.DataSource = Nothing
                    ' Here the DataSource is attached before DisplayMember and ValueMember are
                    ' set, which is the reverse of the passed list. Both orders end with the same
                    ' binding.
                    lstRemovedItems.DataSource = dtRemovedItems.DefaultView
                    lstRemovedItems.DisplayMember = "ComponentNetName"
                    lstRemovedItems.ValueMember = "CompScanId"
                    lstRemovedItems.ClearSelected()
                    lstRemovedItems.EndUpdate()
                    lstRemovedItems.SelectedIndex = -1
                    lstRemovedItems.Refresh()
                    lstRemovedItems.Enabled = True

                    ' Either list having rows is enough to turn the flag on.
                    m_EnableButtons = True

                Else
                    lstRemovedItems.DataSource = Nothing
                    lstRemovedItems.Enabled = False
                End If
            Else
                lstFailedItems.DataSource = Nothing
                lstFailedItems.Enabled = False
            End If

        Catch ex As Exception
            lstRemovedItems.DataSource = Nothing
            lstRemovedItems.Enabled = False
            ModGlobal.DisplayException(ex)
        End Try

        ModGlobal.g_Dorrovel.SetStatusMessage("", False)

    End Sub

    ''' <summary>
    ''' Fills each visible signature slot in m_SigsTS with its signature rows and optional compare
    ''' rows, then repaints the panel. First it lists the component's pins that have signatures in
    ''' m_TSScanId. Each slot then maps to a pin, using VBarTS and, in range mode, the slot's
    ''' column. Next it picks one range of that pin through HBarTS. Finally it copies the matching
    ''' rows from m_dtTSCompSigData and m_dtTSCompCompareSigData into per-slot tables.
    ''' </summary>
    Private Sub TSSetSignatureData()
        Dim dtPin As DataTable
        Dim PinRows() As DataRow
        Dim RangeRows() As DataRow
        Dim RangeRow As DataRow = Nothing
        Dim dtTempRangeSigData As DataTable
        Dim dtTempRangeCompareSigData As DataTable
        Dim dtSigData As DataTable
        Dim dtSigDataRange As DataTable
        Dim strQuery As String
        Dim strPinNumber As String
        Dim strSelectOrder As String
        Dim CurPin As Integer
        Dim PinListTotal As Integer = 0
        Dim SigCount As Integer = 0
        Dim PinCount As Integer = 0

        Dim MinSigNumber As String
        Dim MaxSigNumber As String
        Dim strRangeNumber As String
        Dim RangeNumber As Integer = 0

        Dim CurrentSig As String
        Dim OppositeSig As String
        Dim CurrentBox As String
        Dim CurrentSide As String
        Dim CurrentSection As String
        Dim CurrentPinPos As String

        Dim Start As Integer
        Dim Stop_Renamed As Integer
        Dim ItemNum As Integer
        Dim Item As Integer
        Dim rangeItem As Integer
        Dim PinCheck As Integer

        Dim pic As PictureBox

        Try

            ' Returns before the guard flag is set, so an early exit here cannot leave the flag
            ' stuck.
            If ModGlobal.g_Signature Is Nothing Then Exit Sub

            ' A second call during a load returns at once. The flag is reset after the Try block,
            ' so an exception still clears it.
            If m_bSettingSignatures = True Then Exit Sub
            m_bSettingSignatures = True

            ' The real-time timers are stopped so they do not act on slots while their tables are
            ' being replaced. They are not restarted in this method.
            timerSignatureRealtime.Enabled = False
            timerExternalSignatureRealtime.Enabled = False

            ModGlobal.g_Dorrovel.SetStatusMessage("Loading Troublesheet Pins", False)

            ' One row per pin of the component that has at least one signature in the current
            ' scan. MaxPinArea is the largest signature area across that pin's ranges. Row
            ' position in this table, 1-based, is the pin index that the scroll arithmetic below
            ' points into.
            strQuery = "SELECT Pins.PinId, Pins.PinNumber AS PinNumber, MAX(Signatures.PinArea) AS MaxPinArea "
            strQuery = strQuery & "FROM Pins INNER JOIN Ranges ON Pins.PinId = Ranges.PinId "
            strQuery = strQuery & "INNER JOIN Signatures ON Ranges.RangeId = Signatures.RangeId "
            strQuery = strQuery & "WHERE Pins.CompNetId = " & m_TSCompNetId.ToString & " AND Signatures.ScanId = " & m_TSScanId.ToString
            ' With option 7 set to "False", pins with the largest signature area come first and
            ' ties fall back to pin number. Otherwise pins run in pin number order.
            If ModGlobal.g_OptScan(7) = "False" Then
                strQuery = strQuery & " GROUP BY Pins.PinId, Pins.PinNumber ORDER BY MaxPinArea DESC, Pins.PinNumber ASC"
            Else
                strQuery = strQuery & " GROUP BY Pins.PinId, Pins.PinNumber ORDER BY Pins.PinNumber ASC"
            End If

            dtPin = New DataTable
            ModGlobal.g_Signature.ExecuteQuery(strQuery, dtPin)

            If Not dtPin Is Nothing Then
                ' List mode: each slot shows one pin. All range lookups use the cached
                ' m_dtTSCompSigData, with no further queries.
                If m_RangeMode = False Then
                    ' Never fills more slots than there are stored signatures. With none stored,
                    ' the loop does not run.
                    Start = m_SignaturesTS
                    If Start > m_NumberOfStoredSigsTS Then Start = m_NumberOfStoredSigsTS

                    For ItemNum = 0 To Start - 1

                        ModGlobal.g_Dorrovel.SetStatusMessage("Loading Troublesheet Signature " & ItemNum.ToString, False)

                        ' This simplifies to (VBarTS.Value - 1) * m_SignaturesTS + ItemNum + 1.
                        ' For example, with 4 slots and bar value 2, ItemNum 0 to 3 maps to pins 5
                        ' to 8. A bar value of 0 with one slot gives 0, which the next line lifts
                        ' to pin 1.
                        CurPin = ItemNum + VBarTS.Value + (VBarTS.Value - 1) * (m_SignaturesTS - 1)
                        If CurPin = 0 Then CurPin = 1

                        ' A slot past the last pin gets pin and range "0" rather than an index
                        ' error.
                        If CurPin >= 1 And CurPin <= dtPin.Rows.Count Then
                            strPinNumber = ModGlobal.ConvertToString(dtPin.Rows(CurPin - 1)("PinNumber"))
                            ' Option 9 chooses how the pin's ranges are ranked before HBarTS picks
                            ' one. "False" ranks by largest Area, then Deviation, then range
                            ' number. Any other value uses plain range number order.
                            ' strRangeNumber holds the sort expression here and is then reused for
                            ' the chosen range number.
                            If ModGlobal.g_OptScan(9) = "False" Then
                                strSelectOrder = "PinId = " & ModGlobal.ConvertToString(dtPin.Rows(CurPin - 1)("PinId"))
                                strRangeNumber = "Area DESC, Deviation DESC, RangeNumber ASC"
                            Else
                                strSelectOrder = "PinId = " & ModGlobal.ConvertToString(dtPin.Rows(CurPin - 1)("PinId"))
                                strRangeNumber = "RangeNumber ASC"
                            End If

                            ' HBarTS.Value is a 1-based position in the sorted range list. For
                            ' example, value 2 with ranges sorted 3, 1, 2 picks range number 1. A
                            ' position outside the list gives "0".
                            RangeNumber = HBarTS.Value
                            If (Not m_dtTSCompSigData Is Nothing) Then
                                RangeRows = m_dtTSCompSigData.Select(strSelectOrder, strRangeNumber)
                                If Not RangeRows Is Nothing Then
                                    If RangeNumber >= 1 And RangeNumber <= RangeRows.Length Then
                                        strRangeNumber = ModGlobal.ConvertToString(RangeRows(RangeNumber - 1)("RangeNumber"))
                                    Else
                                        strRangeNumber = "0"
                                    End If

                                    For Each RangeRow In RangeRows
                                        RangeRow = Nothing
                                    Next
                                    RangeRows = Nothing
                                Else
                                    strRangeNumber = "0"
                                End If
                            Else
                                strRangeNumber = "0"
                            End If

                        Else
                            strPinNumber = "0"
                            strRangeNumber = "0"
                        End If

                        ModGlobal.g_Dorrovel.SetStatusMessage("Loading Troublesheet Get Number Of Pins...", False)
                        If (Not m_dtTSCompSigData Is Nothing) Then
                            ' Both numbers are placed unquoted in the filter expression, so they
                            ' must be numeric text. A "0" from an out-of-range slot simply looks
                            ' for pin or range 0.
                            strSelectOrder = "PinNumber = " & strPinNumber & " AND RangeNumber = " & strRangeNumber
                            RangeRows = m_dtTSCompSigData.Select(strSelectOrder)

                            ' A slot with no matching row keeps whatever tables it already held;
                            ' only range mode clears them.
                            If Not RangeRows Is Nothing Then
                                If RangeRows.Length > 0 Then
                                    ' CompareMinSigId and CompareMaxSigId name the reference
                                    ' signatures this range is compared with. Each is a SigID in
                                    ' m_dtTSCompCompareSigData. A value of "0" or empty means
                                    ' there is none.
                                    OppositeSig = ModGlobal.ConvertToString(RangeRows(0)("CompareMinSigId"))
                                    MaxSigNumber = ModGlobal.ConvertToString(RangeRows(0)("CompareMaxSigId"))
                                    ' The pin count comes from the row. For a type other than
                                    ' "Components", NumberOfPins counts only when the row's side
                                    ' ("Top", otherwise bottom) has its pin field set to "All";
                                    ' otherwise it is 1. For "Components" rows, NumberOfPins is
                                    ' always used.
                                    If ModGlobal.ConvertToString(RangeRows(0)("Type")) <> "Components" Then
                                        If ModGlobal.ConvertToString(RangeRows(0)("Side")) = "Top" Then
                                            If ModGlobal.ConvertToString(RangeRows(0)("TopPin")) = "All" Then
                                                m_TSNumberOfPins = ModGlobal.ConvertToInteger(RangeRows(0)("NumberOfPins"))
                                            Else
                                                m_TSNumberOfPins = 1
                                            End If
                                        Else
                                            If ModGlobal.ConvertToString(RangeRows(0)("BottomPin")) = "All" Then
                                                m_TSNumberOfPins = ModGlobal.ConvertToInteger(RangeRows(0)("NumberOfPins"))
                                            Else
                                                m_TSNumberOfPins = 1
                                            End If
                                        End If
                                    Else
                                        m_TSNumberOfPins = ModGlobal.ConvertToInteger(RangeRows(0)("NumberOfPins"))
                                    End If

                                    ModGlobal.g_Dorrovel.SetStatusMessage("Loading Troublesheet Signature", False)
                                    If Not m_SigsTS Is Nothing Then
                                        If Not m_SigsTS(ItemNum).dtSigData Is Nothing Then
                                            m_SigsTS(ItemNum).dtSigData.Clear()
                                            m_SigsTS(ItemNum).dtSigData.Dispose()
                                            m_SigsTS(ItemNum).dtSigData = Nothing
                                        End If
                                        ' Clone copies only the schema. ImportRow then copies the
                                        ' matched rows into it, so the slot owns a separate table
                                        ' and disposing it later leaves the cache untouched.
                                        dtSigData = m_dtTSCompSigData.Clone()
                                        For Each RangeRow In RangeRows
                                            dtSigData.ImportRow(RangeRow)
                                            RangeRow = Nothing
                                        Next
                                        RangeRows = Nothing
                                        m_SigsTS(ItemNum).dtSigData = dtSigData
                                        m_SigsTS(ItemNum).sig.ContextMenu = SigContextMenu
                                        ' Any hardware signature left from an earlier load is
                                        ' dropped, so the slot shows only the stored data just
                                        ' assigned.
                                        m_SigsTS(ItemNum).HardwareSig = Nothing
                                        m_SigsTS(ItemNum).HardwareSet = False

                                        ' The compare table is rebuilt only when a minimum compare
                                        ' id exists. Without one, the slot keeps its previous
                                        ' compare table.
                                        If Not OppositeSig = "0" And Not OppositeSig = "" Then
                                            ModGlobal.g_Dorrovel.SetStatusMessage("Loading Troublesheet Compare Signature", False)
                                            If Not m_SigsTS(ItemNum).dtCompareSigData Is Nothing Then
                                                m_SigsTS(ItemNum).dtCompareSigData.Clear()
                                                m_SigsTS(ItemNum).dtCompareSigData.Dispose()
                                                m_SigsTS(ItemNum).dtCompareSigData = Nothing
                                            End If

                                            If Not m_dtTSCompCompareSigData Is Nothing Then

                                                ' One table collects the minimum compare signature
                                                ' rows first, then the maximum ones, in that order.
                                                dtSigDataRange = m_dtTSCompCompareSigData.Clone()

                                                strSelectOrder = "SigID = " & OppositeSig
                                                RangeRows = m_dtTSCompCompareSigData.Select(strSelectOrder)

                                                If Not RangeRows Is Nothing Then
                                                    For Each RangeRow In RangeRows
                                                        dtSigDataRange.ImportRow(RangeRow)
                                                        RangeRow = Nothing
                                                    Next
                                                    RangeRows = Nothing
                                                End If

                                                ' The maximum compare id is optional. When it is "0"
                                                ' or empty, only the minimum signature's rows are
                                                ' kept.
                                                If Not MaxSigNumber = "0" And Not MaxSigNumber = "" Then

                                                    strSelectOrder = "SigID = " & MaxSigNumber
                                                    RangeRows = m_dtTSCompCompareSigData.Select(strSelectOrder)

                                                    If Not RangeRows Is Nothing Then
                                                        For Each RangeRow In RangeRows
                                                            dtSigDataRange.ImportRow(RangeRow)
                                                            RangeRow = Nothing
                                                        Next
                                                        RangeRows = Nothing
                                                    End If
                                                End If

                                                m_SigsTS(ItemNum).dtCompareSigData = dtSigDataRange

                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next
                Else

                    ' Range mode: the slots form a grid in which each row is a pin and each column
                    ' is a range of that pin. m_SigTSColumns must be above zero, because it is
                    ' used as a divisor here.
                    PinListTotal = m_SignaturesTS
                    For Item = 0 To PinListTotal - 1

                        ' The row of the cell plus the rows on earlier bar pages, counted from 1.
                        ' For example, with 3 rows, 4 columns and bar value 2, Item 5 sits in row
                        ' Int(5 / 4) = 1, giving pin 1 + 3 + 1 = 5.
                        CurPin = ConvertToInteger(Int(Item / m_SigTSColumns) + (VBarTS.Value - 1) * m_SigTSRows + 1)
                        If CurPin = 0 Then CurPin = 1

                        ModGlobal.g_Dorrovel.SetStatusMessage("Loading Troublesheet Signature " & Item.ToString, False)

                        If CurPin >= 1 And CurPin <= dtPin.Rows.Count Then
                            strPinNumber = ModGlobal.ConvertToString(dtPin.Rows(CurPin - 1)("PinNumber"))
                            ' Unlike list mode, each cell queries the database for its pin's
                            ' ranges, ranked by the same option 9 rule as in list mode.
                            If ModGlobal.g_OptScan(9) = "False" Then
                                strQuery = "SELECT Ranges.RangeNumber as RangeNumber, Signatures.Area, Signatures.Deviation FROM Ranges, Signatures "
                                strQuery = strQuery & "WHERE Ranges.PinId = " & ModGlobal.ConvertToString(dtPin.Rows(CurPin - 1)("PinId"))
                                strQuery = strQuery & " AND Ranges.RangeId = Signatures.RangeId AND "
                                strQuery = strQuery & "Signatures.ScanId = " & ModGlobal.ConvertToString(m_TSScanId) & _
                                           " ORDER BY Signatures.Area DESC, Signatures.Deviation DESC, Ranges.RangeNumber ASC"
                            Else
                                strQuery = "SELECT Ranges.RangeNumber as RangeNumber, Signatures.Area, Signatures.Deviation FROM Ranges, Signatures "
                                strQuery = strQuery & "WHERE Ranges.PinId = " & ModGlobal.ConvertToString(dtPin.Rows(CurPin - 1)("PinId"))
                                strQuery = strQuery & " AND Ranges.RangeId = Signatures.RangeId And "
                                strQuery = strQuery & "Signatures.ScanId = " & ModGlobal.ConvertToString(m_TSScanId) & _
                                           " ORDER BY Ranges.RangeNumber ASC"
                            End If

                            dtSigDataRange = New DataTable
                            ModGlobal.g_Signature.ExecuteQuery(strQuery, dtSigDataRange)
                            If Not dtSigDataRange Is Nothing Then
                                ' The column of the cell plus the columns on earlier HBarTS pages.
                                ' For example, with 4 columns and bar value 2, Item 5 gives 5 Mod
                                ' 4 + 1 + 4 = range position 6.
                                RangeNumber = Item Mod m_SigTSColumns + 1 + (HBarTS.Value - 1) * m_SigTSColumns

                                If RangeNumber >= 1 And RangeNumber <= dtSigDataRange.Rows.Count Then
                                    strRangeNumber = ModGlobal.ConvertToString(dtSigDataRange.Rows(RangeNumber - 1)("RangeNumber"))
                                Else
                                    strRangeNumber = "0"
                                End If
                                ' The ranking table is needed only to turn a position into a range
                                ' number, so it is disposed straight away.
                                dtSigDataRange.Clear()
                                dtSigDataRange.Dispose()
                                dtSigDataRange = Nothing
                            Else
                                strPinNumber = "0"
                                strRangeNumber = "0"
                            End If
                        Else
                            strPinNumber = "0"
                            strRangeNumber = "0"
                        End If

                        If Not m_SigsTS Is Nothing Then

                            If Not m_dtTSCompSigData Is Nothing Then

                                ModGlobal.g_Dorrovel.SetStatusMessage("Loading Troublesheet Number Of Pins", False)

                                strSelectOrder = "PinNumber = " & strPinNumber & " AND RangeNumber = " & strRangeNumber
                                RangeRows = m_dtTSCompSigData.Select(strSelectOrder)

                                If Not RangeRows Is Nothing Then
                                    If RangeRows.Length > 0 Then

                                        ' DBNull compare ids are mapped to "0", so the "no compare
                                        ' signature" test below treats null and zero alike.
                                        If RangeRows(0)("CompareMinSigId") Is System.DBNull.Value Then
                                            OppositeSig = "0"
                                        Else
                                            OppositeSig = ConvertToString(RangeRows(0)("CompareMinSigId"))
                                        End If

                                        If RangeRows(0)("CompareMaxSigId") Is System.DBNull.Value Then
                                            MaxSigNumber = "0"
                                        Else
                                            MaxSigNumber = ConvertToString(RangeRows(0)("CompareMaxSigId"))
                                        End If

                                        If ConvertToString(RangeRows(0)("Type")) <> "Components" Then
                                            If ConvertToString(RangeRows(0)("Side")) = "Top" Then
                                                If ConvertToString(RangeRows(0)("TopPin")) = "All" Then
                                                    m_TSNumberOfPins = ConvertToInteger(RangeRows(0)("NumberOfPins"))
                                                Else
                                                    m_TSNumberOfPins = 1
                                                End If
                                            Else
                                                If ConvertToString(RangeRows(0)("BottomPin")) = "All" Then
                                                    m_TSNumberOfPins = ConvertToInteger(RangeRows(0)("NumberOfPins"))
                                                Else
                                                    m_TSNumberOfPins = 1
                                                End If
                                            End If
                                        Else
                                            m_TSNumberOfPins = ConvertToInteger(RangeRows(0)("NumberOfPins"))
                                        End If

                                        ModGlobal.g_Dorrovel.SetStatusMessage("Loading Troublesheet Signature", False)
                                        If Not m_SigsTS(Item).dtSigData Is Nothing Then
                                            m_SigsTS(Item).dtSigData.Clear()
                                            m_SigsTS(Item).dtSigData.Dispose()
                                            m_SigsTS(Item).dtSigData = Nothing
                                        End If
                                        ' As in list mode, the slot gets its own copy of the
                                        ' matching rows, built from a schema clone of the cache.
                                        dtSigData = m_dtTSCompSigData.Clone()
                                        For Each RangeRow In RangeRows
                                            dtSigData.ImportRow(RangeRow)
                                            RangeRow = Nothing
                                        Next
                                        RangeRows = Nothing
                                        m_SigsTS(Item).dtSigData = dtSigData
                                        m_SigsTS(Item).sig.ContextMenu = SigContextMenu
                                        m_SigsTS(Item).HardwareSig = Nothing
                                        m_SigsTS(Item).HardwareSet = False

                                        ' Here every path that finds no compare id, or no compare
                                        ' cache, sets the compare table to Nothing. The slot
                                        ' therefore never keeps an older compare signature.
                                        If Not OppositeSig = "0" And Not OppositeSig = "" Then

                                            ModGlobal.g_Dorrovel.SetStatusMessage("Loading Troublesheet Compare Signature", False)
                                            If Not m_SigsTS(Item).dtCompareSigData Is Nothing Then
                                                m_SigsTS(Item).dtCompareSigData.Clear()
                                                m_SigsTS(Item).dtCompareSigData.Dispose()
                                                m_SigsTS(Item).dtCompareSigData = Nothing
                                            End If

                                            If Not m_dtTSCompCompareSigData Is Nothing Then
                                                dtSigDataRange = m_dtTSCompCompareSigData.Clone()

                                                strSelectOrder = "SigID = " & OppositeSig
                                                RangeRows = m_dtTSCompCompareSigData.Select(strSelectOrder)

                                                For Each RangeRow In RangeRows
                                                    dtSigDataRange.ImportRow(RangeRow)
                                                    RangeRow = Nothing
                                                Next

                                                If Not MaxSigNumber = "0" And Not MaxSigNumber = "" Then
                                                    strSelectOrder = "SigID = " & MaxSigNumber
                                                    RangeRows = m_dtTSCompCompareSigData.Select(strSelectOrder)

                                                    For Each RangeRow In RangeRows
                                                        dtSigDataRange.ImportRow(RangeRow)
                                                        RangeRow = Nothing
                                                    Next
                                                End If

                                                RangeRows = Nothing
                                                m_SigsTS(Item).dtCompareSigData = dtSigDataRange
                                            Else
                                                m_SigsTS(Item).dtCompareSigData = Nothing
                                            End If
                                        Else
                                            m_SigsTS(Item).dtCompareSigData = Nothing
                                        End If
                                    Else
                                        ' A cell whose pin and range match nothing in the cache
                                        ' ends up with no signature or compare tables.
                                        m_SigsTS(Item).dtSigData = Nothing
                                        m_SigsTS(Item).dtCompareSigData = Nothing
                                    End If
                                Else
                                    m_SigsTS(Item).dtSigData = Nothing
                                    m_SigsTS(Item).dtCompareSigData = Nothing
                                End If
                            Else
                                m_SigsTS(Item).dtSigData = Nothing
                                m_SigsTS(Item).dtCompareSigData = Nothing
                            End If
                        End If
                    Next
                End If

                ' The pin list is needed only to map positions to pins, so it is disposed once all
                ' slots are filled.
                dtPin.Clear()
                dtPin.Dispose()
                dtPin = Nothing
            End If

            If Not panelSigTS.Controls Is Nothing Then
                ' Each child is typed as PictureBox. Any other kind of control in the panel would
                ' raise a cast error, which the handler below reports. Invalidating makes each box
                ' repaint from its new tables.
                For Each pic In panelSigTS.Controls
                    pic.Invalidate()
                Next
            End If

        Catch ex As Exception
            ModGlobal.DisplayException(ex)
        End Try

        ' Reset after the Try block so that a failed load does not block later ones.
        m_bSettingSignatures = False

        ModGlobal.g_Dorrovel.SetStatusMessage("", False)

    End Sub

    ''' <summary>
    ''' Sets the bounds and position of VBarTS for the current layout. PreSetting and CurSetting are
    ''' compared only to decide which way to move. In list mode the page count comes from
    ''' m_NumberOfStoredSigsTS; in range mode it comes from the number of scan pins of the
    ''' component.
    ''' </summary>
    Private Sub TSSetVScrollBar(ByVal PreSetting As Integer, ByVal CurSetting As Integer)
        Dim Max As Double
        Dim intMax As Integer
        ' The bar value is captured before the bounds change. The position logic below works from
        ' this entry value, not from any value set during the method.
        Dim BarNumber As Integer = VBarTS.Value

        Try

            If g_Component Is Nothing Then Exit Sub

            ' Counts the component's scan pins. Only range mode uses this count.
            Dim Query As String = "SELECT COUNT(*) FROM Pins WHERE ScanPin = TRUE AND CompNetId = " & CStr(m_TSCompNetId)
            ModGlobal.g_Pin.GetScalar(Query, Max)
            intMax = CInt(Max)

            If m_RangeMode = False Then
                ' With one slot per page there is one page per stored signature. Otherwise the
                ' page count is rounded up: for example, 10 signatures on 4 slots give Floor(9 /
                ' 4) + 1 = 3 pages. With none stored, Floor(-1 / 4) + 1 = 0.
                If m_SignaturesTS = 1 Then
                    VBarTS.Maximum = ConvertToInteger(Math.Floor(m_NumberOfStoredSigsTS / m_SignaturesTS))
                Else
                    VBarTS.Maximum = ConvertToInteger(Math.Floor((m_NumberOfStoredSigsTS - 1) / m_SignaturesTS) + 1)
                End If
                ' The bar is 1-based whenever there is at least one page, which keeps the pin
                ' arithmetic in TSSetSignatureData starting at pin 1.
                If VBarTS.Maximum > 0 Then
                    VBarTS.Minimum = 1
                Else
                    VBarTS.Minimum = 0
                End If

                ' When PreSetting exceeds CurSetting, the bar is moved to PreSetting + 1, but only
                ' while that stays below Maximum. The step below can still override it.
                If PreSetting > CurSetting Then
                    If PreSetting + 1 < VBarTS.Maximum Then
                        If PreSetting + 1 >= VBarTS.Minimum Then
                            VBarTS.Value = PreSetting + 1
                        Else
                            VBarTS.Value = VBarTS.Minimum
                        End If
                    End If
                End If

                ' When the entry value is below m_SignaturesSig, the bar returns to its first
                ' page. Otherwise the entry value is divided by m_SignaturesTS to pick a page.
                If BarNumber < m_SignaturesSig Then
                    VBarTS.Value = VBarTS.Minimum
                Else
                    Dim ModValue As Integer = BarNumber Mod m_SignaturesTS
                    Dim DiviValue As Integer = ConvertToInteger((BarNumber) / m_SignaturesTS)

                    ' An exact division selects page BarNumber / m_SignaturesTS. For example, 8
                    ' with 4 slots gives page 2, capped at Maximum.
                    If ModValue = 0 Then
                        If DiviValue < VBarTS.Maximum Then
                            If DiviValue >= VBarTS.Minimum Then
                                VBarTS.Value = DiviValue
                            Else
                                VBarTS.Value = VBarTS.Minimum
                            End If
                        Else
                            VBarTS.Value = VBarTS.Maximum
                        End If
                    Else
                        ' With a remainder, the page after DiviValue is chosen and kept within
                        ' Minimum and Maximum.
                        If DiviValue + 1 <= VBarTS.Maximum Then
                            If DiviValue + 1 >= VBarTS.Minimum Then
                                VBarTS.Value = DiviValue + 1
                            Else
                                VBarTS.Value = VBarTS.Minimum
                            End If
                        Else
                            VBarTS.Value = VBarTS.Maximum
                        End If
                    End If
                End If
            Else
                ' Range mode pages by pin rows, with the count rounded up. For example, 10 scan
                ' pins with 3 rows give 10 Mod 3 = 1, so Int(3.33) + 1 = 4 pages. m_SigTSRows must
                ' be above zero.
                If intMax Mod m_SigTSRows > 0 Then
                    VBarTS.Maximum = ConvertToInteger(Int(intMax / m_SigTSRows) + 1)
                Else
                    VBarTS.Maximum = ConvertToInteger(Int(intMax / m_SigTSRows))
                End If
                If VBarTS.Maximum > 0 Then
                    VBarTS.Minimum = 1
                Else
                    VBarTS.Minimum = 0
                End If
                ' In range mode, the bar jumps to its last page when PreSetting exceeds
                ' CurSetting, and to its first page otherwise.
                If PreSetting > CurSetting Then
                    VBarTS.Value = VBarTS.Maximum
                Else
                    VBarTS.Value = VBarTS.Minimum
                End If
            End If

        Catch ex As Exception
            ModGlobal.DisplayException(ex)
        End Try

    End Sub

End Class
