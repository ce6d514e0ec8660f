Imports System.IO

Imports HWVDBDatabase

Partial Public Class HWVDBConvert



#Region " Private Functions "

    ''' <summary>
    ''' Copies one numbered instruction column of the old sequence row into the new database under
    ''' iNewStimulusId; iStimulusNumber picks the column, e.g. 2 reads StimulusInstructions2. A
    ''' missing, DBNull or empty value is not an error: the method returns ecSuccess without
    ''' inserting anything.
    ''' </summary>
    Private Function CreateVDBSequenceStimulusInstructions(drSeq As System.Data.DataRow, iNewStimulusId As Integer, iStimulusNumber As Integer) As enumErrorCode
        Dim sSql As String = ""
        Dim ecError As enumErrorCode
        Dim ecRValue As HWVDBDatabase.HWDatabase.enumErrorCode
        Dim iNumberOfParameters As Integer
        Dim avParameters() As Object
        Dim iNumberOfRecordsAdded As Integer
        Dim btStimulusInstructions() As Byte

        Try
            ' The three tests run in this order so that DBNull is caught before ConvertToString
            ' sees the value; only text that is still non-empty after conversion leads to an
            ' insert.
            If drSeq.Item("StimulusInstructions" & iStimulusNumber.ToString) Is Nothing Then
                'no instruction
                Return enumErrorCode.ecSuccess
            Else
                If drSeq.Item("StimulusInstructions" & iStimulusNumber.ToString) Is System.DBNull.Value Then
                    'no instruction
                    Return enumErrorCode.ecSuccess
                Else
                    If ConvertToString(drSeq.Item("StimulusInstructions" & iStimulusNumber.ToString)) = "" Then
                        'Empty
                        Return enumErrorCode.ecSuccess
                    End If
                End If
            End If

            ' Any code other than ecSuccess from building the query goes straight back to the
            ' caller, before anything is written.
            ecError = BuildQuery("SequenceStimulusInstructions", 1, 3, sSql, iNumberOfParameters) 'COdesys 3.5.10

            If ecError <> enumErrorCode.ecSuccess Then Return ecError

            ' Wraps the old plain text in an RTF group so it is stored as rich text; e.g. "Press
            ' start" becomes "{\rtf1", a CRLF, then "Press start}".
            Dim sRTFString = "{\rtf1" & vbCrLf & ConvertToString(drSeq.Item("StimulusInstructions" & iStimulusNumber.ToString)).Replace("\", "\\").Replace("{", "\{").Replace("}", "\}") & "}"

            ' ReDim gives an upper bound of iNumberOfParameters, so the array has one more slot
            ' than there are parameters; index 0 stays unused and parameters are filled from index
            ' 1, the same layout every method here uses.
            ReDim avParameters(iNumberOfParameters)
            avParameters(1) = iNewStimulusId
            ' Unicode here is UTF-16 little-endian with two bytes per character, so a 20-character
            ' RTF string is stored as 40 bytes.
            btStimulusInstructions = System.Text.Encoding.Unicode.GetBytes(sRTFString)
            avParameters(2) = btStimulusInstructions

            ' The count of added records is returned but not checked; only the returned code
            ' decides whether the step failed.
            ecRValue = hwdVBDDatabase.ExecuteNonQuery(sSql, avParameters, iNumberOfRecordsAdded)

            ' The enum converts to Boolean, so any nonzero database code counts as failure; it is
            ' kept in ecLastHWVDBDatabaseError and the caller gets the generic ecHWDError.
            If ecRValue Then
                ecLastHWVDBDatabaseError = ecRValue
                Return enumErrorCode.ecHWDError
            End If

            'clean up - avoid leaks
            For i As Integer = 0 To avParameters.Length - 2
                avParameters(i) = Nothing
            Next

            Return enumErrorCode.ecSuccess

        Catch ex As Exception
            ' This also catches the ArgumentException that DataRow.Item throws when the row has no
            ' column of the requested name, e.g. a stimulus number the old table does not have.
            exLastException = ex
            Return enumErrorCode.ecException
        End Try

    End Function

    ''' <summary>
    ''' Copies one numbered stimulus path of the old row and, when the file can be read, its whole
    ''' content as bytes into the new database under iNewStimulusId. As with instructions, a
    ''' missing, DBNull or empty path returns ecSuccess without an insert; any non-empty path always
    ''' yields one record.
    ''' </summary>
    Private Function CreateVDBSequenceStimulusFiles(drSeq As System.Data.DataRow, iNewStimulusId As Integer, iStimulusNumber As Integer) As enumErrorCode
        Dim sSql As String = ""
        Dim ecError As enumErrorCode
        Dim ecRValue As HWVDBDatabase.HWDatabase.enumErrorCode
        Dim iNumberOfParameters As Integer
        Dim avParameters() As Object
        Dim iNumberOfRecordsAdded As Integer
        Dim fs As System.IO.FileStream
        Dim IsFound As Boolean
        Dim byStimulus() As Byte
        Dim StimulusPath As String
        Dim FullControlPath As String

        Try
            If drSeq.Item("StimulusPath" & iStimulusNumber.ToString) Is Nothing Then
                'no instruction
                Return enumErrorCode.ecSuccess
            Else
                If drSeq.Item("StimulusPath" & iStimulusNumber.ToString) Is System.DBNull.Value Then
                    'no instruction
                    Return enumErrorCode.ecSuccess
                Else
                    If ConvertToString(drSeq.Item("StimulusPath" & iStimulusNumber.ToString)) = "" Then
                        'Empty
                        Return enumErrorCode.ecSuccess
                    End If
                End If
            End If

            ' The query takes the stimulus id, the path, the file bytes in parameter 3 and a found
            ' flag in parameter 4.
            ecError = BuildQuery("SequenceStimulusFiles", 1, 5, sSql, iNumberOfParameters) 'FileBinary, FileExist

            If ecError <> enumErrorCode.ecSuccess Then Return ecError

            ReDim avParameters(iNumberOfParameters)
            avParameters(1) = iNewStimulusId
            StimulusPath = ConvertToString(drSeq.Item("StimulusPath" & iStimulusNumber.ToString))
            ' The path stored in parameter 2 is the text from the old row, taken before any
            ' rewrite below, so the record keeps the drive-letter form even when the file is read
            ' through a network path.
            avParameters(2) = StimulusPath

            ' File.Exists returns False both for absent files and for files whose existence cannot
            ' be checked, so a False result is tested further below.
            IsFound = File.Exists(StimulusPath)

            ' GetAccessControl is a second test: if it succeeds, or fails with
            ' UnauthorizedAccessException, the file is taken to exist; any other failure is
            ' treated as an unreachable mapped drive and the path is retried through its share.
            If IsFound = False Then
                Try
                    Dim FileTest As System.Security.AccessControl.FileSecurity = File.GetAccessControl(StimulusPath)
                    IsFound = True
                Catch ex As UnauthorizedAccessException
                    IsFound = True
                Catch
                    ' Replaces the drive letter and colon with the share path for that drive; e.g.
                    ' "X:\Stim\a.wav" keeps "\Stim\a.wav" after Substring(2), which is appended to
                    ' the path returned for 'X'. A path shorter than two characters makes
                    ' Substring throw, and the outer handler returns ecException.
                    FullControlPath = GetUncSourcePath(StimulusPath.Chars(0)) 'Convert X:\ -> UNC path
                    StimulusPath = FullControlPath & StimulusPath.Substring(2) 'Codesys 4.3.9187.20353
                    IsFound = File.Exists(StimulusPath)
                End Try
            End If

            ' The file is read whole into memory; CInt limits the length to the Integer range, so
            ' a file of 2 GB or more raises an overflow and the method returns ecException.
            If IsFound = True Then
                ' FileMode.Open throws if the file is gone by now; that exception reaches the
                ' outer handler and no record is inserted.
                fs = New FileStream(StimulusPath, FileMode.Open, FileAccess.Read)
                Try
                If fs Is Nothing = False Then
                    If fs.Length > 0 Then
                        ReDim byStimulus(CInt(fs.Length) - 1)
                        fs.Read(byStimulus, 0, byStimulus.Length)
                        fs.Close()
                        ' For a non-empty file, parameter 3 holds the bytes and parameter 4 is
                        ' True; in every other branch parameter 3 stays Nothing and parameter 4 is
                        ' False.
                        avParameters(3) = byStimulus
                        avParameters(4) = True
                    Else
                        ' A zero-length file is handled like a missing one: no bytes are stored
                        ' and the flag is False.
                        avParameters(4) = False
                    End If
                Else
                    avParameters(4) = False
                End If
                Finally
                    fs.Close()
                End Try
            Else
                avParameters(4) = False
            End If

            ' The insert runs whether or not the file was found, so the path is always kept even
            ' when no content could be read.
            ecRValue = hwdVBDDatabase.ExecuteNonQuery(sSql, avParameters, iNumberOfRecordsAdded)

            If ecRValue Then
                ecLastHWVDBDatabaseError = ecRValue
                Return enumErrorCode.ecHWDError
            End If

            'clean up - avoid leaks
            For i As Integer = 0 To avParameters.Length - 2
                avParameters(i) = Nothing
            Next

            Return enumErrorCode.ecSuccess

        Catch ex As Exception
            exLastException = ex
            Return enumErrorCode.ecException
        End Try

    End Function

    ''' <summary>
    ''' Inserts the top picture and then the bottom picture of the old row as separate records tied
    ''' to iNewSequenceId, tagged "Top" or "Bottom" in parameter 18. ExecuteNewScalarQuery hands
    ''' back the id of each new record.
    ''' </summary>
    Private Function CreateVDBSequencePicutres(drSeq As System.Data.DataRow, iNewSequenceId As Integer) As enumErrorCode
        Dim sSql As String = ""
        Dim ecError As enumErrorCode
        Dim ecRValue As HWVDBDatabase.HWDatabase.enumErrorCode
        Dim iNumberOfParameters As Integer
        Dim avParameters() As Object
        Dim iTopPictureId As Integer
        Dim dTopPictureId As Double

        Try
            ' The bottom step is nested inside this branch, so it is only reached after the top
            ' picture has been attempted.
            If drSeq.Item("TopImage") Is Nothing = False Then
                ' Both pictures use the same 18-parameter query; parameters 2 to 10 come from the
                ' matching Top or Bottom columns in the order image, right X, back Y, pixel X,
                ' pixel Y, left X, front Y, offset X, offset Y.
                ecError = BuildQuery("SequencePictures", 1, 18, sSql, iNumberOfParameters) 'Center,ZValue,Rotation,Thumbnail


                If ecError = enumErrorCode.ecSuccess Then

                    ReDim avParameters(iNumberOfParameters)
                    avParameters(1) = iNewSequenceId
                    ' Row values are passed as they come, DBNull included, with no conversion; the
                    ' database layer receives them unchanged.
                    avParameters(2) = drSeq.Item("TopImage")
                    avParameters(3) = drSeq.Item("TopImageRightX")
                    avParameters(4) = drSeq.Item("TopImageBackY")
                    avParameters(5) = drSeq.Item("TopImagePixelX")
                    avParameters(6) = drSeq.Item("TopImagePixelY")

                    avParameters(7) = drSeq.Item("TopImageLeftX")
                    avParameters(8) = drSeq.Item("TopImageFrontY")

                    avParameters(9) = drSeq.Item("TopImageOffsetX")
                    avParameters(10) = drSeq.Item("TopImageOffsetY")

                    ' Parameters 11 to 16 have no source column in the old row and are set to 0,
                    ' parameter 17 to False.
                    avParameters(11) = 0
                    avParameters(12) = 0
                    avParameters(13) = 0
                    avParameters(14) = 0
                    avParameters(15) = 0
                    avParameters(16) = 0

                    avParameters(17) = False
                    avParameters(18) = "Top"

                    ' The new record's id arrives as a Double; CInt rounds it to the nearest
                    ' Integer and overflows above Integer.MaxValue, which the outer handler turns
                    ' into ecException.
                    ecRValue = hwdVBDDatabase.ExecuteNewScalarQuery(sSql, avParameters, dTopPictureId)
                    If ecRValue Then
                        ecLastHWVDBDatabaseError = ecRValue
                        Return enumErrorCode.ecHWDError
                    End If

                    'clean up - avoid leaks
                    For i As Integer = 0 To avParameters.Length - 2
                        avParameters(i) = Nothing
                    Next

                    iTopPictureId = CInt(dTopPictureId)
                Else
                    Return ecError
                End If

                ' The bottom record is built the same way from the Bottom columns, so the two
                ' inserts differ only in column prefix and tag.
                If drSeq.Item("BottomImage") Is Nothing = False Then
                    ecError = BuildQuery("SequencePictures", 1, 18, sSql, iNumberOfParameters)


                    If ecError = enumErrorCode.ecSuccess Then

                        ReDim avParameters(iNumberOfParameters)
                        avParameters(1) = iNewSequenceId
                        avParameters(2) = drSeq.Item("BottomImage")
                        avParameters(3) = drSeq.Item("BottomImageRightX")
                        avParameters(4) = drSeq.Item("BottomImageBackY")
                        avParameters(5) = drSeq.Item("BottomImagePixelX")
                        avParameters(6) = drSeq.Item("BottomImagePixelY")

                        avParameters(7) = drSeq.Item("BottomImageLeftX")
                        avParameters(8) = drSeq.Item("BottomImageFrontY")

                        avParameters(9) = drSeq.Item("BottomImageOffsetX")
                        avParameters(10) = drSeq.Item("BottomImageOffsetY")

                        avParameters(11) = 0
                        avParameters(12) = 0
                        avParameters(13) = 0
                        avParameters(14) = 0
                        avParameters(15) = 0
                        avParameters(16) = 0

                        avParameters(17) = False
                        avParameters(18) = "Bottom"


                        ecRValue = hwdVBDDatabase.ExecuteNewScalarQuery(sSql, avParameters, dTopPictureId)
                        If ecRValue Then
                            ecLastHWVDBDatabaseError = ecRValue
                            Return enumErrorCode.ecHWDError
                        End If

                        'clean up - avoid leaks
                        For i As Integer = 0 To avParameters.Length - 1
                            avParameters(i) = Nothing
                        Next

                        iTopPictureId = CInt(dTopPictureId)
                    End If

                    Return ecError
                End If
            End If

            Return ecError

        Catch ex As Exception
            exLastException = ex
            Return enumErrorCode.ecException
        End Try

    End Function

    ''' <summary>
    ''' Copies the external device settings of old sequence iOldSeqId to iNewSequenceId as four
    ''' records, one per external number 1 to 4. If the old table yields no row, four records
    ''' holding only the sequence id and external number are inserted instead, so a successful call
    ''' always leaves four external records.
    ''' </summary>
    Private Function CreateVDBSequenceExternals(iNewSequenceId As Integer, iOldSeqId As Integer) As enumErrorCode

        Dim bSuccess As Boolean = False
        Dim dSeqExternalId As Double
        Dim iSeqExternalId As Integer
        Dim iSeqExternalOldId As Integer
        Dim iRecordsAdded As Integer

        Dim drCurrentSeqExternal As System.Data.DataRow
        Dim ecError As enumErrorCode
        Dim ecSDError As HWVDBDatabase.HWDatabase.enumErrorCode
        Dim iNumberOfPars As Integer
        Dim avPars() As Object
        Dim sSql As String

        Try
            ' The old id is an Integer, so joining it into the SQL text adds only digits, e.g.
            ' "SELECT * FROM SeqExternal WHERE SeqId = 42".
            sSql = "SELECT * FROM SeqExternal WHERE SeqId = " & iOldSeqId.ToString
            ' A False result from SetDataSet is not reported as an error; it leads to the default
            ' records below.
            If g_SeqExternal.SetDataSet("SeqExternal", sSql) Then
                If g_SeqExternal.GetDataSet.Tables("SeqExternal").Rows.Count > 0 Then
                    ' Only the first matching row is used; any further rows for the same SeqId are
                    ' ignored.
                    drCurrentSeqExternal = g_SeqExternal.GetDataSet.Tables("SeqExternal").Rows(0)
                    For iSeqExternalOldId = 1 To 4
                        ' Building the query overwrites sSql, which held the SELECT; the select
                        ' has already run in SetDataSet, so only the insert text is needed from
                        ' here on.
                        ecError = BuildQuery("SequenceExternals", 1, 20, sSql, iNumberOfPars)
                        If ecError = enumErrorCode.ecSuccess Then

                            ' The array is sized to 20 directly instead of from iNumberOfPars;
                            ' this matches the 20 parameters requested from BuildQuery.
                            ReDim avPars(20)
                            avPars(1) = iNewSequenceId
                            avPars(2) = iSeqExternalOldId
                            ' Column names are built from the external number; for external 3 they
                            ' run External3Setting0 to Setting5, External3Text0 to Text5 and
                            ' External3Boolean0 to Boolean5, 18 values in parameters 3 to 20.
                            avPars(3) = drCurrentSeqExternal.Item("External" & iSeqExternalOldId.ToString & "Setting0")
                            avPars(4) = drCurrentSeqExternal.Item("External" & iSeqExternalOldId.ToString & "Setting1")
                            avPars(5) = drCurrentSeqExternal.Item("External" & iSeqExternalOldId.ToString & "Setting2")
                            avPars(6) = drCurrentSeqExternal.Item("External" & iSeqExternalOldId.ToString & "Setting3")
                            avPars(7) = drCurrentSeqExternal.Item("External" & iSeqExternalOldId.ToString & "Setting4")
                            avPars(8) = drCurrentSeqExternal.Item("External" & iSeqExternalOldId.ToString & "Setting5")
                            avPars(9) = drCurrentSeqExternal.Item("External" & iSeqExternalOldId.ToString & "Text0")
                            avPars(10) = drCurrentSeqExternal.Item("External" & iSeqExternalOldId.ToString & "Text1")
                            avPars(11) = drCurrentSeqExternal.Item("External" & iSeqExternalOldId.ToString & "Text2")
                            avPars(12) = drCurrentSeqExternal.Item("External" & iSeqExternalOldId.ToString & "Text3")
                            avPars(13) = drCurrentSeqExternal.Item("External" & iSeqExternalOldId.ToString & "Text4")
                            avPars(14) = drCurrentSeqExternal.Item("External" & iSeqExternalOldId.ToString & "Text5")
                            avPars(15) = drCurrentSeqExternal.Item("External" & iSeqExternalOldId.ToString & "Boolean0")
                            avPars(16) = drCurrentSeqExternal.Item("External" & iSeqExternalOldId.ToString & "Boolean1")
                            avPars(17) = drCurrentSeqExternal.Item("External" & iSeqExternalOldId.ToString & "Boolean2")
                            avPars(18) = drCurrentSeqExternal.Item("External" & iSeqExternalOldId.ToString & "Boolean3")
                            avPars(19) = drCurrentSeqExternal.Item("External" & iSeqExternalOldId.ToString & "Boolean4")
                            avPars(20) = drCurrentSeqExternal.Item("External" & iSeqExternalOldId.ToString & "Boolean5")

                            ' A failure here returns at once, so externals inserted earlier in the
                            ' loop stay in the database; nothing is undone in this method.
                            ecSDError = hwdVBDDatabase.ExecuteNewScalarQuery(sSql, avPars, dSeqExternalId)
                            If ecSDError Then
                                ecLastHWVDBDatabaseError = ecSDError
                                Return enumErrorCode.ecHWDError
                            Else

                                For i As Integer = 0 To avPars.Length - 2
                                    avPars(i) = Nothing
                                Next i
                                iSeqExternalId = CInt(dSeqExternalId)
                            End If

                        Else
                            Return ecError
                        End If
                    Next
                    ' Set only after all four inserts succeed; every failure returns before this
                    ' point, so the fallback below never follows a failed insert.
                    bSuccess = True
                End If

            End If

            ' The fallback query carries only the sequence id and external number, so the other
            ' columns get whatever the new database gives them.
            If Not bSuccess Then
                For iSeqExternalOldId = 1 To 4
                    ecError = BuildQuery("SequenceExternals", 1, 2, sSql, iNumberOfPars)
                    If ecError = enumErrorCode.ecSuccess Then
                        ReDim avPars(iNumberOfPars)
                        avPars(1) = iNewSequenceId
                        avPars(2) = iSeqExternalOldId
                        ecSDError = hwdVBDDatabase.ExecuteNonQuery(sSql, avPars, iRecordsAdded)
                        If ecSDError Then
                            ecLastHWVDBDatabaseError = ecSDError
                            Return enumErrorCode.ecHWDError
                        Else
                            For i As Integer = 0 To avPars.Length - 2
                                avPars(i) = Nothing
                            Next i
                        End If

                    Else
                        Return ecError
                    End If
                Next
            End If

            ' Reached after either the copied records or the four default records were all
            ' inserted.
            Return enumErrorCode.ecSuccess

        Catch ex As Exception
            ' A missing column in the old SeqExternal row also ends here, after any earlier
            ' externals were already inserted.
            exLastException = ex
            Return enumErrorCode.ecException
        End Try

    End Function

    ''' <summary>
    ''' Inserts up to eight alignment points of the old row, named Top1, Top2, Bottom1, Bottom2,
    ''' TopZ1, TopZ2, BottomZ1 and BottomZ2, each with X, Y and an image index. A point is copied
    ''' only when its X converts to a nonzero number, so X = 0 marks it as unset even if Y is not 0.
    ''' </summary>
    Private Function CreateVDBSequenceAlignments(drSeq As System.Data.DataRow, iNewSequenceId As Integer) As enumErrorCode
        Dim sSql As String = ""
        Dim ecError As enumErrorCode
        Dim ecRValue As HWVDBDatabase.HWDatabase.enumErrorCode
        Dim iNumberOfParameters As Integer
        Dim avParameters() As Object
        Dim iNumberOfRecordsAdded As Integer

        Try

            ' align top 1
            '-------------------------------
            If ConvertToDouble(drSeq.Item("AlignTop1X")) <> 0 Then
                ' Every block builds the same five-parameter query; a failed build returns at once
                ' and the later points are not inserted.
                ecError = BuildQuery("SequenceAlignments", 1, 5, sSql, iNumberOfParameters)

                If ecError = enumErrorCode.ecSuccess Then

                    ReDim avParameters(iNumberOfParameters)
                    avParameters(1) = iNewSequenceId
                    avParameters(2) = "Top1"
                    'SequenceAlignment:AlignId
                    avParameters(3) = drSeq.Item("AlignTop1X")
                    'SequenceAlignment:AlignX
                    avParameters(4) = drSeq.Item("AlignTop1Y")
                    'SequenceAlignment:AlignY
                    avParameters(5) = drSeq.Item("AlignTop1Img")
                    'SequenceAlignment:ImageIndex

                    ecRValue = hwdVBDDatabase.ExecuteNonQuery(sSql, avParameters, iNumberOfRecordsAdded)
                    ' Any nonzero database code stops the method; points inserted before it stay
                    ' in the database.
                    If ecRValue Then
                        ecLastHWVDBDatabaseError = ecRValue
                        Return enumErrorCode.ecHWDError
                    End If

                    'clean up - avoid leaks
                    For i As Integer = 0 To avParameters.Length - 1
                        avParameters(i) = Nothing
                    Next

                Else
                    Return ecError
                End If

            End If

            ' align top 2
            '-------------------------------
            If ConvertToDouble(drSeq.Item("AlignTop2X")) <> 0 Then
                ' Same steps as Top1 with the AlignTop2 columns; e.g. AlignTop2X = 0 skips Top2
                ' even when AlignTop2Y holds a value.
                ecError = BuildQuery("SequenceAlignments", 1, 5, sSql, iNumberOfParameters)

                If ecError = enumErrorCode.ecSuccess Then

                    ReDim avParameters(iNumberOfParameters)
                    avParameters(1) = iNewSequenceId
                    avParameters(2) = "Top2"
                    'SequenceAlignment:AlignId
                    avParameters(3) = drSeq.Item("AlignTop2X")
                    'SequenceAlignment:AlignX
                    avParameters(4) = drSeq.Item("AlignTop2Y")
                    'SequenceAlignment:AlignY
                    avParameters(5) = drSeq.Item("AlignTop2Img")
                    'SequenceAlignment:ImageIndex

                    ecRValue = hwdVBDDatabase.ExecuteNonQuery(sSql, avParameters, iNumberOfRecordsAdded)
                    If ecRValue Then
                        ecLastHWVDBDatabaseError = ecRValue
                        Return enumErrorCode.ecHWDError
                    End If

                    'clean up - avoid leaks
                    For i As Integer = 0 To avParameters.Length - 1
                        avParameters(i) = Nothing
                    Next

                Else
                    Return ecError
                End If

            End If

            ' align bottom 1
            '-------------------------------
            If ConvertToDouble(drSeq.Item("AlignBottom1X")) <> 0 Then
                ' Bottom points read the AlignBottom columns with the same X, Y, Img layout and
                ' the same zero test.
                ecError = BuildQuery("SequenceAlignments", 1, 5, sSql, iNumberOfParameters)

                If ecError = enumErrorCode.ecSuccess Then

                    ReDim avParameters(iNumberOfParameters)
                    avParameters(1) = iNewSequenceId
                    avParameters(2) = "Bottom1"
                    'SequenceAlignment:AlignId
                    avParameters(3) = drSeq.Item("AlignBottom1X")
                    'SequenceAlignment:AlignX
                    avParameters(4) = drSeq.Item("AlignBottom1Y")
                    'SequenceAlignment:AlignY
                    avParameters(5) = drSeq.Item("AlignBottom1Img")
                    'SequenceAlignment:ImageIndex

                    ecRValue = hwdVBDDatabase.ExecuteNonQuery(sSql, avParameters, iNumberOfRecordsAdded)
                    If ecRValue Then
                        ecLastHWVDBDatabaseError = ecRValue
                        Return enumErrorCode.ecHWDError
                    End If

                    'clean up - avoid leaks
                    For i As Integer = 0 To avParameters.Length - 1
                        avParameters(i) = Nothing
                    Next

                Else
                    Return ecError
                End If

            End If

            ' align bottom 2
            '-------------------------------
            If ConvertToDouble(drSeq.Item("AlignBottom2X")) <> 0 Then
                ecError = BuildQuery("SequenceAlignments", 1, 5, sSql, iNumberOfParameters)

                If ecError = enumErrorCode.ecSuccess Then

                    ReDim avParameters(iNumberOfParameters)
                    avParameters(1) = iNewSequenceId
                    avParameters(2) = "Bottom2"
                    'SequenceAlignment:AlignId
                    avParameters(3) = drSeq.Item("AlignBottom2X")
                    'SequenceAlignment:AlignX
                    avParameters(4) = drSeq.Item("AlignBottom2Y")
                    'SequenceAlignment:AlignY
                    avParameters(5) = drSeq.Item("AlignBottom2Img")
                    'SequenceAlignment:ImageIndex

                    ecRValue = hwdVBDDatabase.ExecuteNonQuery(sSql, avParameters, iNumberOfRecordsAdded)
                    If ecRValue Then
                        ecLastHWVDBDatabaseError = ecRValue
                        Return enumErrorCode.ecHWDError
                    End If

                    'clean up - avoid leaks
                    For i As Integer = 0 To avParameters.Length - 1
                        avParameters(i) = Nothing
                    Next

                Else
                    Return ecError
                End If

            End If

            ' align top z1
            '-------------------------------
            If ConvertToDouble(drSeq.Item("AlignTopZ1X")) <> 0 Then
                ' The Z points follow the same rule on their own X column, e.g. AlignTopZ1X = 0
                ' skips TopZ1 whatever AlignTopZ1Y holds.
                ecError = BuildQuery("SequenceAlignments", 1, 5, sSql, iNumberOfParameters)

                If ecError = enumErrorCode.ecSuccess Then

                    ReDim avParameters(iNumberOfParameters)
                    avParameters(1) = iNewSequenceId
                    avParameters(2) = "TopZ1"
                    'SequenceAlignment:AlignId
                    avParameters(3) = drSeq.Item("AlignTopZ1X")
                    'SequenceAlignment:AlignX
                    avParameters(4) = drSeq.Item("AlignTopZ1Y")
                    'SequenceAlignment:AlignY
                    avParameters(5) = drSeq.Item("AlignTopZ1Img")
                    'SequenceAlignment:ImageIndex

                    ecRValue = hwdVBDDatabase.ExecuteNonQuery(sSql, avParameters, iNumberOfRecordsAdded)
                    If ecRValue Then
                        ecLastHWVDBDatabaseError = ecRValue
                        Return enumErrorCode.ecHWDError
                    End If

                    'clean up - avoid leaks
                    For i As Integer = 0 To avParameters.Length - 1
                        avParameters(i) = Nothing
                    Next

                Else
                    Return ecError
                End If
            End If

            ' align top z2
            '-------------------------------
            If ConvertToDouble(drSeq.Item("AlignTopZ2X")) <> 0 Then
                ecError = BuildQuery("SequenceAlignments", 1, 5, sSql, iNumberOfParameters)

                If ecError = enumErrorCode.ecSuccess Then

                    ReDim avParameters(iNumberOfParameters)
                    avParameters(1) = iNewSequenceId
                    avParameters(2) = "TopZ2"
                    'SequenceAlignment:AlignId
                    avParameters(3) = drSeq.Item("AlignTopZ2X")
                    'SequenceAlignment:AlignX
                    avParameters(4) = drSeq.Item("AlignTopZ2Y")
                    'SequenceAlignment:AlignY
                    avParameters(5) = drSeq.Item("AlignTopZ2Img")
                    'SequenceAlignment:ImageIndex

                    ecRValue = hwdVBDDatabase.ExecuteNonQuery(sSql, avParameters, iNumberOfRecordsAdded)
                    If ecRValue Then
                        ecLastHWVDBDatabaseError = ecRValue
                        Return enumErrorCode.ecHWDError
                    End If

                    'clean up - avoid leaks
                    For i As Integer = 0 To avParameters.Length - 1
                        avParameters(i) = Nothing
                    Next

                Else
                    Return ecError
                End If

            End If

            ' align bottom z1
            '-------------------------------
            If ConvertToDouble(drSeq.Item("AlignBottomZ1X")) <> 0 Then
                ' BottomZ1 is the seventh of the eight fixed checks; their order only sets the
                ' order in which records are inserted.
                ecError = BuildQuery("SequenceAlignments", 1, 5, sSql, iNumberOfParameters)

                If ecError = enumErrorCode.ecSuccess Then

                    ReDim avParameters(iNumberOfParameters)
                    avParameters(1) = iNewSequenceId
                    avParameters(2) = "BottomZ1"
                    'SequenceAlignment:AlignId
                    avParameters(3) = drSeq.Item("AlignBottomZ1X")
                    'SequenceAlignment:AlignX
                    avParameters(4) = drSeq.Item("AlignBottomZ1Y")
                    'SequenceAlignment:AlignY
                    avParameters(5) = drSeq.Item("AlignBottomZ1Img")
                    'SequenceAlignment:ImageIndex

                    ecRValue = hwdVBDDatabase.ExecuteNonQuery(sSql, avParameters, iNumberOfRecordsAdded)
                    If ecRValue Then
                        ecLastHWVDBDatabaseError = ecRValue
                        Return enumErrorCode.ecHWDError
                    End If

                    'clean up - avoid leaks
                    For i As Integer = 0 To avParameters.Length - 1
                        avParameters(i) = Nothing
                    Next

                Else
                    Return ecError
                End If

            End If

            ' align bottom z2
            '-------------------------------
            If ConvertToDouble(drSeq.Item("AlignBottomZ2X")) <> 0 Then
                ' Last point; after it the method has tried all eight names exactly once.
                ecError = BuildQuery("SequenceAlignments", 1, 5, sSql, iNumberOfParameters)

                If ecError = enumErrorCode.ecSuccess Then

                    ReDim avParameters(iNumberOfParameters)
                    avParameters(1) = iNewSequenceId
                    avParameters(2) = "BottomZ2"
                    'SequenceAlignment:AlignId
                    avParameters(3) = drSeq.Item("AlignBottomZ2X")
                    'SequenceAlignment:AlignX
                    avParameters(4) = drSeq.Item("AlignBottomZ2Y")
                    'SequenceAlignment:AlignY
                    avParameters(5) = drSeq.Item("AlignBottomZ2Img")
                    'SequenceAlignment:ImageIndex

                    ecRValue = hwdVBDDatabase.ExecuteNonQuery(sSql, avParameters, iNumberOfRecordsAdded)
                    If ecRValue Then
                        ecLastHWVDBDatabaseError = ecRValue
                        Return enumErrorCode.ecHWDError
                    End If

                    'clean up - avoid leaks
                    For i As Integer = 0 To avParameters.Length - 1
                        avParameters(i) = Nothing
                    Next

                Else
                    Return ecError
                End If

            End If


            ' Also returned when every X was 0 and nothing was inserted, so the caller cannot tell
            ' from the code how many points were copied.
            Return enumErrorCode.ecSuccess

        Catch ex As Exception
            exLastException = ex
            Return enumErrorCode.ecException
        End Try

    End Function

#End Region

End Class
