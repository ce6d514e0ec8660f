Option Compare Text

Imports VistaDB.DDA
Imports VistaDB.Provider
Imports System.IO

Partial Public Class HWDatabase

#Region "Enums"

    ''' <summary>
    ''' Outcome codes returned by every method instead of throwing. Only ecSuccess has an explicit
    ''' value, 0; the others count up from 1 in declaration order. Inserting a member renumbers
    ''' every member after it, which matters wherever the numeric values are stored or compared.
    ''' </summary>
    Public Enum enumErrorCode
        ecSuccess = 0
        ecException
        ecFileDoesNotExist
        ecInvalidDatabase
        ecNoBoards
        ecVDB4NoRowsAffected
        exVDB4DataReader
        exVDB4Command
        exVDB4Scalar
        exVDB4Schema
        exVDB4Connection
        ' The names the callers use for the same codes (016, 020, 013).
        ecNone = ecSuccess
        ERROR_SUCCESS = ecSuccess
        DATABASE_ERROR_NONE = ecSuccess
        AccessSuccess = ecSuccess
        ERROR_NONE = ecSuccess
        ERROR_ZERO_RECORDS_AFFECTED = ecVDB4NoRowsAffected
    End Enum

#End Region

#Region "Voodoo 5.0"

    ''' <summary>
    ''' Builds SignatureArchives step by step. One CREATE makes the table with only its identity
    ''' key, then each column or constraint is added by its own ALTER. Every statement must report
    ''' zero affected rows. The first nonzero count returns exVDB4Command and leaves the table
    ''' holding only the columns added so far.
    ''' </summary>
    Private Function CreateSignatureArchiveTable() As enumErrorCode
        Dim vdbTmpCommand As VistaDBCommand = Nothing
        Try
            ' With no open connection, no statement runs and exVDB4Connection is returned.
            If vdbConnection IsNot Nothing Then
                vdbTmpCommand = New VistaDBCommand()
                If vdbTmpCommand Is Nothing Then
                    Return enumErrorCode.exVDB4Command
                End If
                vdbTmpCommand.Connection = vdbConnection

                ' SigId starts at 1 and increases by 1 for each inserted row, so it is never
                ' supplied by callers.
                vdbTmpCommand.CommandText = "CREATE TABLE SignatureArchives(SigId INTEGER NOT NULL IDENTITY(1,1) PRIMARY KEY);"
                Dim rows1 As Integer = vdbTmpCommand.ExecuteNonQuery
                ' Schema statements are expected to affect no rows, so any other count is treated
                ' as a failed step.
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' ScanId has to exist before the next statement can put a foreign key constraint
                ' on it.
                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD ScanId INTEGER;"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' ComponentScanArchives, with its CompScanId column, must already exist. Because
                ' of ON DELETE CASCADE, deleting a scan archive also deletes its signature
                ' archives, and a changed CompScanId is copied down into ScanId.
                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD CONSTRAINT STSATExtFK FOREIGN KEY (ScanId) REFERENCES ComponentScanArchives(CompScanId) ON DELETE CASCADE ON UPDATE CASCADE;"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' RangeId is added before its constraint for the same reason as ScanId.
                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD RangeId INTEGER;"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' Same cascade rule against Ranges.RangeId, so the Ranges table must exist before
                ' this statement runs.
                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD CONSTRAINT STRATExtFK FOREIGN KEY (RangeId) REFERENCES Ranges(RangeId) ON DELETE CASCADE ON UPDATE CASCADE;"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD Status NVARCHAR(255);"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD HWUsed NVARCHAR(255);"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD Horizontal VARBINARY(MAX);"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD Vertical VARBINARY(MAX);"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD Compare BIT;"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD SigMin BIT;"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD SigMax BIT;"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD Capacitance FLOAT;"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD Resistance FLOAT;"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD Power FLOAT;"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD ForwardBreakdown FLOAT;"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD ReverseBreakdown FLOAT;"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD HPeak FLOAT;"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD VPeak FLOAT;"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD Passed BIT;"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD Area FLOAT;"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD Deviation FLOAT;"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' CompareMinSigId and CompareMaxSigId get no constraint. Unlike ScanId and
                ' RangeId, their values are not checked against any table and are not cascaded.
                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD CompareMinSigId INTEGER;"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD CompareMaxSigId INTEGER;"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD PinArea FLOAT;"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD Waveform VARBINARY(MAX);"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD Picture IMAGE;"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD Reading FLOAT;"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD Reading2 FLOAT;"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD Reading3 FLOAT;"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD WaveformSizeX FLOAT;"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD WaveformSizeY FLOAT;"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD WaveformXMin FLOAT;"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD WaveformXMax FLOAT;"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD WaveformYMin FLOAT;"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD WaveformYMax FLOAT;"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD WaveformOverTime BIT;"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD Reading1Units NVARCHAR(255);"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD Reading2Units NVARCHAR(255);"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD Reading3Units NVARCHAR(255);"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                ' The four Extra columns close the column list. Code that addresses columns by
                ' position, such as InsertQuery and UpdateQuery with their index ranges, depends
                ' on this order.
                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD ExtraBit Bit;"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD ExtraFloat FLOAT;"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD ExtraInteger INTEGER;"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbTmpCommand.CommandText = "ALTER TABLE SignatureArchives ADD ExtraString NVARCHAR(255);"
                rows1 = vdbTmpCommand.ExecuteNonQuery
                If Not rows1 = 0 Then
                    Return enumErrorCode.exVDB4Command
                End If

                vdbTmpCommand.Dispose()
                vdbTmpCommand = Nothing

                Return enumErrorCode.ecSuccess
            Else
                Return enumErrorCode.exVDB4Connection
            End If

        Catch ex As Exception
            ' An exception ends the build at whichever step raised it, so the table may already
            ' exist with only some of its columns.
            exLastException = ex
            Return enumErrorCode.ecException
        Finally
            If vdbTmpCommand IsNot Nothing Then vdbTmpCommand.Dispose()
        End Try
    End Function

    Public Function InsertQuery(ByVal sTableName As String, ByVal iStartColumn As Integer, ByVal iEndColumn As Integer, ByRef sSQL As String) As enumErrorCode
        Try
            Dim sColumnName As String = ""
            Dim saColumnNames() As String = {}

            'Try to get column names.

            Dim Response As enumErrorCode = GetColumnNames(sTableName, saColumnNames)
            ' A failure code from GetColumnNames is passed back unchanged, and sSQL is left as the
            ' caller supplied it.
            If Not Response = enumErrorCode.ecSuccess Then
                Return Response
            End If

            ' The table name is wrapped in brackets, so table names containing spaces are
            ' accepted.
            sSQL = "INSERT INTO [" & sTableName & "]("

            Dim idx As Integer
            ' An index past the end of the name array throws, and the Catch turns that into
            ' ecException.
            For idx = iStartColumn To iEndColumn
                sColumnName = saColumnNames(idx)
                ' Column names are appended as they are, without the brackets placed around the
                ' table name.
                sSQL = sSQL & sColumnName
                ' A comma is written only between names, never after the last one.
                If idx < iEndColumn Then
                    sSQL = sSQL & ","
                End If
            Next

            sSQL = sSQL & ") VALUES ("

            ' One placeholder per column named above, numbered from @Data1 as in UpdateQuery.
            For idx = 1 To iEndColumn - iStartColumn + 1
                sSQL = sSQL & "@Data" & idx.ToString()
                If idx < iEndColumn - iStartColumn + 1 Then
                    sSQL = sSQL & ","
                End If
            Next
            ' SELECT @@IDENTITY is appended so that running the batch as a scalar query returns
            ' the identity value generated by the insert.
            sSQL = sSQL & "); SELECT @@IDENTITY"

            saColumnNames = Nothing
            Return enumErrorCode.ecSuccess

        Catch ex As Exception
            exLastException = ex
            Return enumErrorCode.ecException
        End Try
    End Function

    Public Function UpdateQuery(ByVal sTableName As String, ByVal sId As String, ByVal sIdName As String, ByVal iStartColumn As Integer, ByVal iLastColumn As Integer, ByRef sSQL As String) As enumErrorCode

        Try
            Dim sColumnName As String = ""
            Dim saColumnNames() As String = {}

            ' A failure code from GetColumnNames is returned unchanged, and sSQL is left as it
            ' was.
            Dim Response As enumErrorCode = GetColumnNames(sTableName, saColumnNames)
            If Not Response = enumErrorCode.ecSuccess Then
                Return Response
            End If

            sSQL = "UPDATE [" & sTableName & "] SET "

            Dim idx As Integer
            ' Positions outside the name array throw and become ecException.
            For idx = iStartColumn To iLastColumn
                sColumnName = saColumnNames(idx)
                sSQL = sSQL & sColumnName
                ' Subtracting iStartColumn - 1 rebases the index so the first column gets @Data1.
                ' Example: iStartColumn 2 and iLastColumn 4 give the columns at positions 2, 3 and
                ' 4 the placeholders @Data1, @Data2 and @Data3.
                sSQL = sSQL & " = @Data" & (idx - (iStartColumn - 1)).ToString()
                If idx < iLastColumn Then
                    sSQL = sSQL & ","
                End If
            Next

            ' sIdName and sId are pasted in as written, so sId must already be a valid SQL literal
            ' for the key's type, with quotes for text keys. Example: table T with columns Id,
            ' Name, Rev, start 1, last 2, sIdName Id and sId 7 gives UPDATE [T] SET Name =
            ' @Data1,Rev = @Data2 WHERE Id = 7.
            sSQL = sSQL & " WHERE " & sIdName & " = " & sId

            saColumnNames = Nothing
            Return enumErrorCode.ecSuccess

        Catch ex As Exception
            exLastException = ex
            Return enumErrorCode.ecException
        End Try

    End Function

    ''' <summary>
    ''' Upgrades the open database in place. Each step reports a failure in a message box and
    ''' carries on to the next step. The method therefore returns ecSuccess once the steps have run,
    ''' even if some failed; only an exception gives ecException. bAddShortsLong adds and fills the
    ''' ShortsLong columns, independently of the older-layout upgrade.
    ''' </summary>
    Public Function UpdateDatabase(ByVal bAddShortsLong As Boolean) As enumErrorCode
        Try
            If vdbConnection Is Nothing Then

                Return enumErrorCode.exVDB4Connection
            Else
                Dim sSQL As String
                Dim Response As enumErrorCode
                Dim iRecordsAffected As Integer
                Dim iRecordsAdded As Integer

                Dim dRow As DataRow
                Dim dtComponentScanArchivesOld As DataTable = Nothing
                Dim daColumnsTMP() As Object = Nothing

                ' Reads the schema entries named Shorts. The number of rows returned decides below
                ' whether the ComponentScanArchives layout upgrade runs.
                sSQL = "SELECT * FROM [DATABASE SCHEMA] WHERE typeid = 3 AND name = 'Shorts'"

                Dim dtShorts As New DataTable
                Response = ExecuteQuery(sSQL, dtShorts)
                ' A failed query only shows a message, and execution continues to the row-count
                ' test.
                If Not Response = enumErrorCode.ecSuccess Then
                    MsgBox(ErrorMessage(Response))
                End If

                'Only update Old Database if we know it's one
                If dtShorts IsNot Nothing AndAlso dtShorts.Rows.Count = 2 Then

                    ' Existing rows are loaded before any column is dropped, because dropping
                    ' ExtraBit through ExtraString discards the values stored in them.
                    sSQL = "SELECT * FROM ComponentScanArchives"

                    dtComponentScanArchivesOld = New DataTable
                    Response = ExecuteQuery(sSQL, dtComponentScanArchivesOld)
                    If Not Response = enumErrorCode.ecSuccess Then
                        MsgBox(ErrorMessage(Response))
                    End If

                    ' The four Extra columns are dropped and then re-added after the new Shorts
                    ' column. This places Shorts before them in the column order, which the index
                    ' mapping in the copy loop relies on.
                    sSQL = "ALTER TABLE ComponentScanArchives DROP COLUMN ExtraBit;"
                    Response = ExecuteNonQuery(sSQL, iRecordsAffected, True)
                    If Not Response = enumErrorCode.ecSuccess Then
                        MsgBox(ErrorMessage(Response))
                    End If

                    sSQL = "ALTER TABLE ComponentScanArchives DROP COLUMN ExtraFloat;"
                    Response = ExecuteNonQuery(sSQL, iRecordsAffected, True)
                    If Not Response = enumErrorCode.ecSuccess Then
                        MsgBox(ErrorMessage(Response))
                    End If

                    sSQL = "ALTER TABLE ComponentScanArchives DROP COLUMN ExtraInteger;"
                    Response = ExecuteNonQuery(sSQL, iRecordsAffected, True)
                    If Not Response = enumErrorCode.ecSuccess Then
                        MsgBox(ErrorMessage(Response))
                    End If

                    sSQL = "ALTER TABLE ComponentScanArchives DROP COLUMN ExtraString;"
                    Response = ExecuteNonQuery(sSQL, iRecordsAffected, True)
                    If Not Response = enumErrorCode.ecSuccess Then
                        MsgBox(ErrorMessage(Response))
                    End If

                    ' Shorts is added while the Extra columns are absent, so it takes the position
                    ' just before them.
                    sSQL = "ALTER TABLE ComponentScanArchives ADD Shorts NVARCHAR(255);"
                    Response = ExecuteNonQuery(sSQL, iRecordsAffected, True)
                    If Not Response = enumErrorCode.ecSuccess Then
                        MsgBox(ErrorMessage(Response))
                    End If

                    sSQL = "ALTER TABLE ComponentScanArchives ADD ExtraBit Bit;"
                    Response = ExecuteNonQuery(sSQL, iRecordsAffected, True)
                    If Not Response = enumErrorCode.ecSuccess Then
                        MsgBox(ErrorMessage(Response))
                    End If

                    sSQL = "ALTER TABLE ComponentScanArchives ADD ExtraFloat FLOAT;"
                    Response = ExecuteNonQuery(sSQL, iRecordsAffected, True)
                    If Not Response = enumErrorCode.ecSuccess Then
                        MsgBox(ErrorMessage(Response))
                    End If

                    sSQL = "ALTER TABLE ComponentScanArchives ADD ExtraInteger INTEGER;"
                    Response = ExecuteNonQuery(sSQL, iRecordsAffected, True)
                    If Not Response = enumErrorCode.ecSuccess Then
                        MsgBox(ErrorMessage(Response))
                    End If

                    sSQL = "ALTER TABLE ComponentScanArchives ADD ExtraString NVARCHAR(255);"
                    Response = ExecuteNonQuery(sSQL, iRecordsAffected, True)
                    If Not Response = enumErrorCode.ecSuccess Then
                        MsgBox(ErrorMessage(Response))
                    End If

                    ' Each saved row is inserted again through AddRecord, with its values
                    ' rearranged into the new column order.
                    If dtComponentScanArchivesOld IsNot Nothing AndAlso dtComponentScanArchivesOld.Rows.Count <> 0 Then
                        For Each dRow In dtComponentScanArchivesOld.Rows
                            ' The buffer is sized from the old row's item count plus the new Shorts
                            ' column. Index 0 is never assigned, so it stays Nothing.
                            ReDim daColumnsTMP(dRow.ItemArray.Length)
                            daColumnsTMP(1) = dRow(1)
                            daColumnsTMP(2) = dRow(2)
                            daColumnsTMP(3) = dRow(3)
                            daColumnsTMP(4) = dRow(4)
                            daColumnsTMP(5) = dRow(5)
                            daColumnsTMP(6) = dRow(6)
                            daColumnsTMP(7) = dRow(7)
                            daColumnsTMP(8) = dRow(8)
                            daColumnsTMP(9) = dRow(9)
                            daColumnsTMP(10) = dRow(10)
                            daColumnsTMP(11) = dRow(11)
                            daColumnsTMP(12) = dRow(12)
                            daColumnsTMP(13) = dRow(13)
                            daColumnsTMP(14) = dRow(14)
                            daColumnsTMP(15) = dRow(15)
                            ' Old positions 1 to 15 keep their index. Index 16 is the new Shorts
                            ' column and is left empty. Old positions 16 to 19 move up by one to
                            ' 17 to 20; for example, the value at dRow(17) goes to
                            ' daColumnsTMP(18).
                            daColumnsTMP(16) = Nothing
                            daColumnsTMP(17) = dRow(16)
                            daColumnsTMP(18) = dRow(17)
                            daColumnsTMP(19) = dRow(18)
                            daColumnsTMP(20) = dRow(19)
                            Response = AddRecord("ComponentScanArchives", "", daColumnsTMP, iRecordsAdded)
                        Next
                    End If
                End If

                ' Runs whether or not the older-layout branch above ran.
                If bAddShortsLong Then

                    '############################
                    'Add Shorts Data statments
                    '############################

                    sSQL = "ALTER TABLE Pins ADD ShortsLong NVARCHAR(MAX);"
                    ' ShortsLong is added to Pins, ComponentScans and ComponentScanArchives before
                    ' any copy, because each UPDATE below writes into it.
                    Response = ExecuteNonQuery(sSQL, iRecordsAffected, True)
                    If Not Response = enumErrorCode.ecSuccess Then
                        MsgBox(ErrorMessage(Response))
                    End If

                    sSQL = "ALTER TABLE ComponentScans ADD ShortsLong NVARCHAR(MAX);"
                    Response = ExecuteNonQuery(sSQL, iRecordsAffected, True)
                    If Not Response = enumErrorCode.ecSuccess Then
                        MsgBox(ErrorMessage(Response))
                    End If

                    sSQL = "ALTER TABLE ComponentScanArchives ADD ShortsLong NVARCHAR(MAX);"
                    Response = ExecuteNonQuery(sSQL, iRecordsAffected, True)
                    If Not Response = enumErrorCode.ecSuccess Then
                        MsgBox(ErrorMessage(Response))
                    End If

                    ' Copies only Shorts values that are neither NULL nor empty. Rows without one
                    ' keep ShortsLong as NULL, the value a newly added column holds.
                    sSQL = "UPDATE Pins SET ShortsLong = Shorts WHERE Shorts IS NOT NULL AND Shorts <> ''"

                    If dtComponentScanArchivesOld IsNot Nothing Then
                        dtComponentScanArchivesOld.Clear()
                        dtComponentScanArchivesOld = Nothing
                    End If
                    dtComponentScanArchivesOld = New DataTable

                    Response = ExecuteNonQuery(sSQL, iRecordsAffected, True)
                    If Not Response = enumErrorCode.ecSuccess Then
                        MsgBox(ErrorMessage(Response))
                    End If

                    ' Same copy for ComponentScans. It depends only on this table's ShortsLong
                    ' column having been added above.
                    sSQL = "UPDATE ComponentScans SET ShortsLong = Shorts WHERE Shorts IS NOT NULL AND Shorts <> ''"

                    If dtComponentScanArchivesOld IsNot Nothing Then
                        dtComponentScanArchivesOld.Clear()
                        dtComponentScanArchivesOld = Nothing
                    End If
                    dtComponentScanArchivesOld = New DataTable

                    Response = ExecuteNonQuery(sSQL, iRecordsAffected, True)
                    If Not Response = enumErrorCode.ecSuccess Then
                        MsgBox(ErrorMessage(Response))
                    End If

                    ' Same copy for ComponentScanArchives, which holds the Shorts column in both
                    ' the upgraded and the already current layout.
                    sSQL = "UPDATE ComponentScanArchives SET ShortsLong = Shorts WHERE Shorts IS NOT NULL AND Shorts <> ''"

                    If dtComponentScanArchivesOld IsNot Nothing Then
                        dtComponentScanArchivesOld.Clear()
                        dtComponentScanArchivesOld = Nothing
                    End If
                    dtComponentScanArchivesOld = New DataTable

                    Response = ExecuteNonQuery(sSQL, iRecordsAffected, True)
                    If Not Response = enumErrorCode.ecSuccess Then
                        MsgBox(ErrorMessage(Response))
                    End If

                End If

                Return enumErrorCode.ecSuccess

            End If

        Catch ex As Exception
            exLastException = ex
            Return enumErrorCode.ecException
        End Try
    End Function

    ''' <summary>
    ''' A non-empty path packs that file through the shared VistaDBConnection call, independent of
    ''' vdbConnection. An empty path, the default, packs the database behind the open connection.
    ''' Because Nothing = "" is True in Visual Basic, a Nothing path also takes the connection
    ''' branch.
    ''' </summary>
    Public Function PackDatabase(Optional ByVal sDatabasePath As String = "") As enumErrorCode
        Try

            'Pack the database at the supplied path, or the open connection.
            If Not sDatabasePath = "" Then
                VistaDBConnection.PackDatabase(sDatabasePath)
            Else
                If vdbConnection IsNot Nothing Then
                    vdbConnection.PackDatabase()
                Else
                    ' With no path and no open connection, exVDB4Connection is returned without
                    ' touching any file.
                    Return enumErrorCode.exVDB4Connection
                End If
            End If

            Return enumErrorCode.ecSuccess

        Catch ex As Exception
            exLastException = ex
            Return enumErrorCode.ecException
        End Try
    End Function

    ''' <summary>
    ''' Chooses its target exactly as PackDatabase does. A non-empty path repairs that file through
    ''' the shared call, while an empty or Nothing path repairs the database behind vdbConnection,
    ''' or returns exVDB4Connection if there is none.
    ''' </summary>
    Public Function RepairDatabase(Optional ByVal sDatabasePath As String = "") As enumErrorCode
        Try

            'Repair the database at the supplied path, or the open connection.
            If Not sDatabasePath = "" Then
                VistaDBConnection.RepairDatabase(sDatabasePath)
            Else
                If vdbConnection IsNot Nothing Then
                    vdbConnection.RepairDatabase()
                Else
                    Return enumErrorCode.exVDB4Connection
                End If
            End If

            Return enumErrorCode.ecSuccess

        Catch ex As Exception
            exLastException = ex
            Return enumErrorCode.ecException
        End Try
    End Function

    ''' <summary>
    ''' Runs sSQL on the shared vdbGlobalCommand and copies the first row's fields, by position,
    ''' into oaRow. The caller must size oaRow to at least the query's field count; a smaller array
    ''' throws and gives ecException. When the query returns no rows, oaRow is left unchanged and
    ''' the result is still ecSuccess, so an empty result has to be recognised from oaRow's
    ''' contents.
    ''' </summary>
    Public Function ReadRecord(ByVal sSQL As String, ByRef oaRow() As Object) As enumErrorCode
        Try
            vdbGlobalCommand.CommandText = sSQL
            vdbGlobalReader = vdbGlobalCommand.ExecuteReader()
            ' Only the first row is read; any further rows are ignored.
            If vdbGlobalReader.Read() Then
                Dim i As Integer
                For i = 0 To vdbGlobalReader.FieldCount - 1
                    If vdbGlobalReader(i) Is Nothing Then
                        oaRow(i) = DBNull.Value
                    Else
                        oaRow(i) = vdbGlobalReader(i)
                    End If
                Next
            End If

            ' The reader is closed and disposed after the single read, so no reader stays open on
            ' the shared command between calls.
            vdbGlobalReader.Close()
            vdbGlobalReader.Dispose()

            Return enumErrorCode.ecSuccess

        Catch ex As Exception
            exLastException = ex
            Return enumErrorCode.ecException
        End Try
    End Function

#End Region

End Class
