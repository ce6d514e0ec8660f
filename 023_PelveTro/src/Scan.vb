Imports ADODB
Imports System

''' <summary>
''' Copies the learned scans of the current component from the HLEARN.DBF dBase file of the current
''' board section into the Scan table. LoadScans seeks the component in the file's default index and
''' walks its records. It gives each distinct learn number and serial pair a timestamp from
''' CvtWzd.ScanRecordArray, and writes one row for each positive learn number, with a shorts summary
''' built from CvtWzd.ShortsArray. If any record was merged, it adds one extra Min/Max row at the
''' end. Failing to open the file, or any exception, sets CvtWzd.DoAbort; QuoteSql and
''' GetMergedColVal format values for the SQL text.
''' </summary>
Module Scan
    ''' <summary>
    ''' Needs CvtWzd.systemPath, boardID, sectionID, componentID and componentPK set beforehand, and
    ''' ScanRecordArray already allocated, since its upper bound is read.
    ''' </summary>
    Public Sub LoadScans()
        ' Declared outside the Try so the Catch can close the handle.
        Dim cbHLEARN As Integer
        ' Kept outside the Try so the error message shows the key and serial of the last record
        ' read.
        Dim sPK As String = ""
        Dim sSerial As String = ""
        Try
            Dim errorOccurred As Boolean
            Dim TagNumber, seekResult As Integer
            Dim fldPK, fldSerial, fldLearnNumber, fldOperator, fldShortsArray, fldScanTime, fldMerged, fldCTemp, fldITemp As Integer

            Dim sLearnNumber, sMerged, sScanTime, sCTemp, sITemp, sShortsArray As String
            Dim sOperator As String = ""

            Dim fileName As String = ""
            Dim sFields As String = ""
            Dim MergedScan As Boolean = False

            Dim maxPCCode As Byte
            Dim cmdInsert As Command
            Dim tmpProberCode, tmpNum As Integer
            Dim tmpRange As String
            Dim strValues As String

            fileName = CvtWzd.systemPath & "\BRD" & CvtWzd.boardID & "\SECT" & CvtWzd.sectionID & "\HLEARN.DBF"
            cbHLEARN = CvtWzd.OpenCodebase(fileName)
            ' A zero handle means the file did not open; the Else branch then sets DoAbort.
            If cbHLEARN Then
                TagNumber = CodeBase.d4tagDefault(cbHLEARN)
                CodeBase.d4tagSelect(cbHLEARN, TagNumber)
                ' d4seek and d4seekNext return 0 while a record with the component key is found,
                ' so the loop covers only this component's records; DoAbort also stops it between
                ' records.
                seekResult = CodeBase.d4seek(cbHLEARN, CvtWzd.componentID)

                MergedScan = False
                While seekResult = 0 And CvtWzd.DoAbort = False
                    Dim j As Integer
                    fldPK = CodeBase.d4field(cbHLEARN, "ID")
                    fldSerial = CodeBase.d4field(cbHLEARN, "SERIAL")
                    fldLearnNumber = CodeBase.d4field(cbHLEARN, "NUMBER")
                    fldOperator = CodeBase.d4field(cbHLEARN, "TECH")
                    fldShortsArray = CodeBase.d4field(cbHLEARN, "SIGFILE")
                    fldMerged = CodeBase.d4field(cbHLEARN, "MERGED")
                    fldScanTime = CodeBase.d4field(cbHLEARN, "TIME")
                    fldCTemp = CodeBase.d4field(cbHLEARN, "CTEMP")
                    fldITemp = CodeBase.d4field(cbHLEARN, "ITEMP")

                    sPK = CodeBase.f4str(fldPK).TrimEnd()
                    sSerial = CodeBase.f4str(fldSerial).TrimEnd()
                    sLearnNumber = CodeBase.f4str(fldLearnNumber).TrimEnd()
                    sOperator = CodeBase.f4str(fldOperator).TrimEnd()
                    sShortsArray = CodeBase.f4str(fldShortsArray).TrimEnd()
                    sMerged = CodeBase.f4str(fldMerged).TrimEnd()
                    sScanTime = CodeBase.f4str(fldScanTime).TrimEnd()
                    sCTemp = CodeBase.f4str(fldCTemp).TrimEnd()
                    sITemp = CodeBase.f4str(fldITemp).TrimEnd()

                    'Assign a dummy record number to the Scan just so that it will be there
                    errorOccurred = False
                    ' A learn number and serial pair seen before reuses its timestamp, offset from
                    ' ScanDateTime by RecordNumber times 100000 seconds; errorOccurred here only
                    ' marks that a match was found.
                    For Each scanRec As CvtWzd.ScanRecord In CvtWzd.ScanRecordArray
                        If scanRec.LearnNumber = sLearnNumber And scanRec.SerialNumber = sSerial Then
                            CvtWzd.dtScan = CvtWzd.ScanDateTime.AddSeconds(scanRec.RecordNumber * 100000)
                            errorOccurred = True
                            Exit For
                        End If
                    Next
                    ' Otherwise the last slot, which is always left empty, is filled, and the
                    ' array grows by one so that a fresh spare slot stays at the end.
                    If Not errorOccurred Then
                        j = CvtWzd.ScanRecordArray.GetUpperBound(0)
                        CvtWzd.ScanRecordArray(j).LearnNumber = sLearnNumber
                        CvtWzd.ScanRecordArray(j).SerialNumber = sSerial
                        CvtWzd.ScanRecordArray(j).RecordNumber = j / 100000
                        CvtWzd.dtScan = CvtWzd.ScanDateTime.AddSeconds(CvtWzd.ScanRecordArray(j).RecordNumber * 100000)
                        ReDim Preserve CvtWzd.ScanRecordArray(j + 1)
                    End If

                    ' Lists each nonzero ShortsArray entry as its first index plus one, a slash
                    ' and the value: entries (0,k)=3 and (2,k)=5 give "1/3, 3/5". It reads only
                    ' ShortsArray, so every row written by this call gets the same text.
                    tmpRange = ""
                    For tmpProberCode = 0 To UBound(CvtWzd.ShortsArray, 1)
                        For k As Integer = 0 To UBound(CvtWzd.ShortsArray, 2)
                            maxPCCode = CvtWzd.ShortsArray(tmpProberCode, k)
                            If maxPCCode > 0 Then
                                If Len(tmpRange) = 0 Then
                                    tmpRange = (tmpProberCode + 1) & "/" & maxPCCode
                                Else
                                    tmpRange = tmpRange & ", " & (tmpProberCode + 1) & "/" & maxPCCode
                                End If
                            End If
                        Next
                    Next

                    tmpNum = CvtWzd.ConvertToInteger(sLearnNumber)
                    ' The flag is never cleared, so a single merged record anywhere triggers the
                    ' Min/Max row after the loop.
                    If sMerged = "T" Then MergedScan = True

                    Dim LearnNumber As String = sLearnNumber.Trim
                    ' Learn numbers of zero or less are not written; 10 is stored as "A", and
                    ' others keep their trimmed text, e.g. "3".
                    If tmpNum > 0 Then
                        If tmpNum = 10 Then
                            LearnNumber = "A"
                        End If

                        sFields = "CompNetId, OldLearnNumber, Merged, SerialNumber, Operator, Compare, ScanDateTime, Shorts"
                        ' Text fields pass through QuoteSql; the date goes between # signs in
                        ' dtScan's default string form.
                        strValues = CvtWzd.componentPK & ", '" & QuoteSql(LearnNumber) & "', " & GetMergedColVal(sMerged) & ", '" & QuoteSql(sSerial) & "', '" & QuoteSql(sOperator) & "', TRUE, #" & CvtWzd.dtScan & "#, '" & tmpRange & "'"
                        cmdInsert = New Command
                        cmdInsert.CommandType = CommandTypeEnum.adCmdText
                        cmdInsert.CommandText = "INSERT INTO Scan (" & sFields & ") VALUES (" & strValues & ")"
                        cmdInsert.ActiveConnection = CvtWzd.cnnDatabase
                        cmdInsert.Execute()
                        cmdInsert = Nothing
                    End If
                    seekResult = CodeBase.d4seekNext(cbHLEARN, CvtWzd.componentID)
                End While
                ' The extra row is stamped one second after the last timestamp and uses learn
                ' number B, serial Min/Max and the operator of the last record read, with Compare
                ' FALSE and MinMax TRUE.
                If MergedScan Then
                    CvtWzd.dtScan = CvtWzd.dtScan.AddSeconds(1)
                    sFields = "CompNetId, OldLearnNumber, Merged, SerialNumber, Operator, Compare, ScanDateTime, MinMax"
                    strValues = CvtWzd.componentPK & ", 'B', FALSE, 'Min/Max', '" & QuoteSql(sOperator) & "', FALSE, #" & CvtWzd.dtScan.ToString & "#, TRUE"
                    cmdInsert = New Command
                    cmdInsert.CommandType = CommandTypeEnum.adCmdText
                    cmdInsert.CommandText = "INSERT INTO Scan (" & sFields & ") VALUES (" & strValues & ")"
                    cmdInsert.ActiveConnection = CvtWzd.cnnDatabase
                    cmdInsert.Execute()
                    cmdInsert = Nothing
                End If
                ' Closed here only on the success path; the Catch closes the handle on failure.
                CvtWzd.CloseCodebase(cbHLEARN)
            Else
                CvtWzd.DoAbort = True
            End If
        Catch ex As Exception
            ' Shows both timestamps plus the last key and serial, then sets DoAbort and releases
            ' the file.
            CvtWzd.DisplayMessage(ex.Message & "[" & CvtWzd.ScanDateTime.ToString & "] [" & CvtWzd.dtScan.ToString & "] [" & sPK & "] [" & sSerial & "]", MsgBoxStyle.Information, "Scan")
            CvtWzd.DoAbort = True
            CvtWzd.CloseCodebase(cbHLEARN)
        End Try
    End Sub
    ''' <summary>
    ''' Only an exact "T" maps to TRUE; "t", "" or "Y" all give FALSE.
    ''' </summary>
    Private Function GetMergedColVal(ByRef s As String) As String
        If s = "T" Then Return "TRUE"
        Return "FALSE"
    End Function
    ''' <summary>
    ''' Doubles single quotes so that it's becomes it''s inside a quoted SQL literal; Nothing is
    ''' returned unchanged.
    ''' </summary>
    Private Function QuoteSql(ByVal s As String) As String
        If s Is Nothing Then Return s
        Return s.Replace("'", "''")
    End Function
End Module
