Option Strict Off
Option Explicit On

Imports System.IO

Partial Module ModGlobal

    ''' <summary>
    ''' Writes one scan's fault-diagnosis results as delimited text lines to the open writer `sw`,
    ''' at the level named by `sStoreLevel`: "Sequence", "Component/Net", "Pin", "Range" or
    ''' "SigAssist". The field delimiter and the text qualifier both come from the scan-settings
    ''' string. Every data line starts with the same seven-column prefix: board, sequence, serial
    ''' number, operator, date, problem and solution. The level-specific columns come from the
    ''' matching troublesheet function and, for some levels, from extra per-row database lookups. A
    ''' header row goes out first when the underlying stream is still empty. A message box reports
    ''' levels that produced no data, and any exception is shown through `DisplayException`.
    ''' </summary>
    Public Sub StoreASCII(ByVal sw As StreamWriter, ByVal sStoreLevel As String, ByVal sProblem As String, ByVal sSolution As String, _
                          ByVal sSerialNumber As String, ByVal sOperator As String, ByVal dtDateTime As Date, _
                          ByVal bStorePassed As Boolean, ByVal SeqScanId As String, ByVal CompScanId As String)

        Dim dbRangeExternal As ClsBase
        Dim drRangeExternal As DataRow
        Dim dsData As DataTable
        Dim bNoDataExist As Boolean = False
        ' The settings string is split on tabs: item 4 names the field delimiter and item 5 names
        ' the text qualifier. This split runs before the Try block, so a settings string with
        ' fewer than six items throws to the caller instead of reaching DisplayException.
        Dim sDefaultItems() As String = Split(g_Defaults.GetScanDefaults, vbTab)
        Dim sStringDelimiterText As String = sDefaultItems(4)
        Dim dtRangeExternal As DataTable = Nothing
        Dim dtPinData As DataTable
        Dim sDelimiter As String
        Dim sSQL As String
        Dim sHeader As String
        Dim sLine As String
        Dim sStringDelimiterDefault As String
        Dim sInfo As String
        Dim dtSequenceReasults As DataTable
        Dim drSequenceResult As DataRow
        Dim ComponentData As String
        Dim dtComponentReasults As DataTable
        Dim drCSV As DataRow
        Dim drPinData As DataRow
        Dim drPin As DataRow
        Dim iCount As Integer
        Dim sVoltage As String
        Dim sValue As String
        Dim dDivisor As Double

        Try
            ' Maps the delimiter name to its character. Any name not listed here, including an
            ' empty one, falls back to a tilde, so every line still has a separator.
            Select Case sStringDelimiterText
                Case "Tab" : sDelimiter = vbTab
                Case "Comma" : sDelimiter = ","
                Case "SemiColon" : sDelimiter = ";"
                Case "Space" : sDelimiter = " "
                Case Else : sDelimiter = "~"
            End Select

            ' The same variable first holds the qualifier's setting name and is then overwritten
            ' with the actual character. For example, "Double Quote" becomes one double-quote
            ' character, and "None" becomes an empty string, so fields are written bare.
            sStringDelimiterDefault = sDefaultItems(5)
            Select Case sStringDelimiterDefault
                Case "None" : sStringDelimiterDefault = ""
                Case "Single Quote" : sStringDelimiterDefault = "'"
                Case "Double Quote" : sStringDelimiterDefault = """"
            End Select

            ' Builds the prefix shared by every data line at every level. Each field is wrapped in
            ' the qualifier and followed by the delimiter, including the last one, so
            ' level-specific fields can be appended directly. With Comma and Double Quote, a board
            ' named " Main " and a sequence "S1" start the line as "Main","S1", and so on. Board,
            ' sequence, serial number and operator are trimmed, but problem and solution are
            ' written as given. The date uses CStr, so its text follows the current culture's date
            ' format.
            sLine = sStringDelimiterDefault & Trim(g_Board.GetName()) & sStringDelimiterDefault & sDelimiter & _
                sStringDelimiterDefault & Trim(g_Sequence.GetName()) & sStringDelimiterDefault & sDelimiter & _
                sStringDelimiterDefault & Trim(sSerialNumber) & sStringDelimiterDefault & sDelimiter & _
                sStringDelimiterDefault & Trim(sOperator) & sStringDelimiterDefault & sDelimiter & _
                sStringDelimiterDefault & CStr(dtDateTime) & sStringDelimiterDefault & sDelimiter & _
                sStringDelimiterDefault & sProblem & sStringDelimiterDefault & sDelimiter & _
                sStringDelimiterDefault & sSolution & sStringDelimiterDefault & sDelimiter
            ' Column titles that line up one-for-one with the seven prefix fields in sLine. Like
            ' sLine, this ends with a delimiter, so each level appends its own titles directly.
            sHeader = sStringDelimiterDefault & "Board" & sStringDelimiterDefault & sDelimiter & _
                sStringDelimiterDefault & "Sequence" & sStringDelimiterDefault & sDelimiter & _
                sStringDelimiterDefault & "Serial Number" & sStringDelimiterDefault & sDelimiter & _
                sStringDelimiterDefault & "Operator" & sStringDelimiterDefault & sDelimiter & _
                sStringDelimiterDefault & "Date Time" & sStringDelimiterDefault & sDelimiter & _
                sStringDelimiterDefault & "Problem" & sStringDelimiterDefault & sDelimiter & _
                sStringDelimiterDefault & "Solution" & sStringDelimiterDefault & sDelimiter

            ' Chooses the output layout by level name. A name matching none of the cases writes
            ' nothing and shows no message, because bNoDataExist stays False.
            Select Case sStoreLevel
                Case "Sequence"
                    ' sInfo is cleared before the call, and whatever it holds afterward becomes
                    ' the single Pass/Fail column of the line.
                    sInfo = ""
                    ' The header is written only when the underlying stream reports zero length,
                    ' so appending to a file that already has content adds no second header.
                    If sw.BaseStream.Length = 0 Then
                        sHeader = sHeader & sStringDelimiterDefault & "Pass/Fail" & sStringDelimiterDefault
                        sw.WriteLine(sHeader)
                    End If

                    ' A zero result count marks the run as having no data, which triggers the
                    ' information message after the Select block. Any other count writes exactly
                    ' one line for the sequence.
                    If SequenceTroublesheet(bStorePassed, dtDateTime, sInfo, SeqScanId) = 0 Then
                        bNoDataExist = True
                    Else
                        sLine = sLine & sStringDelimiterDefault & sInfo & sStringDelimiterDefault
                        sw.WriteLine(sLine)
                    End If
                Case "Component/Net"
                    ' The component results are fetched before the header check, so the query runs
                    ' even when the header is about to be written.
                    dtSequenceReasults = ComponentNetTroublesheet(bStorePassed, dtDateTime, SeqScanId, CompScanId)
                    If sw.BaseStream.Length = 0 Then
                        ' Six component-level titles follow the common prefix. Their order must
                        ' match the fields assembled for each row below.
                        sHeader = sHeader & sStringDelimiterDefault & "Comp/Net" & sStringDelimiterDefault & sDelimiter & _
                            sStringDelimiterDefault & "Type" & sStringDelimiterDefault & sDelimiter & _
                            sStringDelimiterDefault & "Part Number" & sStringDelimiterDefault & sDelimiter & _
                            sStringDelimiterDefault & "Dev" & sStringDelimiterDefault & sDelimiter & _
                            sStringDelimiterDefault & "CompArea" & sStringDelimiterDefault & sDelimiter & _
                            sStringDelimiterDefault & "Pass/Fail" & sStringDelimiterDefault
                        sw.WriteLine(sHeader)
                    End If
                    ' Each result row becomes one output line that shares the same prefix. Every
                    ' line therefore repeats the board, sequence, operator and date.
                    If dtSequenceReasults.Rows.Count > 0 Then
                        For Each drSequenceResult In dtSequenceReasults.Rows
                            ComponentData = ""

                            ' The part number is trimmed before it is placed in the third
                            ' component column.
                            ComponentData = ConvertToString(drSequenceResult.Item("PartNumber")).Trim

                            ' Fields in header order: name, type, part number, deviation, area and
                            ' pass/fail. Name and type are trimmed here.
                            sInfo = sStringDelimiterDefault & ConvertToString(drSequenceResult.Item("Name")).Trim() & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & ConvertToString(drSequenceResult.Item("Type")).Trim() & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & ComponentData & _
                                    sStringDelimiterDefault & sDelimiter & _
                                    ConvertToString(drSequenceResult.Item("CompDeviation")) & sDelimiter & _
                                    ConvertToString(drSequenceResult.Item("CompArea")) & sDelimiter & _
                                    sStringDelimiterDefault & ConvertToString(drSequenceResult.Item("ScanPassed")) & sStringDelimiterDefault
                            ' The common prefix goes in front of the component fields, so each
                            ' line has the prefix columns followed by the six component columns.
                            sInfo = sLine & sInfo
                            sw.WriteLine(sInfo)
                        Next
                    End If
                Case "Pin"
                    ' Each row returned here identifies one pin through its PinId and Dev columns.
                    ' Both are used below to look up the component and the matching signature.
                    dtComponentReasults = PinTroublesheet(bStorePassed, dtDateTime, SeqScanId, CompScanId)
                    If sw.BaseStream.Length = 0 Then
                        ' Pin-level titles add a Pin column between Part Number and Dev. The order
                        ' must match the component fields followed by the pin fields written per
                        ' row.
                        sHeader = sHeader & sStringDelimiterDefault & "Comp/Net" & sStringDelimiterDefault & sDelimiter & _
                            sStringDelimiterDefault & "Type" & sStringDelimiterDefault & sDelimiter & _
                            sStringDelimiterDefault & "Part Number" & sStringDelimiterDefault & sDelimiter & _
                            sStringDelimiterDefault & "Pin" & sStringDelimiterDefault & sDelimiter & _
                            sStringDelimiterDefault & "Dev" & sStringDelimiterDefault & sDelimiter & _
                            sStringDelimiterDefault & "Area" & sStringDelimiterDefault & sDelimiter & _
                            sStringDelimiterDefault & "Pass/Fail" & sStringDelimiterDefault
                        sw.WriteLine(sHeader)
                    End If
                    ' An empty pin result sets the no-data flag. The header above may already have
                    ' been written to an empty file by this point.
                    If dtComponentReasults.Rows.Count = 0 Then
                        bNoDataExist = True
                    Else
                        For Each drPin In dtComponentReasults.Rows
                            ' Finds the component that owns this pin through a subquery on the
                            ' Pins table. The IIF expressions turn a null type or part number into
                            ' a single space, so the output column always has text.
                            sSQL = "SELECT Name, IIF(Type IS NULL, ' ', Type) AS ComponentType,  IIf(PartNumber IS NULL, ' ', PartNumber) AS ComponentPartNumber " & _
                                " FROM Components WHERE CompNetId = (SELECT CompNetId FROM Pins WHERE PinId = " & ConvertToString(ConvertToLong(drPin.Item("PinId"))) & ")"
                            dsData = New DataTable
                            g_Component.ExecuteQuery(sSQL, dsData)
                            ' Only the first matching component row is used for the line.
                            drCSV = dsData.Rows(0)

                            ' Component fields for the pin line: name and type are trimmed, but
                            ' the part number is not. The string ends with a delimiter so the pin
                            ' fields can follow.
                            sInfo = sStringDelimiterDefault & ConvertToString(drCSV.Item("Name")).Trim() & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & ConvertToString(drCSV.Item("ComponentType")).Trim() & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & ConvertToString(drCSV.Item("ComponentPartNumber")) & _
                                    sStringDelimiterDefault & sDelimiter

                            ' Val turns the sequence scan id text into a number, so an empty or
                            ' non-numeric id gives 0 and selects the component-scan query below. A
                            ' value such as "12abc" counts as 12 and selects the sequence query.
                            If Val(SeqScanId) > 0 Then
                                ' Sequence-scoped lookup: joins component scans to pins, ranges
                                ' and signatures, and keeps signatures whose scan is a component
                                ' scan of this sequence scan. The pin and deviation filters pick
                                ' the signature that produced this pin result. Removed pins report
                                ' "Removed"; otherwise the result is "Passed" or "Failed".
                                sSQL = "SELECT Pins.PinId, " & _
                                        " Name, Signatures.Deviation, Signatures.Area, " & _
                                        "IIF(Removed = True, 'Removed', " & _
                                        "IIF(Signatures.Passed = True, 'Passed', 'Failed')) " & _
                                        "AS ScanPassed " & _
                                        "FROM ComponentScans INNER JOIN Pins ON Pins.CompNetId = " & _
                                        "ComponentScans.CompNetId INNER JOIN Ranges ON Ranges.PinId = Pins.PinId INNER " & _
                                        "JOIN Signatures ON Signatures.RangeId = Ranges.RangeId " & _
                                        "WHERE Signatures.RangeId = Ranges.RangeId " & _
                                        "AND Ranges.PinId = Pins.PinId " & _
                                        "AND Signatures.ScanId = ComponentScans.CompScanId  AND SequenceScanId = " & CStr(CLng(Val(SeqScanId))) & _
                                        " AND Pins.PinId = " & ConvertToString(ConvertToLong(drPin.Item("PinId"))) & _
                                        " AND Signatures.Deviation = " & _
                                        Convert.ToDouble(drPin.Item("Dev")).ToString("R", Globalization.CultureInfo.InvariantCulture)
                            Else
                                ' Component-scan lookup used when no sequence scan id is given. It
                                ' has the same joins and pass/fail labelling but filters on a
                                ' single component scan. CLng(Val(...)) writes the id as a whole
                                ' number, so "12.6" becomes 13.
                                sSQL = "SELECT Pins.PinId, " & _
                                        " Name, Signatures.Deviation, Signatures.Area, " & _
                                        "IIF(Removed = True, 'Removed', " & _
                                        "IIF(Signatures.Passed = True, 'Passed', 'Failed')) " & _
                                        "AS ScanPassed " & _
                                        "FROM ComponentScans INNER JOIN Pins ON Pins.CompNetId = " & _
                                        "ComponentScans.CompNetId INNER JOIN Ranges ON Ranges.PinId = Pins.PinId INNER " & _
                                        "JOIN Signatures ON Signatures.RangeId = Ranges.RangeId " & _
                                        "WHERE ComponentScans.CompScanId = " & CStr(CLng(Val(CompScanId))) & _
                                        " AND Pins.PinId = " & ConvertToString(ConvertToLong(drPin.Item("PinId"))) & _
                                        " AND Signatures.Deviation = " & _
                                        Convert.ToDouble(drPin.Item("Dev")).ToString("R", Globalization.CultureInfo.InvariantCulture)
                            End If

                            ' A new table is filled for each pin, and only its first row is
                            ' written.
                            dtPinData = New DataTable
                            g_Pin.ExecuteQuery(sSQL, dtPinData)
                            drPinData = dtPinData.Rows(0)

                            ' Pin fields appended in header order: pin name (trimmed), deviation,
                            ' area and the pass/fail label from the query.
                            sInfo = sInfo & sStringDelimiterDefault & ConvertToString(drPinData.Item("Name")).Trim() & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & ConvertToString(drPinData.Item("Deviation")) & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & ConvertToString(drPinData.Item("Area")) & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & ConvertToString(drPinData.Item("ScanPassed")) & sStringDelimiterDefault

                            ' Each pin produces one line made of the common prefix, the component
                            ' fields and the pin fields.
                            sw.WriteLine(sLine & sInfo)
                            ' Both per-pin tables are disposed at the end of every iteration,
                            ' because new ones are created for the next pin.
                            If dsData IsNot Nothing Then dsData.Dispose()
                            If dtPinData IsNot Nothing Then dtPinData.Dispose()
                        Next
                    End If
                Case "Range"
                    ' Range results reuse the dtPinData variable. Each row carries a Tester column
                    ' that decides which of two layouts the row is written in.
                    dtPinData = RangeTroublesheet(bStorePassed, dtDateTime, SeqScanId, CompScanId)
                    iCount = 0
                    ' No range rows sets the no-data flag and skips the header, unlike the
                    ' Component/Net and Pin levels.
                    If dtPinData.Rows.Count = 0 Then
                        bNoDataExist = True
                    Else
                        If sw.BaseStream.Length = 0 Then
                            ' The header layout is chosen from the first row's Tester value only.
                            ' Later rows are still written in the layout of their own Tester
                            ' value, so a mixed result set can produce lines that do not match the
                            ' header.
                            If ConvertToString(dtPinData.Rows(0).Item("Tester")).Trim() = "Tracker" Then
                                ' "Tracker" layout: component name, type and part number, then
                                ' pin, range settings, tolerance, deviation, area and pass/fail.
                                sHeader = sHeader & sStringDelimiterDefault & "Comp/Net" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Type" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Part Number" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Pin" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Range" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Tolerance" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Dev" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Area" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Pass/Fail" & sStringDelimiterDefault
                            Else
                                ' Layout for other testers: component name and pin, then the
                                ' tolerance, setting, text and boolean columns taken from the
                                ' RangeExternals record, then the two readings, deviation, area
                                ' and pass/fail.
                                sHeader = sHeader & sStringDelimiterDefault & "Comp/Net" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Pin" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Plus Tol" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Negative Tol" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Setting 0" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Setting 1" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Text 0" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Text 1" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Boolean 0" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Boolean 1" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Reading" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Reading2" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Dev" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Area" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Pass/Fail" & sStringDelimiterDefault
                            End If
                            ' Writes the header and then flushes the base stream.
                            sw.WriteLine(sHeader)
                            sw.BaseStream.Flush()
                        End If
                        For Each drPinData In dtPinData.Rows
                            ' The row's own Tester value selects how it is written, independent of
                            ' the header choice made above.
                            If ConvertToString(drPinData.Item("Tester")).Trim() = "Tracker" Then
                                ' Starts with an empty string so the component fields, each closed
                                ' by a delimiter, can be concatenated with the range fields in
                                ' sValue.
                                sInfo = "" & _
                                    sStringDelimiterDefault & ConvertToString(drPinData.Item("Name")).Trim() & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & ConvertToString(drPinData.Item("ComponentType")).Trim() & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & ConvertToString(drPinData.Item("ComponentPartNumber")) & sStringDelimiterDefault & sDelimiter

                                ' Combines three range settings into one text column. For example,
                                ' Voltage 10, Resistance 100 and Frequency 60 give "10V 100 60Hz".
                                sVoltage = ConvertToString(drPinData.Item("Voltage")) & "V " & ConvertToString(drPinData.Item("Resistance")) & _
                                    " " & ConvertToString(drPinData.Item("Frequency")) & "Hz"

                                ' Fields in Tracker header order after the component columns: pin
                                ' name (Name_1), the combined range text, tolerance, deviation,
                                ' area and pass/fail.
                                sValue = _
                                    sStringDelimiterDefault & ConvertToString(drPinData.Item("Name_1")).Trim() & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & sVoltage & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & ConvertToString(drPinData.Item("Tolerance")) & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & ConvertToString(drPinData.Item("Deviation")) & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & ConvertToString(drPinData.Item("Area")) & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & ConvertToString(drPinData.Item("ScanPassed")) & sStringDelimiterDefault

                                sw.WriteLine(sLine & sInfo & sValue)
                            Else
                                ' A new ClsBase over the range-external table, keyed on ExtId, is
                                ' created for each non-Tracker row, and the RangeExternals record
                                ' for that row's RangeId is loaded through it.
                                dbRangeExternal = New ClsBase(gDatabaseObject, g_RangeExternalTableName, "ExtId")
                                If dbRangeExternal IsNot Nothing Then
                                    ' The lookup steps run in order: SetDataTable runs the query,
                                    ' and only if it succeeds does GetDataTable hand back the
                                    ' filled table. A failure at either step writes no line for
                                    ' this row.
                                    If dbRangeExternal.SetDataTable("SELECT * FROM RangeExternals WHERE RangeId = " & ConvertToString(drPinData.Item("RangeId"))) Then
                                        If dbRangeExternal.GetDataTable(dtRangeExternal) Then
                                            If dtRangeExternal IsNot Nothing Then
                                                ' A line is written only when exactly one
                                                ' RangeExternals record exists for the range. Zero
                                                ' or several records cause the row to be left out of
                                                ' the file.
                                                If dtRangeExternal.Rows.Count = 1 Then
                                                    drRangeExternal = dtRangeExternal.Rows(0)
                                                    ' The non-Tracker layout has only the component name
                                                    ' before the pin, with no type or part number,
                                                    ' matching its header.
                                                    sInfo = sStringDelimiterDefault & ConvertToString(drPinData.Item("Name")).Trim() & sStringDelimiterDefault & sDelimiter

                                                    ' Tolerance, setting, text and boolean columns come
                                                    ' from the RangeExternals record. Readings,
                                                    ' deviation, area and pass/fail come from the range
                                                    ' result row.
                                                    sValue = sStringDelimiterDefault & ConvertToString(drPinData.Item("Name_1")).Trim() & sStringDelimiterDefault & sDelimiter & _
                                                    sStringDelimiterDefault & ConvertToString(drRangeExternal.Item("PositiveTolerance")) & sStringDelimiterDefault & sDelimiter & _
                                                    sStringDelimiterDefault & ConvertToString(drRangeExternal.Item("NegativeTolerance")) & sStringDelimiterDefault & sDelimiter & _
                                                    sStringDelimiterDefault & ConvertToString(drRangeExternal.Item("Setting0")) & sStringDelimiterDefault & sDelimiter & _
                                                    sStringDelimiterDefault & ConvertToString(drRangeExternal.Item("Setting1")) & sStringDelimiterDefault & sDelimiter & _
                                                    sStringDelimiterDefault & ConvertToString(drRangeExternal.Item("Text0")) & sStringDelimiterDefault & sDelimiter & _
                                                    sStringDelimiterDefault & ConvertToString(drRangeExternal.Item("Text1")) & sStringDelimiterDefault & sDelimiter & _
                                                    sStringDelimiterDefault & ConvertToString(drRangeExternal.Item("Boolean0")) & sStringDelimiterDefault & sDelimiter & _
                                                    sStringDelimiterDefault & ConvertToString(drRangeExternal.Item("Boolean1")) & sStringDelimiterDefault & sDelimiter & _
                                                    sStringDelimiterDefault & ConvertToString(drPinData.Item("Reading")) & sStringDelimiterDefault & sDelimiter & _
                                                    sStringDelimiterDefault & ConvertToString(drPinData.Item("Reading2")) & sStringDelimiterDefault & sDelimiter & _
                                                    sStringDelimiterDefault & ConvertToString(drPinData.Item("Deviation")) & sStringDelimiterDefault & sDelimiter & _
                                                    sStringDelimiterDefault & ConvertToString(drPinData.Item("Area")) & sStringDelimiterDefault & sDelimiter & _
                                                    sStringDelimiterDefault & ConvertToString(drPinData.Item("ScanPassed")) & sStringDelimiterDefault

                                                    sw.WriteLine(sLine & sInfo & sValue)
                                                End If
                                                iCount += 1
                                            End If
                                            ' The external record and its table are released after
                                            ' each row, because the next row loads its own.
                                            drRangeExternal = Nothing
                                            dtRangeExternal.Dispose()
                                        End If
                                    End If
                                End If
                                ' The per-row ClsBase is disposed at the end of every non-Tracker
                                ' row, whether or not a line was written.
                                Call dbRangeExternal.Dispose(False, False)
                            End If
                        Next drPinData
                    End If
                Case "SigAssist"
                    ' SigAssist results use the same two layouts as the Range level. Tracker rows
                    ' add seven columns of derived signature values.
                    dtPinData = SigAssistTroublesheet(bStorePassed, dtDateTime, SeqScanId, CompScanId)
                    iCount = 0
                    If dtPinData.Rows.Count = 0 Then
                        bNoDataExist = True
                    Else
                        If sw.BaseStream.Length = 0 Then
                            ' As with the Range level, the first row's Tester value alone picks
                            ' which header is written.
                            If ConvertToString(dtPinData.Rows(0).Item("Tester")).Trim() = "Tracker" Then
                                ' The Tracker header extends the range-level Tracker titles with
                                ' Res., Cap., Power, Fbd, Rbd, MaxV and MaxI. These must stay in
                                ' the same order as the values appended in sValue below.
                                sHeader = sHeader & sStringDelimiterDefault & "Comp/Net" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Type" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Part Number" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Pin" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Range" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Tolerance" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Dev" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Area" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Pass/Fail" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Res." & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Cap." & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Power" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Fbd" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Rbd" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "MaxV" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "MaxI" & sStringDelimiterDefault
                            Else
                                sHeader = sHeader & sStringDelimiterDefault & "Comp/Net" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Pin" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Plus Tol" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Negative Tol" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Setting 0" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Setting 1" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Text 0" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Text 1" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Boolean 0" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Boolean 1" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Reading" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Reading2" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Dev" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Area" & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & "Pass/Fail" & sStringDelimiterDefault
                            End If
                            sw.WriteLine(sHeader)
                            sw.BaseStream.Flush()
                        End If
                        For Each drPinData In dtPinData.Rows
                            ' Each row is written in the layout chosen by its own Tester value.
                            If ConvertToString(drPinData.Item("Tester")).Trim() = "Tracker" Then
                                sInfo = "" & _
                                    sStringDelimiterDefault & ConvertToString(drPinData.Item("Name")).Trim() & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & ConvertToString(drPinData.Item("ComponentType")).Trim() & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & ConvertToString(drPinData.Item("ComponentPartNumber")) & sStringDelimiterDefault & sDelimiter

                                ' Builds the same combined "voltage, resistance, frequency" text
                                ' column as the Range level.
                                sVoltage = ConvertToString(drPinData.Item("Voltage")) & "V " & ConvertToString(drPinData.Item("Resistance")) & _
                                    " " & ConvertToString(drPinData.Item("Frequency")) & "Hz"

                                ' The range resistance becomes the divisor for the MaxI column,
                                ' turning voltage into a current.
                                dDivisor = ConvertToDouble(drPinData.Item("Resistance"))

                                ' The last two columns are computed, with HPeak and VPeak treated
                                ' as percentages. MaxV is Voltage times HPeak/100; for example, 10
                                ' and 50 give 5. MaxI is Voltage divided by the resistance, times
                                ' VPeak/100; for example, 10 volts, 1000 ohms and 50 give 0.005.
                                ' Resistance_1 is a different column from the range Resistance and
                                ' fills the Res. column.
                                sValue = sStringDelimiterDefault & ConvertToString(drPinData.Item("Name_1")).Trim() & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & sVoltage & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & ConvertToString(drPinData.Item("Tolerance")) & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & ConvertToString(drPinData.Item("Deviation")) & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & ConvertToString(drPinData.Item("Area")) & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & ConvertToString(drPinData.Item("ScanPassed")) & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & ConvertToString(drPinData.Item("Resistance_1")) & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & ConvertToString(drPinData.Item("Capacitance")) & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & ConvertToString(drPinData.Item("Power")) & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & ConvertToString(drPinData.Item("ForwardBreakdown")) & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & ConvertToString(drPinData.Item("ReverseBreakdown")) & sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & ConvertToString(StringToDouble(ConvertToString(drPinData.Item("Voltage"))) * _
                                                               ConvertToDouble(drPinData.Item("HPeak")) / 100) & _
                                                               sStringDelimiterDefault & sDelimiter & _
                                    sStringDelimiterDefault & ConvertToString(StringToDouble(ConvertToString(drPinData.Item("Voltage"))) / dDivisor * (ConvertToDouble(drPinData.Item("VPeak")) / 100)) & sStringDelimiterDefault

                                ' A Tracker SigAssist line is the common prefix, the component
                                ' fields and the sixteen signature-level fields.
                                sw.WriteLine(sLine & sInfo & sValue)
                            Else
                                ' Non-Tracker SigAssist rows follow the same RangeExternals lookup
                                ' and single-record rule as the Range level, and are written in
                                ' the same layout.
                                dbRangeExternal = New ClsBase(gDatabaseObject, g_RangeExternalTableName, "ExtId")
                                If dbRangeExternal IsNot Nothing Then
                                    If dbRangeExternal.SetDataTable("SELECT * FROM RangeExternals WHERE RangeId = " & ConvertToString(drPinData.Item("RangeId"))) Then
                                        If dbRangeExternal.GetDataTable(dtRangeExternal) Then
                                            If dtRangeExternal IsNot Nothing Then
                                                If dtRangeExternal.Rows.Count = 1 Then
                                                    drRangeExternal = dtRangeExternal.Rows(0)
                                                    sInfo = sStringDelimiterDefault & ConvertToString(drPinData.Item("Name")).Trim() & sStringDelimiterDefault & sDelimiter

                                                    sValue = sStringDelimiterDefault & ConvertToString(drPinData.Item("Name_1")).Trim() & sStringDelimiterDefault & sDelimiter & _
                                                    sStringDelimiterDefault & ConvertToString(drRangeExternal.Item("PositiveTolerance")) & sStringDelimiterDefault & sDelimiter & _
                                                    sStringDelimiterDefault & ConvertToString(drRangeExternal.Item("NegativeTolerance")) & sStringDelimiterDefault & sDelimiter & _
                                                    sStringDelimiterDefault & ConvertToString(drRangeExternal.Item("Setting0")) & sStringDelimiterDefault & sDelimiter & _
                                                    sStringDelimiterDefault & ConvertToString(drRangeExternal.Item("Setting1")) & sStringDelimiterDefault & sDelimiter & _
                                                    sStringDelimiterDefault & ConvertToString(drRangeExternal.Item("Text0")) & sStringDelimiterDefault & sDelimiter & _
                                                    sStringDelimiterDefault & ConvertToString(drRangeExternal.Item("Text1")) & sStringDelimiterDefault & sDelimiter & _
                                                    sStringDelimiterDefault & ConvertToString(drRangeExternal.Item("Boolean0")) & sStringDelimiterDefault & sDelimiter & _
                                                    sStringDelimiterDefault & ConvertToString(drRangeExternal.Item("Boolean1")) & sStringDelimiterDefault & sDelimiter & _
                                                    sStringDelimiterDefault & ConvertToString(drPinData.Item("Reading")) & sStringDelimiterDefault & sDelimiter & _
                                                    sStringDelimiterDefault & ConvertToString(drPinData.Item("Reading2")) & sStringDelimiterDefault & sDelimiter & _
                                                    sStringDelimiterDefault & ConvertToString(drPinData.Item("Deviation")) & sStringDelimiterDefault & sDelimiter & _
                                                    sStringDelimiterDefault & ConvertToString(drPinData.Item("Area")) & sStringDelimiterDefault & sDelimiter & _
                                                    sStringDelimiterDefault & ConvertToString(drPinData.Item("ScanPassed")) & sStringDelimiterDefault

                                                    sw.WriteLine(sLine & sInfo & sValue)
                                                End If
                                                ' Runs for every row whose external table was
                                                ' returned, whether or not a line was written.
                                                iCount += 1
                                            End If
                                            drRangeExternal = Nothing
                                            dtRangeExternal.Dispose()
                                        End If
                                    End If
                                End If
                                ' The per-row ClsBase is disposed after every non-Tracker row.
                                Call dbRangeExternal.Dispose(False, False)
                            End If
                        Next drPinData
                    End If
            End Select
            ' The no-data flag is set only in the Sequence branch (zero count) and in the Pin,
            ' Range and SigAssist branches (zero rows). The message appears once per call, after
            ' any header has been written.
            If bNoDataExist Then
                DisplayMessage("There's no troublesheet or component failures information.", _
                            MsgBoxStyle.Information, "Store Troublesheet", True)
            End If

        Catch ex As Exception
            ' Any failure inside the Try block, such as a failed query or a lookup returning no
            ' rows, ends the export at that point. Lines already written stay in the writer, and
            ' the error goes to DisplayException.
            DisplayException(ex)
        End Try
    End Sub

End Module
