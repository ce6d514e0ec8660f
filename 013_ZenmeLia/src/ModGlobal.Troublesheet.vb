Partial Module ModGlobal

    ' The tester environment in general
    Public g_Sequence As ClsBase
    ''' <summary>
    ''' Each handle runs one query family. g_Sequence.GetId supplies the SeqId filter in every
    ''' troublesheet query, and g_Component runs ComponentNetTroublesheet's query.
    ''' </summary>
    Public g_Component As ClsBase
    ''' <summary>
    ''' Runs the per-pin deviation query in PinTroublesheet.
    ''' </summary>
    Public g_Pin As ClsBase
    ''' <summary>
    ''' Shared by RangeTroublesheet and SigAssistTroublesheet, which both query range and signature
    ''' rows through it.
    ''' </summary>
    Public g_Range As ClsBase
    ''' <summary>
    ''' Reads RangeExternals rows for g_ExternalRangeCreateName.
    ''' </summary>
    Public g_RangeExternal As ClsBase
    ''' <summary>
    ''' Returns the single failed-count value for SequenceTroublesheet through GetScalar.
    ''' </summary>
    Public g_Scan As ClsBase

    ''' <summary>
    ''' These four option lists are filled by ReadCADStringsFromRegistry, which splits the stored
    ''' text on tab characters, one entry per tab-separated field.
    ''' </summary>
    Public sOptionsGraphicClasses() As String
    Public sOptionsInsertTypes() As String
    Public sOptionsLayerTypes() As String
    Public sOptionsGeneralOptions() As String
    ''' <summary>
    ''' These are passed with each registry read in ReadCADStringsFromRegistry. They use the same
    ''' tab-separated layout as the stored values, so the Split that follows gives the same shape of
    ''' array.
    ''' </summary>
    Public sDefaultGeneralOptions As String
    Public sDefaultGraphicClasses As String
    Public sDefaultInsertTypes As String
    Public sDefaultLayerTypes As String

    Public [Type]() As String

    Public Voltage() As String

    Public Frequency() As String

    Public Tolerance() As String

    ''' <summary>
    ''' Counts failing component scans of the current sequence within one sequence scan. With
    ''' bStorePassed False it returns that count. With True it returns 1 and sets strPassFail to
    ''' "Passed" only when the count is zero. Example: 3 failed rows give 3 and "Failed", or 1 and
    ''' "Failed". On an exception it returns 0 and strPassFail stays "Failed".
    ''' </summary>
    Private Function SequenceTroublesheet(ByVal bStorePassed As Boolean, ByVal dtDateTime As Date, ByRef strPassFail As String, ByVal SeqScanId As String) As Integer
        Try
            Dim nRows As Double
            Dim strSql As String

            ' Set before the query so that any early exit through the Catch leaves the result
            ' reading "Failed".
            strPassFail = "Failed"
            ' Val reads leading digits, so "12abc" becomes 12 and non-numeric text becomes 0. CLng
            ' then embeds the id as a numeric literal.
            strSql = "SELECT COUNT(*) FROM ComponentScans WHERE Passed = False  AND CompNetId IN (SELECT CompNetId FROM Components WHERE SeqId = " & g_Sequence.GetId() & ") AND SequenceScanId = " & CLng(Val(SeqScanId))
            g_Scan.GetScalar(strSql, nRows)

            ' CInt rounds the scalar held in the Double to a whole row count.
            Dim nCount As Integer = CInt(nRows)
            If bStorePassed = False Then
                SequenceTroublesheet = nCount
            Else
                If nCount = 0 Then strPassFail = "Passed"
                SequenceTroublesheet = 1
            End If

        Catch ex As Exception
            DisplayException(ex)
            Return 0
        End Try
    End Function
    ' Retrieves the failing component scans, with data calculated as of the scan date.
    Private Function ComponentNetTroublesheet(ByVal bStorePassed As Boolean, ByVal dtDateTime As Date, ByVal SeqScanId As String, ByVal CompScanId As String) As DataTable

        Dim sSql As String
        ' In the default failed-only mode this clause restricts rows to failed scans. Setting
        ' bStorePassed empties it so that every scan row is returned.
        Dim sCondition As String = "AND ComponentScans.Passed = False "

        Try
            If bStorePassed = True Then sCondition = ""

            ' A positive SeqScanId selects every component scan in that sequence scan. Zero, empty
            ' or non-numeric text falls back to the single component scan named by CompScanId.
            If Val(SeqScanId) > 0 Then
                ' The Passed flag is tested before Removed, so a scan that is both passed and
                ' removed reads "Passed" here.
                sSql = "SELECT Name, Type, PartNumber, CompDeviation, CompArea, IIF(Passed = True, 'Passed', IIF(Removed = True, 'Removed', 'Failed')) AS ScanPassed " & _
                                                           "FROM Components INNER JOIN ComponentScans ON ComponentScans.CompNetId = Components.CompNetId " & _
                                                           "WHERE Components.SeqId = " & g_Sequence.GetId() & " " & sCondition & "AND SequenceScanId = " & CLng(Val(SeqScanId))
            Else
                sSql = "SELECT Name, Type, PartNumber, CompDeviation, CompArea, IIF(Passed = True, 'Passed', IIF(Removed = True, 'Removed', 'Failed')) AS ScanPassed " & _
                                                         "FROM Components INNER JOIN ComponentScans ON ComponentScans.CompNetId = Components.CompNetId " & _
                                                         "WHERE SeqId = " & g_Sequence.GetId() & " " & sCondition & "AND CompScanId = " & CLng(Val(CompScanId))
            End If

            ' The caller receives the filled table, or Nothing after an exception, so results must
            ' be checked before use.
            Dim dtPurple As New DataTable
            g_Component.ExecuteQuery(sSql, dtPurple)
            Return dtPurple
        Catch ex As Exception
            DisplayException(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns one row per pin with Dev equal to the largest signature deviation on any of its
    ''' ranges. For example, a pin whose ranges deviated 0.2 and 0.7 gives Dev 0.7. In failed-only
    ''' mode, zero-deviation signatures are excluded as well as passed scans.
    ''' </summary>
    Private Function PinTroublesheet(ByVal bStorePassed As Boolean, ByVal dtDateTime As Date, ByVal SeqScanId As String, ByVal CompScanId As String) As DataTable

        Dim sSql As String
        Dim sCondition As String = "AND ComponentScans.Passed = False AND Signatures.Deviation > 0 "

        Try
            If bStorePassed = True Then sCondition = ""

            If Val(SeqScanId) > 0 Then
                ' The subquery limits pins to components of the current sequence that have a scan
                ' in this sequence scan. The outer filter ties each signature to that scan and its
                ' range before GROUP BY collapses the rows per pin.
                sSql = "SELECT Pins.PinId, max(Signatures.Deviation) AS Dev " & _
                                                        "FROM Pins, Ranges, Signatures, ComponentScans " & _
                                                        "WHERE Pins.CompNetId in (SELECT Components.CompNetId from Components, ComponentScans " & _
                                                        "WHERE SeqId = " & g_Sequence.GetId() & " AND Components.CompNetId = ComponentScans.CompNetId AND SequenceScanId = " & CLng(Val(SeqScanId)) & ") " & _
                                                        "AND Signatures.ScanId = ComponentScans.CompScanId AND SequenceScanId = " & CLng(Val(SeqScanId)) & " " & _
                                                        "AND Ranges.PinId = Pins.PinId AND Signatures.RangeId = Ranges.RangeId " & sCondition & _
                                                        "GROUP BY Pins.PinId"
            Else
                ' This is the same shape as the sequence-scan branch, keyed by one component scan,
                ' so only pins of that scanned component contribute.
                sSql = "SELECT Pins.PinId, max(Signatures.Deviation) AS Dev " & _
                                                        "FROM Pins, Ranges, Signatures, ComponentScans " & _
                                                        "WHERE Pins.CompNetId in (SELECT Components.CompNetId from Components, ComponentScans " & _
                                                        "WHERE SeqId = " & g_Sequence.GetId() & " AND Components.CompNetId = ComponentScans.CompNetId AND CompScanId = " & CLng(Val(CompScanId)) & ") " & _
                                                        "AND Signatures.ScanId = ComponentScans.CompScanId AND CompScanId = " & CLng(Val(CompScanId)) & " " & _
                                                        "AND Ranges.PinId = Pins.PinId AND Signatures.RangeId = Ranges.RangeId " & sCondition & _
                                                        "GROUP BY Pins.PinId"
            End If

            Dim dtBlue As New DataTable
            g_Pin.ExecuteQuery(sSql, dtBlue)
            Return dtBlue
        Catch ex As Exception
            DisplayException(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns one row per component, pin and range, with that range's settings and signature
    ''' readings. Removed is tested before Passed here, the opposite order from
    ''' ComponentNetTroublesheet, so a removed component always reads "Removed".
    ''' </summary>
    Private Function RangeTroublesheet(ByVal bStorePassed As Boolean, ByVal dtDateTime As Date, ByVal SeqScanId As String, ByVal CompScanId As String) As DataTable

        Dim sSql As String
        ' This condition ends with "AND " so it can precede the scan filter. When bStorePassed
        ' empties it, the WHERE clause still begins with a valid term.
        Dim sCondition As String = "Signatures.Passed = False AND "

        Try
            sSql = "SELECT Tester FROM Ranges WHERE"
            If bStorePassed = True Then sCondition = ""

            If Val(SeqScanId) > 0 Then
                ' Outer joins keep pins and ranges that have no signature. The WHERE filter on the
                ' scan id then drops components with no scan. In failed-only mode, rows with no
                ' signature also drop out, because a NULL Passed does not equal False. Null Type
                ' and PartNumber become a single space.
                sSql = "SELECT Components.Name, IIF(Type IS NULL, ' ', Type) AS ComponentType, " & _
                            " IIF(PartNumber IS NULL, ' ', PartNumber) AS ComponentPartNumber, Pins.Name, RangeNumber, Ranges.RangeId, Ranges.Tester, Ranges.Voltage, Ranges.Resistance, " & _
                            "Ranges.Frequency, Tolerance, Signatures.Deviation, Signatures.Area, Signatures.Reading, Signatures.Reading2, " & _
                            "IIF(Removed = True, 'Removed', IIF(Signatures.Passed = True, 'Passed', 'Failed')) AS ScanPassed " & _
                            "FROM Components LEFT OUTER JOIN ComponentScans ON ComponentScans.CompNetId = Components.CompNetId " & _
                            "LEFT OUTER JOIN Pins ON Pins.CompNetId = Components.CompNetId " & _
                            "LEFT OUTER JOIN Ranges ON Ranges.PinId = Pins.PinId " & _
                            "LEFT OUTER JOIN Signatures ON Signatures.ScanId = ComponentScans.CompScanId AND Signatures.RangeId = Ranges.RangeId " & _
                            "WHERE " & sCondition & "SequenceScanId = " & CLng(Val(SeqScanId)) & " AND SeqId = " & g_Sequence.GetId()
            Else
                ' This matches the sequence-scan query except that it filters on one component
                ' scan id.
                sSql = "SELECT Components.Name, IIF(Type IS NULL, ' ', Type) AS ComponentType, " & _
                            " IIF(PartNumber IS NULL, ' ', PartNumber) AS ComponentPartNumber, Pins.Name, RangeNumber, Ranges.RangeId, Ranges.Tester, Ranges.Voltage, Ranges.Resistance, " & _
                            "Ranges.Frequency, Tolerance, Signatures.Deviation, Signatures.Area, Signatures.Reading, Signatures.Reading2, " & _
                            "IIF(Removed = True, 'Removed', IIF(Signatures.Passed = True, 'Passed', 'Failed')) AS ScanPassed " & _
                            "FROM Components LEFT OUTER JOIN ComponentScans ON ComponentScans.CompNetId = Components.CompNetId " & _
                            "LEFT OUTER JOIN Pins ON Pins.CompNetId = Components.CompNetId " & _
                            "LEFT OUTER JOIN Ranges ON Ranges.PinId = Pins.PinId " & _
                            "LEFT OUTER JOIN Signatures ON Signatures.ScanId = ComponentScans.CompScanId AND Signatures.RangeId = Ranges.RangeId " & _
                            "WHERE " & sCondition & "ComponentScans.CompScanId = " & CLng(Val(CompScanId)) & " AND SeqId = " & g_Sequence.GetId()

            End If
            Dim dtprimary As New DataTable
            ' Range rows are read through the g_Range handle, the same one SigAssistTroublesheet
            ' uses.
            g_Range.ExecuteQuery(sSql, dtprimary)
            Return dtprimary

        Catch ex As Exception
            DisplayException(ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Same rows and filters as RangeTroublesheet, plus the signature's measured values.
    ''' Signatures.Resistance is aliased Resistance_1 so it stays distinct from the
    ''' Ranges.Resistance column in the same row.
    ''' </summary>
    Private Function SigAssistTroublesheet(ByVal bStorePassed As Boolean, ByVal dtDateTime As Date, ByVal SeqScanId As String, ByVal CompScanId As String) As DataTable

        Dim sSql As String
        Dim sCondition As String = "Signatures.Passed = False AND "

        Try
            sSql = "SELECT Tester FROM Ranges WHERE"
            If bStorePassed = True Then sCondition = ""

            If Val(SeqScanId) > 0 Then
                ' The extra signature columns follow ScanPassed, so the first sixteen columns line
                ' up with RangeTroublesheet's result.
                sSql = "SELECT Components.Name, IIF(Type IS NULL, ' ', Type) AS ComponentType, " & _
                            " IIF(PartNumber IS NULL, ' ', PartNumber) AS ComponentPartNumber, Pins.Name, RangeNumber, Ranges.RangeId, Ranges.Tester, Ranges.Voltage, Ranges.Resistance, " & _
                            "Ranges.Frequency, Tolerance, Signatures.Deviation, Signatures.Area, Signatures.Reading, Signatures.Reading2, " & _
                            "IIF(Removed = True, 'Removed', IIF(Signatures.Passed = True, 'Passed', 'Failed')) AS ScanPassed, " & _
                            "Signatures.Resistance AS Resistance_1, Signatures.Capacitance, " & _
                            "Signatures.Power, Signatures.ForwardBreakdown, Signatures.ReverseBreakdown, " & _
                            "Signatures.HPeak, Signatures.VPeak " & _
                            "FROM Components LEFT OUTER JOIN ComponentScans ON ComponentScans.CompNetId = Components.CompNetId " & _
                            "LEFT OUTER JOIN Pins ON Pins.CompNetId = Components.CompNetId " & _
                            "LEFT OUTER JOIN Ranges ON Ranges.PinId = Pins.PinId " & _
                            "LEFT OUTER JOIN Signatures ON Signatures.ScanId = ComponentScans.CompScanId AND Signatures.RangeId = Ranges.RangeId " & _
                            "WHERE " & sCondition & "SequenceScanId = " & CLng(Val(SeqScanId)) & " AND SeqId = " & g_Sequence.GetId()
            Else
                sSql = "SELECT Components.Name, IIF(Type IS NULL, ' ', Type) AS ComponentType, " & _
                            " IIF(PartNumber IS NULL, ' ', PartNumber) AS ComponentPartNumber, Pins.Name, RangeNumber, Ranges.RangeId, Ranges.Tester, Ranges.Voltage, Ranges.Resistance, " & _
                            "Ranges.Frequency, Tolerance, Signatures.Deviation, Signatures.Area, Signatures.Reading, Signatures.Reading2, " & _
                            "IIF(Removed = True, 'Removed', IIF(Signatures.Passed = True, 'Passed', 'Failed')) AS ScanPassed, " & _
                            "Signatures.Resistance AS Resistance_1, Signatures.Capacitance, " & _
                            "Signatures.Power, Signatures.ForwardBreakdown, Signatures.ReverseBreakdown, " & _
                            "Signatures.HPeak, Signatures.VPeak " & _
                            "FROM Components LEFT OUTER JOIN ComponentScans ON ComponentScans.CompNetId = Components.CompNetId " & _
                            "LEFT OUTER JOIN Pins ON Pins.CompNetId = Components.CompNetId " & _
                            "LEFT OUTER JOIN Ranges ON Ranges.PinId = Pins.PinId " & _
                            "LEFT OUTER JOIN Signatures ON Signatures.ScanId = ComponentScans.CompScanId AND Signatures.RangeId = Ranges.RangeId " & _
                            "WHERE " & sCondition & "ComponentScans.CompScanId = " & CLng(Val(CompScanId)) & " AND SeqId = " & g_Sequence.GetId()
            End If
            Dim dtprimary As New DataTable
            g_Range.ExecuteQuery(sSql, dtprimary)
            Return dtprimary

        Catch ex As Exception
            DisplayException(ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' The named resistance levels are matched case-insensitively through UCase but returned
    ''' exactly as passed, so "med1" gives "med1". Any other value builds a full label: "5", "1K",
    ''' "60" gives "5V 1K Ohm 60Hz".
    ''' </summary>
    Public Function g_RangeCreateName(ByVal sVoltage As String, ByVal sResistance As String, ByVal sFrequency As String) As String
        Try
            Select Case UCase(sResistance)
                Case "LOW"
                    Return sResistance
                Case "MED1"
                    Return sResistance
                Case "MED2"
                    Return sResistance
                Case "HIGH"
                    Return sResistance
                Case Else
                    Return sVoltage & "V " & sResistance & " Ohm " & sFrequency & "Hz"
            End Select
        Catch ex As Exception
            DisplayException(ex)
            Return "Error"
        End Try
    End Function

    Public Function g_ExternalRangeCreateName(ByVal drRange As DataRow) As String
        Try
            ' A missing row or a DBNull Tester yields an empty name rather than an error.
            If drRange Is Nothing Then Return ""
            If drRange.Item("Tester") Is DBNull.Value Then Return ""

            ' External settings are looked up only when this number is positive.
            Dim nExternalNumber As Integer = GetRangeSystemNumber(drRange)

            ' Every name starts with "R:" and the range number. External values are appended after
            ' it, each followed by a space.
            Dim sName As String = "R:" & ConvertToString(drRange.Item("RangeNumber"))

            Dim rgsSetting() As String
            Dim rgsText() As String
            Dim rgbBoolean() As String

            If Not g_External Is Nothing AndAlso nExternalNumber > 0 Then
                ' These name lists decide which stored columns are used. A slot contributes only
                ' when its name is non-empty, and only the first two selection and text slots are
                ' ever read.
                rgsSetting = g_External.GetSelectionNames(nExternalNumber)
                rgsText = g_External.GetTextNames(nExternalNumber)
                rgbBoolean = g_External.GetBooleanNames(nExternalNumber)

                Dim drExternal As DataRow
                Dim sSql As String

                sSql = "SELECT * FROM RangeExternals WHERE RangeId = " & ConvertToString(drRange.Item("RangeId")) & " AND ExternalNumber = " & nExternalNumber.ToString
                Dim dtExternal As New DataTable
                ' The return value of ExecuteQuery acts as a success flag. Only the first matching
                ' row is used.
                If g_RangeExternal.ExecuteQuery(sSql, dtExternal) Then
                    If Not dtExternal Is Nothing AndAlso dtExternal.Rows.Count > 0 Then
                        drExternal = dtExternal.Rows(0)
                        If Not drExternal Is Nothing Then
                            If rgsSetting.Length > 0 AndAlso rgsSetting(0) <> "" Then sName &= ConvertToString(drExternal.Item("Setting0")) & " "
                            If rgsSetting.Length > 1 AndAlso rgsSetting(1) <> "" Then sName &= ConvertToString(drExternal.Item("Setting1")) & " "
                            If rgsText.Length > 0 AndAlso rgsText(0) <> "" Then sName &= ConvertToString(drExternal.Item("Text0")) & " "
                            If rgsText.Length > 1 AndAlso rgsText(1) <> "" Then sName &= ConvertToString(drExternal.Item("Text1")) & " "
                        End If
                    End If
                End If
            End If

            Return sName

        Catch ex As Exception
            DisplayException(ex)
            Return "Error"
        End Try
    End Function

    ''' <summary>
    ''' The named levels use exact, case-sensitive matches. They must be tested before the suffix
    ''' checks, because "Med1" and "Med2" contain "M" and would otherwise be read as megohms.
    ''' </summary>
    Public Function g_ResistanceValue(ByVal sResistance As String) As Double
        Try
            Dim dResistance As Double

            Select Case sResistance
                Case "Low"
                    Return 54
                Case "Med1"
                    Return 1200
                Case "Med2"
                    Return 27000
                Case "High"
                    Return 74000
            End Select

            Dim s As String = sResistance
            ' "K" is tested before "M", and the last character is assumed to be the suffix. "4.7K"
            ' gives 4.7 × 1000 = 4700, and "2M" gives 2,000,000.
            If InStr(s, "K") > 0 Then
                dResistance = StringToDouble(s.Substring(0, s.Length - 1))
                Return dResistance * 1000
            ElseIf InStr(s, "M") > 0 Then
                dResistance = StringToDouble(s.Substring(0, s.Length - 1))
                Return dResistance * 1000000
            End If

            ' Values with no suffix are converted through ConvertToInteger.
            Return ConvertToInteger(sResistance)
        Catch ex As Exception
            DisplayException(ex)
            Return 0
        End Try
    End Function

    Public Function g_FrequencyValue(ByVal sFrequency As String) As Double
        Try
            Select Case sFrequency
                Case Else
            End Select
            ' Only a kilo suffix is scaled, with the last character removed. "10K" gives 10 × 1000
            ' = 10000, and anything else goes through ConvertToInteger.
            If InStr(sFrequency, "K") > 0 Then
                Dim dFrequency As Double = StringToDouble(sFrequency.Substring(0, sFrequency.Length - 1))
                Return dFrequency * 1000
            End If

            Return ConvertToInteger(sFrequency)
        Catch ex As Exception
            DisplayException(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Keeps ASCII digits (48–57), uppercase letters (65–90), lowercase letters (97–122) and the
    ''' hyphen (45). Every other character, including spaces, dots and non-ASCII letters, becomes
    ''' "-". For example, "R1 10K/5V" with ".txt" gives "R1-10K-5V.txt".
    ''' </summary>
    Public Function g_ConvertNameToFileName(ByVal n As String, ByVal FileExt As String) As String
        Try
            ' For Each walks the string as it was when the loop started. Replace swaps every
            ' occurrence of a rejected character at once, so later repeats are already hyphens.
            For Each c As Char In n
                If Not ((Asc(c) >= 48 And Asc(c) <= 57) Or _
                    (Asc(c) >= 65 And Asc(c) <= 90) Or _
                    (Asc(c) >= 97 And Asc(c) <= 122) Or _
                    Asc(c) = 45) Then

                    n = n.Replace(c, "-")
                End If
            Next

            ' FileExt is appended unchanged, so the caller supplies its leading dot.
            Return n & FileExt

        Catch ex As Exception
            DisplayException(ex)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' The dialog is shown first and the log entry is written after the user closes it. Either way
    ''' the entry records the time, message, version, source, target method and stack trace.
    ''' </summary>
    Public Sub DisplayException(ByVal ex As Exception)
        Try
            Dim fError As FormExError

            If Not g_SoftwareMode = SoftwareMode.Control Then
                fError = New FormExError(ex)
                ' With the main form present the dialog goes through ShowModalDialog. Otherwise,
                ' for example during startup, a plain ShowDialog is used.
                If g_Dorrovel IsNot Nothing Then
                    ShowModalDialog(fError, True)
                Else
                    fError.ShowDialog()
                End If
                fError.Dispose()
            End If
            Dim msg As String = "Exception Error at " & ConvertToString(Now)
            msg &= " : " & ex.Message
            msg &= " in version: " & Application.ProductVersion
            msg &= "Source: " & ex.Source
            msg &= "Target: " & If(ex.TargetSite Is Nothing, "", ex.TargetSite.Name())
            msg &= "Stack: " & LTrim(ex.StackTrace())
            If g_LogFile IsNot Nothing Then g_LogFile.WriteString(msg)
        Catch ex1 As Exception
            MsgBox(ex1.Message & " Program Will Exit", MsgBoxStyle.Critical, "Error displaying Exception")
            If g_LogFile IsNot Nothing Then g_LogFile.WriteString(ex1.Message & " Program Will Exit")
            If g_Dorrovel IsNot Nothing Then g_Dorrovel.Close()
        End Try
    End Sub

    ' Use DisplayMessage for common user prompts instead of MsgBox
    Public Function DisplayMessage(ByVal Prompt As Object, Optional ByVal Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal Title As Object = Nothing, Optional ByVal bLog As Boolean = True) As MsgBoxResult
        Try
            ' Stops the flashing toolbars issue.
            Dim mr As MsgBoxResult
            ' In Control mode nothing is displayed and the result is always Ok, so a caller asking
            ' Yes/No gets Ok.
            If Not g_SoftwareMode = SoftwareMode.Control Then
                If Not g_Dorrovel Is Nothing Then
                    ' When the main form exists, the prompt gains the current time and product
                    ' version. The DockWindows(True) and DockWindows(False) calls wrap the box.
                    g_Dorrovel.DockWindows(True)
                    mr = MsgBox(ConvertToString(Prompt) & vbCrLf & ConvertToString(Now) & vbCrLf & "ZenmeLia Version " & Application.ProductVersion, Buttons, Title)
                    g_Dorrovel.DoEvents(False)
                    g_Dorrovel.DockWindows(False)
                Else
                    ' Without the main form, the raw prompt is shown with no time or version
                    ' added.
                    mr = MsgBox(Prompt, Buttons, Title)
                End If
            Else
                mr = MsgBoxResult.Ok
            End If

            ' Every logged prompt is prefixed "Error at", whatever its buttons. The title is
            ' included only when one was given.
            If bLog Then
                ' Log message to text file
                Dim msg As String = "Error at " & ConvertToString(Now)
                If Title IsNot Nothing Then
                    msg &= " : " & ConvertToString(Title) & ": " & ConvertToString(Prompt)
                Else
                    msg &= " : " & ConvertToString(Prompt)
                End If
                msg &= " in version: " & Application.ProductVersion
                g_LogFile.WriteString(msg)
            End If
            Return mr
        Catch ex As Exception
            DisplayException(ex)
            ' Abort signals to callers that the prompt itself failed.
            Return MsgBoxResult.Abort
        End Try
    End Function

    ''' <summary>
    ''' Each of the four CAD option lists is read under "CADOptions" with its matching sDefault
    ''' value and then split on tabs. The sDefault strings must be assigned before this runs.
    ''' </summary>
    Public Sub ReadCADStringsFromRegistry()
        Try
            Dim s As String
            s = ModRegistry.GetRegKey("General", sDefaultGeneralOptions, "CADOptions", Nothing)
            sOptionsGeneralOptions = Split(s, vbTab)
            s = ModRegistry.GetRegKey("GraphicClasses", sDefaultGraphicClasses, "CADOptions", Nothing)
            sOptionsGraphicClasses = Split(s, vbTab)
            s = ModRegistry.GetRegKey("InsertTypes", sDefaultInsertTypes, "CADOptions", Nothing)
            sOptionsInsertTypes = Split(s, vbTab)
            s = ModRegistry.GetRegKey("LayerTypes", sDefaultLayerTypes, "CADOptions", Nothing)
            sOptionsLayerTypes = Split(s, vbTab)

        Catch ex As Exception
            DisplayException(ex)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Whichever of the splash screen and the main window is visible gets the message, and possibly
    ''' both do. Update forces an immediate repaint, so the text appears even while a long load
    ''' blocks the message loop.
    ''' </summary>
    Public Sub ShowLoadStatus(ByVal sMessage As String)
        Try
            If Not frmSplash Is Nothing AndAlso frmSplash.Visible Then
                frmSplash.ShowStatus(sMessage)
                frmSplash.Update()
            End If

            If Not g_Dorrovel Is Nothing AndAlso g_Dorrovel.Visible Then
                g_Dorrovel.SetStatusMessage(sMessage, False)
                g_Dorrovel.StatusBar.Update()
            End If

        Catch ex As Exception
            DisplayException(ex)
            Exit Sub
        End Try
    End Sub

End Module
