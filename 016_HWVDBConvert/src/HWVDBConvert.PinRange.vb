Option Strict Off
Option Explicit On

Imports HWVDBDatabase

Partial Public Class HWVDBConvert

    ''' <summary>
    ''' Inserts one pin row for the new component and returns its generated key through iNewPinId.
    ''' The result is BuildQuery's code when the query can't be built, ecHWDError or ecException on
    ''' failure, and ecSuccess otherwise. The caller's iNewPinId is left untouched unless the insert
    ''' succeeds.
    ''' </summary>
    Private Function CreateVDBPin(ByVal drPin As DataRow, ByVal iNewComponentId As Integer, ByRef iNewPinId As Integer) As enumErrorCode
        Dim iNumParams As Integer
        Dim ecReturnValue As enumErrorCode
        Dim ecErrorCode As HWDatabase.enumErrorCode
        Dim saryParams() As Object
        Dim dPinId As Double
        Dim strTemp As String
        Dim strSQLStatement As String = ""

        Try

            ' BuildQuery fills in the insert text and the real parameter count for the Pins table
            ' with a scalar key, asking for 40 parameters. Nothing is executed if it returns
            ' anything other than ecSuccess.
            ecReturnValue = BuildQuery("Pins", enumPrimaryKeyType.pkScalar, 40, strSQLStatement, iNumParams)

            If ecReturnValue = enumErrorCode.ecSuccess Then
                ' ReDim gives indexes 0 to iNumParams. Index 0 is never filled, so the parameters
                ' are one-based, and any slot not assigned below goes to the query as Nothing.
                ReDim saryParams(iNumParams)
                saryParams(1) = iNewComponentId
                saryParams(2) = drPin.Item("NetName")
                saryParams(3) = drPin.Item("PinNumber")
                saryParams(4) = drPin.Item("Name")
                saryParams(5) = drPin.Item("DutyCycle")
                saryParams(6) = drPin.Item("AutoRange")
                saryParams(7) = drPin.Item("UniquePin")
                saryParams(8) = drPin.Item("ScanPin")
                saryParams(9) = drPin.Item("PulseType")
                saryParams(10) = drPin.Item("Pulse")
                ' A PulseLevel that converts to exactly "0" is sent as "0.0"; any other text, such
                ' as "2.5" or "0.00", passes through unchanged.
                strTemp = ConvertToString(drPin.Item("PulseLevel"))
                If strTemp = "0" Then
                    strTemp = "0.0"
                End If
                saryParams(11) = strTemp
                saryParams(12) = drPin.Item("Channel")
                saryParams(13) = drPin.Item("OrderNumber")
                saryParams(14) = drPin.Item("RelayNumber")
                saryParams(15) = drPin.Item("TestProbeX")
                saryParams(16) = drPin.Item("TestProbeY")
                saryParams(17) = drPin.Item("TestProbeZ")
                saryParams(18) = drPin.Item("CommonProbeX")
                saryParams(19) = drPin.Item("CommonProbeY")
                saryParams(20) = drPin.Item("CommonProbeZ")
                saryParams(22) = drPin.Item("CorrectionSteps")
                saryParams(23) = drPin.Item("Z1Signal")
                saryParams(24) = drPin.Item("GetImage")
                saryParams(25) = drPin.Item("Z1Image")
                saryParams(26) = drPin.Item("Pause")
                saryParams(40) = drPin.Item("Shorts")
                ' The generated primary key comes back in dPinId as a Double.
                ecErrorCode = hwdVBDDatabase.ExecuteNewScalarQuery(strSQLStatement,
                                                               saryParams, dPinId)
                ' Under Option Strict Off the enum code is converted to Boolean, so any nonzero
                ' code takes this failure branch.
                If ecErrorCode Then
                    ecLastHWVDBDatabaseError = ecErrorCode
                    ' Assigning to the function name and then calling Exit Function returns
                    ' ecHWDError without reaching the clean-up loop or the iNewPinId assignment.
                    CreateVDBPin = enumErrorCode.ecHWDError
                    Exit Function
                End If
                ' CInt rounds the Double key to the nearest integer, so a key of 17.0 becomes 17.
                iNewPinId = CInt(dPinId)

                ' Clears every slot from 0 to the upper bound, dropping the references to the row
                ' values once the insert is done.
                For i As Integer = 0 To saryParams.Length - 1
                    saryParams(i) = Nothing
                Next
            End If

            ' Reached both after a successful insert and when BuildQuery failed, so the value is
            ' either ecSuccess or BuildQuery's own error.
            Return ecReturnValue

        Catch exError As Exception
            exLastException = exError
            Return enumErrorCode.ecException
        End Try

    End Function

    ''' <summary>
    ''' Always aims to leave four PinExternals rows, with indexes 1 to 4, for the new pin. If the
    ''' older database has a PinExternal row for the old pin id, each index copies that row's six
    ''' Setting, six Text and six Boolean columns. If there is no such row, or the dataset can't be
    ''' loaded, four rows holding only the pin id and the index are inserted instead.
    ''' </summary>
    Private Function CreateVDBPinExternals(ByVal iNewPinId As Integer,
                                           ByVal iOldPinId As Integer) As enumErrorCode
        Dim iNumParams As Integer
        Dim ecReturnValue As enumErrorCode
        Dim ecErrorCode As HWDatabase.enumErrorCode
        Dim saryParams() As Object
        Dim dPinExternalId As Double
        Dim iIndex As Integer
        Dim ireturnValue As Integer
        Dim drOldPin As DataRow
        Dim blnAdded As Boolean = False
        Dim strSQLStatement As String = ""

        Try

            ' The old id is an Integer joined straight into the text, so it can only add digits
            ' and an optional minus sign to the query.
            strSQLStatement = "SELECT * FROM PinExternal WHERE PinId = " & iOldPinId.ToString

            ' If SetDataSet returns False, the copy branch is skipped and blnAdded stays False, so
            ' the bare-row fallback below runs.
            If g_PinExternal.SetDataSet("PinExternal", strSQLStatement) Then
                If g_PinExternal.GetDataSet().Tables("PinExternal").Rows.Count > 0 Then
                    ' Only the first returned row is used; any further PinExternal rows for the
                    ' same old pin are ignored.
                    drOldPin = g_PinExternal.GetDataSet().Tables("PinExternal").Rows(0)

                    ' Each pass reads one numbered group of columns. With iIndex = 3, for example,
                    ' the values come from External3Setting0 through External3Boolean5.
                    For iIndex = 1 To 4
                        ' This reuses strSQLStatement, replacing the SELECT text with the insert
                        ' built for 20 parameters.
                        ecReturnValue = BuildQuery("PinExternals", enumPrimaryKeyType.pkScalar, 20, strSQLStatement, iNumParams)

                        If ecReturnValue = enumErrorCode.ecSuccess Then
                            ReDim saryParams(iNumParams)
                            saryParams(1) = iNewPinId
                            saryParams(2) = iIndex
                            saryParams(3) = drOldPin.Item("External" & iIndex.ToString & "Setting0")
                            saryParams(4) = drOldPin.Item("External" & iIndex.ToString & "Setting1")
                            saryParams(5) = drOldPin.Item("External" & iIndex.ToString & "Setting2")
                            saryParams(6) = drOldPin.Item("External" & iIndex.ToString & "Setting3")
                            saryParams(7) = drOldPin.Item("External" & iIndex.ToString & "Setting4")
                            saryParams(8) = drOldPin.Item("External" & iIndex.ToString & "Setting5")
                            saryParams(9) = drOldPin.Item("External" & iIndex.ToString & "Text0")
                            saryParams(10) = drOldPin.Item("External" & iIndex.ToString & "Text1")
                            saryParams(11) = drOldPin.Item("External" & iIndex.ToString & "Text2")
                            saryParams(12) = drOldPin.Item("External" & iIndex.ToString & "Text3")
                            saryParams(13) = drOldPin.Item("External" & iIndex.ToString & "Text4")
                            saryParams(14) = drOldPin.Item("External" & iIndex.ToString & "Text5")
                            saryParams(15) = drOldPin.Item("External" & iIndex.ToString & "Boolean0")
                            saryParams(16) = drOldPin.Item("External" & iIndex.ToString & "Boolean1")
                            saryParams(17) = drOldPin.Item("External" & iIndex.ToString & "Boolean2")
                            saryParams(18) = drOldPin.Item("External" & iIndex.ToString & "Boolean3")
                            saryParams(19) = drOldPin.Item("External" & iIndex.ToString & "Boolean4")
                            saryParams(20) = drOldPin.Item("External" & iIndex.ToString & "Boolean5")

                            ecErrorCode = hwdVBDDatabase.ExecuteNewScalarQuery(strSQLStatement,
                                                                           saryParams, dPinExternalId)
                            If ecErrorCode Then
                                ecLastHWVDBDatabaseError = ecErrorCode
                                CreateVDBPinExternals = enumErrorCode.ecHWDError
                                Exit Function
                            End If
                            For i As Integer = 0 To saryParams.Length - 1 - 1
                                saryParams(i) = Nothing
                            Next

                            ' The new key is kept only in a local variable; nothing returns it to
                            ' the caller.
                            ireturnValue = CInt(dPinExternalId)
                        Else
                            ' A BuildQuery failure stops the loop at once. Rows already inserted
                            ' for lower indexes stay in the database, and the bare-row fallback
                            ' does not run.
                            Return ecReturnValue
                        End If
                    Next iIndex
                    ' Set only after all four copied rows are inserted. Any early return skips it,
                    ' so the fallback runs only when no source row was found or loaded.
                    blnAdded = True
                End If
            End If

            ' Fallback for pins with no old external data: four rows indexed 1 to 4 with just the
            ' new pin id and the index.
            If blnAdded = False Then
                For iIndex = 1 To 4
                    ' Built with 2 parameters, so only the pin id and the index are supplied and
                    ' every other column is left out.
                    ecReturnValue = BuildQuery("PinExternals", enumPrimaryKeyType.pkScalar, 2, strSQLStatement, iNumParams)

                    If ecReturnValue = enumErrorCode.ecSuccess Then
                        ReDim saryParams(iNumParams)
                        saryParams(1) = iNewPinId
                        saryParams(2) = iIndex

                        ' ExecuteNonQuery is used here because the generated key is not needed.
                        ecErrorCode = hwdVBDDatabase.ExecuteNonQuery(strSQLStatement,
                                                                       saryParams, ireturnValue)
                        If ecErrorCode Then
                            ecLastHWVDBDatabaseError = ecErrorCode
                            CreateVDBPinExternals = enumErrorCode.ecHWDError
                            Exit Function
                        End If
                        For i As Integer = 0 To saryParams.Length - 1 - 1
                            saryParams(i) = Nothing
                        Next
                    Else
                        Return ecReturnValue
                    End If
                Next iIndex
            End If

            Return enumErrorCode.ecSuccess

        Catch exError As Exception
            exLastException = exError
            Return enumErrorCode.ecException
        End Try

    End Function

    ''' <summary>
    ''' Copies the old pin's plain-text instructions into PinInstructions as RTF text stored as
    ''' bytes. A value that is DBNull or converts to an empty string counts as "no instructions" and
    ''' returns ecSuccess without writing a row.
    ''' </summary>
    Private Function CreateVDBPinInstructions(ByVal drPin As DataRow,
                                              ByVal iNewPinId As Integer) As enumErrorCode
        Dim iNumParams As Integer
        Dim ecReturnValue As enumErrorCode
        Dim ecErrorCode As HWDatabase.enumErrorCode
        Dim saryParams() As Object
        Dim strSQLStatement As String = ""
        Dim strInstruction As String
        Dim byteInstruction() As Byte
        Dim txtBox As RichTextBox
        Dim ireturnValue As Integer

        Try

            ' DBNull is checked before the string conversion, so a database null never reaches
            ' ConvertToString. A missing column makes DataRow.Item throw, and that ends in
            ' ecException.
            If Not drPin.Item("Instructions") Is Nothing Then
                If drPin.Item("Instructions") Is DBNull.Value Then
                    Return enumErrorCode.ecSuccess
                End If
                If ConvertToString(drPin.Item("Instructions")) = "" Then
                    Return enumErrorCode.ecSuccess
                End If
            Else
                Return enumErrorCode.ecSuccess
            End If


            ' Two parameters: the new pin id and the encoded instruction bytes.
            ecReturnValue = BuildQuery("PinInstructions", enumPrimaryKeyType.pkScalar, 2, strSQLStatement, iNumParams)
            If ecReturnValue = enumErrorCode.ecSuccess Then
                txtBox = New RichTextBox
                txtBox.Text = ConvertToString(drPin.Item("Instructions"))
                strInstruction = txtBox.Rtf
                txtBox.Dispose()

                ' Wraps the raw text in a minimal RTF group. For example, "Check R5" + CRLF +
                ' "Then R6" becomes "{\rtf1" + CRLF + "Check R5" + CRLF + "Then R6}" and, after
                ' the Replace below, "{\rtf1\parCheck R5\parThen R6}".
                strInstruction = "{\rtf1" & vbCrLf & ConvertToString(drPin.Item("Instructions")).Replace("\", "\\").Replace("{", "\{").Replace("}", "\}") & "}"

                ' Only CR+LF pairs become \par. A lone CR or LF is left as it is; braces and
                ' backslashes in the text were escaped above.
                strInstruction = strInstruction.Replace(vbCrLf, "\par")

                ReDim saryParams(iNumParams)
                saryParams(1) = iNewPinId
                ' Encoding.Unicode produces UTF-16 little-endian bytes without a byte-order mark,
                ' two bytes per character, so a 20-character string becomes 40 bytes.
                byteInstruction = System.Text.Encoding.Unicode.GetBytes(strInstruction)
                saryParams(2) = byteInstruction

                ecErrorCode = hwdVBDDatabase.ExecuteNonQuery(strSQLStatement,
                                                            saryParams, ireturnValue)
                ' On a database failure the pin row already exists; only the instruction row is
                ' missing.
                If ecErrorCode Then
                    ecLastHWVDBDatabaseError = ecErrorCode
                    CreateVDBPinInstructions = enumErrorCode.ecHWDError
                    Exit Function
                End If
                For i As Integer = 0 To saryParams.Length - 1
                    saryParams(i) = Nothing
                Next

                Return enumErrorCode.ecSuccess
            Else
                Return ecReturnValue
            End If

        Catch exError As Exception
            exLastException = exError
            Return enumErrorCode.ecException
        End Try


    End Function

    ''' <summary>
    ''' Copies the old pin's image into PinPictures exactly as stored, without any conversion. A
    ''' DBNull image is treated as "no picture" and returns ecSuccess without writing a row.
    ''' </summary>
    Private Function CreateVDBPinPicutres(ByVal drPin As DataRow,
                                          ByVal iNewPinId As Integer) As enumErrorCode
        Dim iNumParams As Integer
        Dim ecReturnValue As enumErrorCode
        Dim ecErrorCode As HWDatabase.enumErrorCode
        Dim saryParams() As Object
        Dim strSQLStatement As String = ""
        Dim ireturnValue As Integer

        Try
            If Not drPin.Item("PinImage") Is Nothing Then
                If drPin.Item("PinImage") Is DBNull.Value Then
                    Return enumErrorCode.ecSuccess
                End If
            Else
                Return enumErrorCode.ecSuccess
            End If


            ' The query is built for 6 parameters, but only the pin id and the image are set
            ' below; the remaining slots go as Nothing.
            ecReturnValue = BuildQuery("PinPictures", enumPrimaryKeyType.pkScalar, 6, strSQLStatement, iNumParams)
            If ecReturnValue = enumErrorCode.ecSuccess Then
                ReDim saryParams(iNumParams)
                saryParams(1) = iNewPinId
                ' The column value is passed through as its raw object, normally a byte array for
                ' a binary column, and is not re-encoded.
                saryParams(2) = drPin.Item("PinImage")

                ecErrorCode = hwdVBDDatabase.ExecuteNonQuery(strSQLStatement,
                                                            saryParams, ireturnValue)
                If ecErrorCode Then
                    ecLastHWVDBDatabaseError = ecErrorCode
                    CreateVDBPinPicutres = enumErrorCode.ecHWDError
                    Exit Function
                End If
                For i As Integer = 0 To saryParams.Length - 1
                    saryParams(i) = Nothing
                Next

                Return enumErrorCode.ecSuccess
            Else
                Return ecReturnValue
            End If

        Catch exError As Exception
            exLastException = exError
            Return enumErrorCode.ecException
        End Try


    End Function

    ''' <summary>
    ''' Inserts one measurement range for the new pin and returns the new key in iNewRangeId, the
    ''' old key in iOldRangeId and the old Delay value in dOldDelay. Two of the values, the
    ''' open-check settings, come from the component row drComp and not from the range row.
    ''' </summary>
    Private Function CreateVDBRange(ByVal drRange As DataRow,
                                    ByVal iNewPinId As Integer,
                                    ByRef iNewRangeId As Integer,
                                    ByRef iOldRangeId As Integer,
                                    ByVal drComp As DataRow, ByRef dOldDelay As Double) As enumErrorCode
        Dim iNumParams As Integer
        Dim ecReturnValue As enumErrorCode
        Dim ecErrorCode As HWDatabase.enumErrorCode
        Dim saryParams() As Object
        Dim dRangeId As Double
        Dim strSQLStatement As String = ""

        Try
            ' Delay is read before anything else, so dOldDelay is updated even when BuildQuery or
            ' the insert fails later. Delay itself is not among the inserted parameters.
            dOldDelay = ConvertToDouble(drRange.Item("Delay"))

            ' The query is built for 45 parameters; slots 1 to 43 come from the range row and
            ' slots 44 and 45 from the component row.
            ecReturnValue = BuildQuery("Ranges", enumPrimaryKeyType.pkScalar, 45, strSQLStatement, iNumParams)

            If ecReturnValue = enumErrorCode.ecSuccess Then
                ReDim saryParams(iNumParams)
                saryParams(1) = iNewPinId
                saryParams(2) = drRange.Item("RangeNumber")
                saryParams(3) = drRange.Item("Enabled")
                saryParams(4) = drRange.Item("Voltage")
                saryParams(5) = drRange.Item("Resistance")
                saryParams(6) = drRange.Item("Frequency")
                saryParams(7) = drRange.Item("Filter")
                saryParams(8) = drRange.Item("CommonPin1")
                saryParams(9) = drRange.Item("CommonPin2")
                saryParams(10) = drRange.Item("ProberCommon1")
                saryParams(11) = drRange.Item("ProberCommon2")
                saryParams(12) = drRange.Item("Common1RelayNumber")
                saryParams(13) = drRange.Item("Common2RelayNumber")
                saryParams(14) = drRange.Item("MaxSamples")
                saryParams(15) = drRange.Item("Tolerance")
                saryParams(16) = drRange.Item("DelayText")
                saryParams(17) = drRange.Item("Z15VDrive1")
                saryParams(18) = drRange.Item("Z15VDrive2")
                saryParams(19) = drRange.Item("Z15VDrive3")
                saryParams(20) = drRange.Item("Z15VDrive4")
                saryParams(21) = drRange.Item("Z25VDrive1")
                saryParams(22) = drRange.Item("Z25VDrive2")
                saryParams(23) = drRange.Item("Z25VDrive3")
                saryParams(24) = drRange.Item("Z25VDrive4")
                saryParams(25) = drRange.Item("Z124VDrive1")
                saryParams(26) = drRange.Item("Z124VDrive2")
                saryParams(27) = drRange.Item("Z124VDrive3")
                saryParams(28) = drRange.Item("Air1")
                saryParams(29) = drRange.Item("Z224VDrive1")
                saryParams(30) = drRange.Item("Z224VDrive2")
                saryParams(31) = drRange.Item("Z224VDrive3")
                saryParams(32) = drRange.Item("Air2")
                saryParams(33) = drRange.Item("TrackerConnection1")
                saryParams(34) = drRange.Item("TrackerConnection2")
                saryParams(35) = drRange.Item("Tester")
                saryParams(36) = drRange.Item("Drain")
                saryParams(37) = drRange.Item("CropX")
                saryParams(38) = drRange.Item("CropY")
                saryParams(39) = drRange.Item("ROIX")
                saryParams(40) = drRange.Item("ROIY")
                saryParams(41) = drRange.Item("Score")
                saryParams(42) = drRange.Item("MinimumContrast")
                saryParams(43) = drRange.Item("SubPixel")
                ' Every range of the same component gets the same open-check type and recheck
                ' depth, because both are taken from drComp.
                saryParams(44) = drComp.Item("OpenCheckType")
                saryParams(45) = drComp.Item("OpenReCheckDepth")

                ecErrorCode = hwdVBDDatabase.ExecuteNewScalarQuery(strSQLStatement,
                                                           saryParams, dRangeId)
                If ecErrorCode Then
                    ecLastHWVDBDatabaseError = ecErrorCode
                    CreateVDBRange = enumErrorCode.ecHWDError
                    Exit Function
                End If
                ' Assigned only after a successful insert; on failure the caller's iNewRangeId and
                ' iOldRangeId keep their previous values.
                iNewRangeId = CInt(dRangeId)

                iOldRangeId = ConvertToInteger(drRange.Item("RangeId"))
                '   Only needed for NFSA range with common pins (identifying the old rangeId). _
                '   Otherwise, should have only single range for a pin - if identifies as a unique pin.
                For index1 As Integer = 0 To saryParams.Length - 1
                    saryParams(index1) = Nothing
                Next


            End If


            Return ecReturnValue

        Catch exError As Exception
            exLastException = exError
            Return enumErrorCode.ecException
        End Try

    End Function

    ''' <summary>
    ''' Writes the external instrument settings of one old range onto the new range. The Tester text
    ''' picks a slot index from 1 to 4, and that index is stored with the range's tolerances and its
    ''' Setting, Text and Boolean columns.
    ''' </summary>
    Private Function CreateVDBRangeExternals(ByVal iNewRangeId As Integer,
                                             ByVal drOldRange As DataRow) As enumErrorCode
        Dim iNumParams As Integer
        Dim ecReturnValue As enumErrorCode
        Dim ecErrorCode As HWDatabase.enumErrorCode
        Dim saryParams() As Object
        Dim dExternalId As Double
        Dim iRangeExternalId As Integer
        Dim iIndex As Integer
        Dim strSQLStatement As String = ""
        Dim strTester As String
        Dim i As Integer

        Try
            ' The whole converted Tester string is compared below, so surrounding spaces or a
            ' different spelling fall through to Case Else.
            strTester = ConvertToString(drOldRange.Item("Tester"))

            ' Each group of tester names shares one slot. For example, "NFSA" gives 1 and
            ' "DMM4050" gives 4, while an empty or unlisted tester gives 0, and that 0 is still
            ' written as the index.
            Select Case strTester
                Case "DMM4020", "NFSA"
                    iIndex = 1
                Case "EME", "L3 Scope"
                    iIndex = 2
                Case "TEK TDS2024", "DSO1022A", "Agilent DSO1022A"
                    iIndex = 3
                Case "DMM", "DMM34410A", "DMM34461A", "DMM4050"
                    iIndex = 4
                Case Else
                    iIndex = 0
            End Select

            ' Built for 22 parameters: the range id, the slot index, two tolerances, and six each
            ' of the Setting, Text and Boolean columns.
            ecReturnValue = BuildQuery("RangeExternals", enumPrimaryKeyType.pkScalar, 22, strSQLStatement, iNumParams)

            If ecReturnValue = enumErrorCode.ecSuccess Then
                ReDim saryParams(iNumParams)
                saryParams(1) = iNewRangeId
                saryParams(2) = iIndex
                ' Unlike the pin externals, range columns carry no slot number in their names; one
                ' set of External columns is copied into whichever slot the tester selected.
                saryParams(3) = drOldRange.Item("ExternalPositiveTolerance")
                saryParams(4) = drOldRange.Item("ExternalNegativeTolerance")
                saryParams(5) = drOldRange.Item("ExternalSetting0")
                saryParams(6) = drOldRange.Item("ExternalSetting1")
                saryParams(7) = drOldRange.Item("ExternalSetting2")
                saryParams(8) = drOldRange.Item("ExternalSetting3")
                saryParams(9) = drOldRange.Item("ExternalSetting4")
                saryParams(10) = drOldRange.Item("ExternalSetting5")
                saryParams(11) = drOldRange.Item("ExternalText0")
                saryParams(12) = drOldRange.Item("ExternalText1")
                saryParams(13) = drOldRange.Item("ExternalText2")
                saryParams(14) = drOldRange.Item("ExternalText3")
                saryParams(15) = drOldRange.Item("ExternalText4")
                saryParams(16) = drOldRange.Item("ExternalText5")
                saryParams(17) = drOldRange.Item("ExternalBoolean0")
                saryParams(18) = drOldRange.Item("ExternalBoolean1")
                saryParams(19) = drOldRange.Item("ExternalBoolean2")
                saryParams(20) = drOldRange.Item("ExternalBoolean3")
                saryParams(21) = drOldRange.Item("ExternalBoolean4")
                saryParams(22) = drOldRange.Item("ExternalBoolean5")

                ecErrorCode = hwdVBDDatabase.ExecuteNewScalarQuery(strSQLStatement,
                                                               saryParams, dExternalId)
                If ecErrorCode Then
                    ecLastHWVDBDatabaseError = ecErrorCode
                    CreateVDBRangeExternals = enumErrorCode.ecHWDError
                    Exit Function
                End If
                For i = 0 To saryParams.Length - 1 - 1
                    saryParams(i) = Nothing
                Next

                ' The converted key is kept only in this local variable and is not passed back to
                ' the caller.
                iRangeExternalId = CInt(dExternalId)
            End If

            ' ecSuccess after a completed insert, otherwise BuildQuery's own error code.
            Return ecReturnValue

        Catch exError As Exception
            exLastException = exError
            Return enumErrorCode.ecException
        End Try

    End Function
End Class
