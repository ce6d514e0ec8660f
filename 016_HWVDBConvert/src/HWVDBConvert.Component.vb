Imports System.Windows.Forms

Partial Public Class HWVDBConvert

    ''' <summary>
    ''' Inserts one Components row built from the old component row and returns its new identity
    ''' through iNewComponentId. bTopSide decides whether the Top or Bottom X/Y/Z columns become the
    ''' position, so one old row can give one record per board side. The returned id is what the
    ''' Buttons, Externals, Scans, Instructions and Picutres methods take as iNewComponentId, so
    ''' this must run first.
    ''' </summary>
    Private Function CreateVDBComponent(ByVal drComp As DataRow, _
                                         ByVal bTopSide As Boolean, _
                                         ByVal iNewSequenceId As Integer, _
                                         ByRef iNewComponentId As Integer) As enumErrorCode
        Dim sQueryString As String = ""
        Dim iParameterCount As Integer
        Dim eResult As enumErrorCode
        Dim iCompCount1 As Integer
        Dim iNewID As Double
        Dim ecDatabaseResult As HWVDBDatabase.HWDatabase.enumErrorCode
        Dim aParams() As Object, sDescription As String

        Try

            sDescription = "{\rtf1" & vbNewLine & ConvertToString(drComp("Name")) & "}"

            ' BuildQuery fills sQueryString and iParameterCount for parameters 1 to 32 of the
            ' Components layout; the aParams indices below must match that column order.
            eResult = BuildQuery("Components", 1, 32, sQueryString, iParameterCount)
            If eResult <> enumErrorCode.ecSuccess Then
                Return eResult
            End If

            ' ReDim gives indices 0 to iParameterCount; parameters are placed from index 1, so
            ' slot 0 stays Nothing.
            ReDim aParams(iParameterCount)

            aParams(1) = iNewSequenceId                         'Sequence Id
            aParams(2) = drComp("Name")                         'Name
            aParams(3) = drComp("Type")                         'Type
            aParams(4) = drComp("Replacement")                  'Replacement
            aParams(5) = drComp("Supplier")                     'Supplier
            aParams(6) = drComp("Package")                      'Package
            aParams(7) = drComp("PartNumber")                   'PartNumber
            aParams(8) = drComp("PartPackage")                  'PartPackage
            aParams(9) = drComp("ShortCheck")                   'ShortCheck
            aParams(10) = drComp("NumberOfPins")                'NumberOfPins
            aParams(11) = drComp("ConnectionType")              'ConnectionType
            aParams(12) = drComp("OpenCheckType")               'OpenCheckType
            aParams(13) = drComp("OpenReCheckDepth")            'OpenReCheckDepth
            aParams(14) = drComp("Pause")                       'Pause
            aParams(15) = drComp("RangesThenPin")               'RangesThenPin
            aParams(16) = drComp("PartValue")                   'PartValue
            aParams(17) = drComp("PartTolerance")               'Tolerance1
            ' The old row has a single PartTolerance, so the same value goes into both tolerance
            ' parameters.
            aParams(18) = drComp("PartTolerance")               'Tolerance2
            aParams(19) = drComp("PinSpacing")                  'PinSpacing
            aParams(20) = drComp("CorrectionSteps")             'CorrectionSteps

            If bTopSide Then 'Top
                aParams(21) = drComp("TopX")                    'PosX
                aParams(22) = drComp("TopY")                    'PosY
                aParams(23) = drComp("TopZ")                    'PosZ
            Else 'Bottom
                aParams(21) = drComp("BottomX")                    'PosX
                aParams(22) = drComp("BottomY")                    'PosY
                aParams(23) = drComp("BottomZ")                    'PosZ
            End If

            aParams(24) = drComp("OrderNumber")             'OrderNumber

            ' The old boolean Component flag becomes a text description: True gives "Component",
            ' anything else gives "Net".
            If ConvertToBoolean(drComp("Component")) Then
                sDescription = "Component"
            Else
                sDescription = "Net"
            End If
            aParams(25) = sDescription
            aParams(26) = drComp("TopPin")
            aParams(27) = drComp("BottomPin")
            aParams(28) = drComp("Grid")

            'sCompLabelRtf 29
            aParams(29) = ""
            'sDiffPartInstructionsRtf 30
            aParams(30) = ""
            'sCompInstructionsRtf 31
            aParams(31) = ""
            'iCheckReplacement 32
            aParams(32) = True

            ' The scalar query hands back the new row id as a Double.
            ecDatabaseResult = hwdVBDDatabase.ExecuteNewScalarQuery(sQueryString, aParams, iNewID)
            If ecDatabaseResult <> HWVDBDatabase.HWDatabase.enumErrorCode.ecSuccess Then
                ecLastHWVDBDatabaseError = ecDatabaseResult
                Return enumErrorCode.ecHWDError
            End If
            ' CType from Double to Integer rounds to the nearest whole number, so an id of 42.0
            ' becomes 42; a value beyond the Integer range throws and ends up in the Catch as
            ' ecException.
            iNewComponentId = CType(iNewID, Integer)


            ' Drops the references the array holds to the old row's values once the insert is
            ' done.
            For iCompCount1 = 0 To aParams.Length - 1 Step 1
                aParams(iCompCount1) = Nothing
            Next iCompCount1


            ' eResult can only be ecSuccess here, because any other BuildQuery result was already
            ' returned above.
            Return eResult

        Catch ExceptionError As Exception
            exLastException = ExceptionError
            Return enumErrorCode.ecException
        End Try

    End Function

    ''' <summary>
    ''' Copies every button attached to the old component, selected by ButtonLevel 'Component' and
    ''' ParentId equal to the old CompNetId, into ComponentButtons under the new component id. If
    ''' SetDataSet returns False or finds no rows, nothing is inserted and ecSuccess is returned. A
    ''' failure on one button stops the loop, and buttons already inserted stay in the target.
    ''' </summary>
    Private Function CreateVDBComponentButtons(ByVal drComp As DataRow, ByVal iNewComponentId As Integer) As enumErrorCode
        Dim drComponentButton As DataRow
        Dim iParameterCount As Integer
        Dim iResult As enumErrorCode
        Dim ecDatabaseResult As HWVDBDatabase.HWDatabase.enumErrorCode
        Dim iSqlResult As Integer, sQueryString As String
        Dim iCompCount1 As Integer
        Dim oValue() As Object

        Try

            sQueryString = "SELECT * FROM Button WHERE ButtonLevel = 'Component' AND ParentId = " & drComp("CompNetId").ToString()

            If g_Button.SetDataSet("Button", sQueryString) Then

                For Each drComponentButton In g_Button.GetDataSet.Tables("Button").Rows

                    ' BuildQuery overwrites sQueryString, which held the SELECT a moment ago, with
                    ' the INSERT text for parameters 1 to 12; it is rebuilt for every button row.
                    iResult = BuildQuery("ComponentButtons", 1, 12, sQueryString, iParameterCount)
                    If iResult <> enumErrorCode.ecSuccess Then Return iResult

                    ReDim oValue(iParameterCount)

                    ' Only the parent link changes: the new component id replaces the old
                    ' ParentId, and the other eleven values are copied unchanged.
                    oValue(1) = iNewComponentId                          'CompId 
                    oValue(2) = drComponentButton("OrderNumber")         'OrderNumber
                    oValue(3) = drComponentButton("Enabled")
                    oValue(4) = drComponentButton("Caption")
                    oValue(5) = drComponentButton("Tooltip")
                    oValue(6) = drComponentButton("CommandLine")
                    oValue(7) = drComponentButton("IconFilePath")
                    oValue(8) = drComponentButton("EmbeddedIcon")
                    oValue(9) = drComponentButton("StoreIcon")
                    oValue(10) = drComponentButton("FilePath")
                    oValue(11) = drComponentButton("EmbeddedFile")
                    oValue(12) = drComponentButton("StoreFile")

                    ecDatabaseResult = hwdVBDDatabase.ExecuteNonQuery(sQueryString, oValue, iSqlResult)
                    If ecDatabaseResult <> HWVDBDatabase.HWDatabase.enumErrorCode.ecSuccess Then
                        ecLastHWVDBDatabaseError = ecDatabaseResult
                        Return enumErrorCode.ecHWDError
                    End If

                    For iCompCount1 = 0 To oValue.Length - 1 Step 1
                        oValue(iCompCount1) = Nothing
                    Next iCompCount1

                Next drComponentButton

            End If


            Return enumErrorCode.ecSuccess

        Catch ExceptionError As Exception
            exLastException = ExceptionError
            Return enumErrorCode.ecException
        End Try

    End Function
    ''' <summary>
    ''' The old database keeps up to four external devices as flattened columns of a single
    ''' CompExternal row; this turns them into four ComponentExternals rows with order numbers 1 to
    ''' 4. Whatever the source holds, a successful run always leaves exactly four external rows for
    ''' the new component, either filled from the old row or carrying only the id and order number.
    ''' </summary>
    Private Function CreateVDBComponentExternals(ByVal iNewComponentId As Integer, _
                                                 ByVal iOldCompId As Integer) As enumErrorCode
        Dim drComp As DataRow
        Dim iParameterCount As Integer
        Dim iResult As enumErrorCode
        Dim ecDatabaseResult As HWVDBDatabase.HWDatabase.enumErrorCode
        Dim iSqlResult As Integer, sQueryString As String
        Dim iCompCount1 As Integer
        Dim oValue() As Object
        Dim iExternalCounter As Integer
        Dim bFilled As Boolean = False
        Dim dQueryResult As Double
        Dim iExternalId As Integer

        Try

            sQueryString = "SELECT * FROM CompExternal WHERE CompNetId = " & iOldCompId.ToString

            If g_CompExternal.SetDataSet("CompExternal", sQueryString) Then
                ' Only the first matching CompExternal row is read, even if the old component has
                ' more than one.
                If g_CompExternal.GetDataSet.Tables("CompExternal").Rows.Count > 0 Then
                    drComp = g_CompExternal.GetDataSet.Tables("CompExternal").Rows(0)
                    ' Each pass reads one device's eighteen columns by building their names from
                    ' the counter; for counter 3, oValue(3) reads "External3Setting0" and
                    ' oValue(20) reads "External3Boolean5".
                    For iExternalCounter = 1 To 4 Step 1
                        ' BuildQuery is asked for parameters 1 to 20: the component id, the order
                        ' number, then six settings, six texts and six booleans, in the order
                        ' filled below.
                        iResult = BuildQuery("ComponentExternals", 1, 20, sQueryString, iParameterCount)
                        If iResult <> enumErrorCode.ecSuccess Then Return iResult

                        ReDim oValue(iParameterCount)

                        oValue(1) = iNewComponentId
                        oValue(2) = iExternalCounter                            'External Order number
                        oValue(3) = drComp("External" & iExternalCounter.ToString & "Setting0")
                        oValue(4) = drComp("External" & iExternalCounter.ToString & "Setting1")
                        oValue(5) = drComp("External" & iExternalCounter.ToString & "Setting2")
                        oValue(6) = drComp("External" & iExternalCounter.ToString & "Setting3")
                        oValue(7) = drComp("External" & iExternalCounter.ToString & "Setting4")
                        oValue(8) = drComp("External" & iExternalCounter.ToString & "Setting5")

                        oValue(9) = drComp("External" & iExternalCounter.ToString & "Text0")
                        oValue(10) = drComp("External" & iExternalCounter.ToString & "Text1")
                        oValue(11) = drComp("External" & iExternalCounter.ToString & "Text2")
                        oValue(12) = drComp("External" & iExternalCounter.ToString & "Text3")
                        oValue(13) = drComp("External" & iExternalCounter.ToString & "Text4")
                        oValue(14) = drComp("External" & iExternalCounter.ToString & "Text5")

                        oValue(15) = drComp("External" & iExternalCounter.ToString & "Boolean0")
                        oValue(16) = drComp("External" & iExternalCounter.ToString & "Boolean1")
                        oValue(17) = drComp("External" & iExternalCounter.ToString & "Boolean2")
                        oValue(18) = drComp("External" & iExternalCounter.ToString & "Boolean3")
                        oValue(19) = drComp("External" & iExternalCounter.ToString & "Boolean4")
                        oValue(20) = drComp("External" & iExternalCounter.ToString & "Boolean5")

                        ecDatabaseResult = hwdVBDDatabase.ExecuteNewScalarQuery(sQueryString, oValue, dQueryResult)

                        If ecDatabaseResult <> HWVDBDatabase.HWDatabase.enumErrorCode.ecSuccess Then
                            ecLastHWVDBDatabaseError = ecDatabaseResult
                            Return enumErrorCode.ecHWDError
                        End If

                        For iCompCount1 = 0 To oValue.Length - 1 - 1 Step 1
                            oValue(iCompCount1) = Nothing
                        Next iCompCount1

                        iExternalId = CType(dQueryResult, Integer)

                    Next iExternalCounter
                    ' Set only after all four devices were inserted from the old row, so the blank
                    ' fallback below is skipped.
                    bFilled = True
                End If
            End If
            ' Reached when SetDataSet fails or no CompExternal row exists; four minimal rows are
            ' then inserted with only CompId and order number, using parameters 1 to 2 of the same
            ' query name.
            If bFilled = False Then
                For iExternalCounter = 1 To 4 Step 1
                    iResult = BuildQuery("ComponentExternals", 1, 2, sQueryString, iParameterCount)
                    If iResult <> enumErrorCode.ecSuccess Then Return iResult

                    ' Size 2 gives indices 0 to 2, enough for the two parameters placed from index
                    ' 1.
                    ReDim oValue(2)

                    oValue(1) = iNewComponentId                              'CompId 'int
                    oValue(2) = iExternalCounter                                'ExternalOrderNumber
                    ecDatabaseResult = hwdVBDDatabase.ExecuteNonQuery(sQueryString, oValue, iSqlResult)
                    If ecDatabaseResult <> HWVDBDatabase.HWDatabase.enumErrorCode.ecSuccess Then
                        ecLastHWVDBDatabaseError = ecDatabaseResult
                        Return enumErrorCode.ecHWDError
                    End If

                    For iCompCount1 = 0 To oValue.Length - 1 - 1 Step 1
                        oValue(iCompCount1) = Nothing
                    Next iCompCount1

                Next iExternalCounter
            End If

            Return enumErrorCode.ecSuccess

        Catch ExceptionError As Exception
            exLastException = ExceptionError
            Return enumErrorCode.ecException
        End Try

    End Function

    ''' <summary>
    ''' Copies every scan of the old component into ComponentScans and records, in iaScanIds, the
    ''' new scan id at the index of the old ScanId. The caller must size iaScanIds so that every old
    ''' ScanId is a valid index; otherwise the assignment throws and the method returns ecException.
    ''' Stimulus names are turned into ids of the new sequence, so that sequence's stimuli must
    ''' already be in SequenceStimuli before this runs.
    ''' </summary>
    Private Function CreateVDBComponentScans(ByVal drComp As DataRow, _
                                              ByVal iNewComponentId As Integer, _
                                              ByVal iNewSequenceId As Integer, _
                                              ByRef iaScanIds() As Integer) As enumErrorCode
        Dim iParameterCount As Integer
        Dim iResult As enumErrorCode
        Dim ecDatabaseResult As HWVDBDatabase.HWDatabase.enumErrorCode
        Dim sQueryString As String, dTemp As Double, sStimulus As String, sQuery As String
        Dim drStimulus As DataRow
        Dim iCompCount1 As Integer
        Dim oValue() As Object
        Dim iScanId As Integer
        Dim oDefaultValues(1) As Object
        Dim drScan As DataRow
        Dim dtStimulus As DataTable = Nothing
        Dim sShorts As String

        Try
            'build an insert query for each scans

            sQueryString = "SELECT * FROM Scan WHERE CompNetId = " & drComp("CompNetId").ToString()

            If g_Scan.SetDataSet("Scan", sQueryString) Then

                For Each drScan In g_Scan.GetDataSet.Tables("Scan").Rows

                    ' Builds the INSERT for parameters 1 to 22; the Length checks below rely on
                    ' oValue having iParameterCount + 1 slots.
                    iResult = BuildQuery("ComponentScans", 1, 22, sQueryString, iParameterCount)
                    If iResult <> enumErrorCode.ecSuccess Then Return iResult

                    ReDim oValue(iParameterCount)

                    ' Length greater than k means index k exists, so with 22 parameters Length is
                    ' 23 and every check passes; when a check fails, a message box is shown, the
                    ' scan loop ends and the method still returns ecSuccess.
                    If oValue.Length > 1 Then oValue(1) = iNewComponentId Else MsgBox("Parameter 1") : Exit For   'CompId
                    If oValue.Length > 2 Then oValue(2) = -1 Else MsgBox("Parameter 2") : Exit For                'old guid...deprecated
                    ' 0 is the default stimulus id, kept when the scan has no stimulus name or no
                    ' match is found.
                    If oValue.Length > 3 Then oValue(3) = 0 Else MsgBox("Parameter 3") : Exit For                '(old Actual Value)(deprecated)
                    sStimulus = ConvertToString(drScan("Stimulus"))
                    ' An empty name or the literal "None" means no stimulus, so no lookup is done.
                    If (sStimulus = "") = False And (sStimulus = "None") = False Then
                        ' The stimulus name is matched within the new sequence only; each single
                        ' quote is doubled so a name such as A'B becomes 'A''B' inside the SQL
                        ' text.
                        sQuery = "SELECT StimulusId FROM SequenceStimuli WHERE SeqID = " & iNewSequenceId.ToString() & " AND StimulusName = '" & sStimulus.Replace("'", "''") & "'"

                        dtStimulus = New DataTable
                        ecDatabaseResult = hwdVBDDatabase.ExecuteQuery(sQuery, dtStimulus)
                        If dtStimulus Is Nothing = False Then
                            ' If several stimuli share the name, the last row read sets oValue(3).
                            For Each drStimulus In dtStimulus.Rows
                                oValue(3) = ConvertToInteger(drStimulus("StimulusId"))
                            Next drStimulus
                            dtStimulus.Clear()
                            dtStimulus.Dispose()
                            dtStimulus = Nothing
                        End If
                    End If
                    ' Parameters 16 to 20 are not assigned in this method and go to the query as
                    ' Nothing.
                    If oValue.Length > 4 Then oValue(4) = drScan("ScanDateTime") Else MsgBox("Parameter 4") : Exit For   'ScanDateTime
                    If oValue.Length > 5 Then oValue(5) = drScan("SerialNumber") Else MsgBox("Parameter 5") : Exit For 'serial number
                    If oValue.Length > 6 Then oValue(6) = drScan("Operator") Else MsgBox("Parameter 6") : Exit For     'operator
                    If oValue.Length > 7 Then oValue(7) = drScan("Compare") Else MsgBox("Parameter 7") : Exit For      '(old sCompareGuid)(dep)
                    If oValue.Length > 8 Then oValue(8) = drScan("Passed") Else MsgBox("Parameter 8") : Exit For       'passed
                    If oValue.Length > 3 Then oValue(9) = drScan("Area") Else MsgBox("Parameter 10") : Exit For    '(old sStimulusGuid)(dep)
                    If oValue.Length > 3 Then oValue(10) = drScan("Deviation") Else MsgBox("Parameter 10") : Exit For 'deviation
                    If oValue.Length > 11 Then oValue(11) = drScan("MinMax") Else MsgBox("Parameter 11") : Exit For   'low limit
                    If oValue.Length > 12 Then oValue(12) = drScan("Merged") Else MsgBox("Parameter 12") : Exit For   'high limit
                    If oValue.Length > 13 Then oValue(13) = drScan("Removed") Else MsgBox("Parameter 13") : Exit For  'norm open cleared
                    If oValue.Length > 14 Then oValue(14) = drScan("Status") Else MsgBox("Parameter 14") : Exit For   'open value
                    If oValue.Length > 15 Then oValue(15) = drScan("OldLearnNumber") Else MsgBox("Parameter 15") : Exit For   'norm close value
                    ' Shorts goes through ConvertToString and is stored as a string, not the raw
                    ' field value.
                    sShorts = ConvertToString(drScan("Shorts"))
                    If oValue.Length > 21 Then oValue(21) = sShorts Else MsgBox("Parameter 3") : Exit For

                    ecDatabaseResult = hwdVBDDatabase.ExecuteNewScalarQuery(sQueryString, oValue, dTemp)
                    If ecDatabaseResult <> HWVDBDatabase.HWDatabase.enumErrorCode.ecSuccess Then
                        ecLastHWVDBDatabaseError = ecDatabaseResult
                        Return enumErrorCode.ecHWDError
                    End If
                    ' The new scan id arrives as a Double and is rounded to Integer as in
                    ' CreateVDBComponent.
                    iScanId = CType(dTemp, Integer)
                    ' Maps old ScanId to new scan id, e.g. old scan 7 inserted as 120 sets
                    ' iaScanIds(7) = 120, so the caller can re-link data that refers to old scan
                    ' ids.
                    iaScanIds(ConvertToInteger(drScan("ScanId"))) = iScanId

                    For iCompCount1 = 0 To oValue.Length - 1 Step 1
                        oValue(iCompCount1) = Nothing
                    Next iCompCount1

                Next drScan

            End If

            Return enumErrorCode.ecSuccess
        Catch ExceptionError As Exception
            exLastException = ExceptionError
            Return enumErrorCode.ecException
        End Try

    End Function
    ''' <summary>
    ''' Stores the old component's plain-text instructions as an RTF document in
    ''' ComponentInstructions. A missing, DBNull or empty value inserts nothing and counts as
    ''' success. If BuildQuery fails, its code is returned and nothing is written.
    ''' </summary>
    Private Function CreateVDBComponentInstructions(ByVal drComp As DataRow, _
                                                     ByVal iNewComponentId As Integer) As enumErrorCode
        Dim iParameterCount As Integer
        Dim iResult As enumErrorCode
        Dim sQueryString As String = ""
        Dim ecDatabaseResult As HWVDBDatabase.HWDatabase.enumErrorCode
        Dim iSqlResult As Integer
        Dim oValue() As Object
        Dim richTextBox1 As RichTextBox
        Dim abDatabaseText() As Byte
        Dim iCount1 As Integer
        Dim sRTFString As String

        Try

            If drComp("Instructions") Is Nothing Then Return enumErrorCode.ecSuccess
            If drComp("Instructions") Is DBNull.Value Then Return enumErrorCode.ecSuccess
            ' ConvertToString is checked only after the Nothing and DBNull tests, so those two
            ' cases never reach the conversion.
            If ConvertToString(drComp("Instructions")) = "" Then Return enumErrorCode.ecSuccess

            iResult = BuildQuery("ComponentInstructions", 1, 2, sQueryString, iParameterCount)
            If iResult = enumErrorCode.ecSuccess Then

                ' A RichTextBox is used only as a converter: assigning Text and reading Rtf wraps
                ' the plain text in a complete RTF document; the control is disposed right after.
                richTextBox1 = New RichTextBox()
                richTextBox1.Text = ConvertToString(drComp("Instructions"))
                sRTFString = richTextBox1.Rtf
                richTextBox1.Dispose()

                ReDim oValue(iParameterCount)

                oValue(1) = iNewComponentId                                     'CompId  
                ' The RTF is stored as UTF-16 little-endian bytes, two bytes for each ordinary
                ' character, so the six characters "{\rtf1" become twelve bytes; a reader must
                ' decode it with the same encoding.
                abDatabaseText = System.Text.Encoding.Unicode.GetBytes(sRTFString)
                oValue(2) = abDatabaseText

                ecDatabaseResult = hwdVBDDatabase.ExecuteNonQuery(sQueryString, oValue, iSqlResult)

                If ecDatabaseResult <> HWVDBDatabase.HWDatabase.enumErrorCode.ecSuccess Then
                    ecLastHWVDBDatabaseError = ecDatabaseResult
                    Return enumErrorCode.ecHWDError
                End If

                For iCount1 = 0 To oValue.Length - 1 Step 1
                    oValue(iCount1) = Nothing
                Next iCount1

                Return enumErrorCode.ecSuccess
            End If
            Return iResult

        Catch ExceptionError As Exception
            exLastException = ExceptionError
            Return enumErrorCode.ecException
        End Try

    End Function
    ''' <summary>
    ''' Copies the old component's image with its BackRightX/Y and PixelSizeX/Y values into
    ''' ComponentPictures under the new component id. A missing or DBNull CompImage inserts nothing
    ''' and returns success. A failing BuildQuery code is returned without writing.
    ''' </summary>
    Private Function CreateVDBComponentPicutres(ByVal drComp As DataRow, _
                                                     ByVal iNewComponentId As Integer) As enumErrorCode
        Dim iParameterCount As Integer
        Dim iResult As enumErrorCode
        Dim sQueryString As String = ""
        Dim ecDatabaseResult As HWVDBDatabase.HWDatabase.enumErrorCode
        Dim iSqlResult As Integer
        Dim oValue() As Object
        Dim iCount1 As Integer

        Try

            If drComp("CompImage") Is Nothing Then Return enumErrorCode.ecSuccess
            If drComp("CompImage") Is DBNull.Value Then Return enumErrorCode.ecSuccess

            iResult = BuildQuery("ComponentPictures", 1, 6, sQueryString, iParameterCount)

            If iResult = enumErrorCode.ecSuccess Then

                ReDim oValue(iParameterCount)

                oValue(1) = iNewComponentId                                     'compid
                ' The image value is passed through exactly as the old row holds it.
                oValue(2) = drComp("CompImage")
                oValue(3) = drComp("BackRightX")
                oValue(4) = drComp("BackRightY")
                oValue(5) = drComp("PixelSizeX")
                oValue(6) = drComp("PixelSizeY")

                ecDatabaseResult = hwdVBDDatabase.ExecuteNonQuery(sQueryString, oValue, iSqlResult)
                If ecDatabaseResult <> HWVDBDatabase.HWDatabase.enumErrorCode.ecSuccess Then
                    ecLastHWVDBDatabaseError = ecDatabaseResult
                    Return enumErrorCode.ecHWDError
                End If

                For iCount1 = 0 To oValue.Length - 1 Step 1
                    oValue(iCount1) = Nothing
                Next iCount1

                Return enumErrorCode.ecSuccess
            End If
            Return iResult

        Catch ExceptionError As Exception
            exLastException = ExceptionError
            Return enumErrorCode.ecException
        End Try

    End Function
End Class
