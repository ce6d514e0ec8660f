Option Compare Text

Imports VistaDB.Provider

Partial Public Class HWDatabase

#Region "ComponentScanArchives"

    ''' <summary>
    ''' Builds the ComponentScanArchives table one statement at a time: a CREATE TABLE holding only
    ''' the key, then one ALTER TABLE per further column, plus one for the foreign key, for 23
    ''' statements in all. Each statement's returned count must be zero before the next one runs.
    ''' The first nonzero count ends the function with exVDB4Command, and any thrown exception ends
    ''' it with ecException. No statement here runs inside a transaction, so statements already run
    ''' stay applied. For example, a stop at the fifth statement leaves a table with CompScanId,
    ''' CompNetId, the constraint and SequenceScanId.
    ''' </summary>
    Private Function CreateComponentScanArchiveTable() As enumErrorCode
        ' Count returned by the latest ExecuteNonQuery. It is overwritten before each check, so
        ' only the current statement's result decides whether the build goes on.
        Dim iNumRec As Integer
        Dim vdbetCommand As VistaDBCommand = Nothing

        ' The connection test and every statement sit inside this Try, so an exception from any
        ' step becomes the ecException return instead of reaching the caller.
        Try
            ' With no connection, no command is built and the Else branch returns
            ' exVDB4Connection.
            If vdbConnection IsNot Nothing Then
                ' One command object serves every statement in this function. Only CommandText
                ' changes between executions, and the Connection set below stays in place for all
                ' of them.
                vdbetCommand = New VistaDBCommand
                If vdbetCommand Is Nothing Then
                    CreateComponentScanArchiveTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Set vdbe command connection
                vdbetCommand.Connection = vdbConnection

                ' Create table command
                vdbetCommand.CommandText = "CREATE TABLE ComponentScanArchives(CompScanId INTEGER " & _
                                           "NOT NULL IDENTITY(1,1) PRIMARY KEY);"
                ' IDENTITY(1,1) makes the database fill CompScanId itself: the first row inserted
                ' gets 1, and each later row gets one more (2, 3 and so on). Inserts therefore
                ' leave this column out. The table starts with this single column, and every other
                ' column comes from the ALTER statements that follow.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                ' Any count other than zero counts as failure. The same test, with the same
                ' exVDB4Command result and immediate exit, follows every statement below. The
                ' first statement that returns a nonzero count stops the build, and no later
                ' column is added.
                If iNumRec <> 0 Then
                    CreateComponentScanArchiveTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create column CompNetId
                vdbetCommand.CommandText = "ALTER TABLE ComponentScanArchives ADD CompNetId INTEGER;"
                ' CompNetId must exist before the constraint in the next step can name it.
                ' Swapping these two steps would make the constraint refer to a column the table
                ' does not yet have.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanArchiveTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create FK constraints
                vdbetCommand.CommandText = "ALTER TABLE ComponentScanArchives ADD CONSTRAINT " & _
                                           "CSAExtFK FOREIGN KEY (CompNetId) REFERENCES Components(CompNetId) " & _
                                           "ON DELETE CASCADE ON UPDATE CASCADE;"
                ' The constraint points at Components(CompNetId), so a Components table with that
                ' column must already exist when this runs; callers create it first. With ON
                ' DELETE CASCADE, deleting a Components row also deletes every archive row that
                ' holds its CompNetId. ON UPDATE CASCADE carries a changed CompNetId into these
                ' rows.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanArchiveTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create columm SequenceScanId
                vdbetCommand.CommandText = "ALTER TABLE ComponentScanArchives ADD SequenceScanId " & _
                                           "INTEGER;"
                ' SequenceScanId is a plain integer with no constraint, so the database does not
                ' check its values against any other table. Unlike in ComponentScans, this table
                ' gets no index on it.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanArchiveTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create colum StimulusId
                vdbetCommand.CommandText = "ALTER TABLE ComponentScanArchives ADD StimulusId " & _
                                           "INTEGER;"
                ' StimulusId is likewise unconstrained and unindexed in the archive table.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanArchiveTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create column ScanDateTime
                vdbetCommand.CommandText = "ALTER TABLE ComponentScanArchives ADD ScanDateTime " & _
                                           "DATETIME;"
                ' Nothing here sets a default, so ScanDateTime holds whatever the insert supplies,
                ' or null.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanArchiveTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create column SerialNumber
                vdbetCommand.CommandText = "ALTER TABLE ComponentScanArchives ADD SerialNumber " & _
                                           "NVARCHAR(255);"
                ' NVARCHAR(255) caps SerialNumber, and each other NVARCHAR(255) column here, at
                ' 255 characters.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanArchiveTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create column Operator
                vdbetCommand.CommandText = "ALTER TABLE ComponentScanArchives ADD Operator " & _
                                           "NVARCHAR(255);"
                ' Operator gets the same 255-character string type as SerialNumber.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanArchiveTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create column Compare
                vdbetCommand.CommandText = "ALTER TABLE ComponentScanArchives ADD " & _
                                           "Compare " & _
                                           "BIT;"
                ' None of the BIT columns here is declared NOT NULL, so each can hold 0, 1 or
                ' null. Code that reads these rows has to allow for null.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanArchiveTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create column Passed
                vdbetCommand.CommandText = "ALTER TABLE ComponentScanArchives ADD " & _
                                           "Passed " & _
                                           "BIT;"
                ' Passed is another nullable BIT, added right after Compare.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanArchiveTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If


                ' Create column CompArea
                vdbetCommand.CommandText = "ALTER TABLE ComponentScanArchives ADD CompArea " & _
                                           "FLOAT;"
                ' CompArea and CompDeviation are FLOAT columns with no range or NOT NULL rule set
                ' by the table.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanArchiveTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create column CompDeviation
                vdbetCommand.CommandText = "ALTER TABLE ComponentScanArchives ADD CompDeviation " & _
                                           "FLOAT;"
                ' Same FLOAT type as CompArea; the table applies no relation between the two
                ' values.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanArchiveTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create column MinMax
                vdbetCommand.CommandText = "ALTER TABLE ComponentScanArchives ADD " & _
                                           "MinMax " & _
                                           "BIT;"
                ' MinMax, Merged and Removed are three more nullable BIT columns, added in that
                ' order.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanArchiveTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create column Merged
                vdbetCommand.CommandText = "ALTER TABLE ComponentScanArchives ADD " & _
                                           "Merged " & _
                                           "BIT;"
                ' Nullable BIT, like MinMax.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanArchiveTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create column Removed
                vdbetCommand.CommandText = "ALTER TABLE ComponentScanArchives ADD " & _
                                           "Removed " & _
                                           "BIT;"
                ' Last of the BIT flags before the string and extra columns.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanArchiveTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create colum CompStatus
                vdbetCommand.CommandText = "ALTER TABLE ComponentScanArchives ADD CompStatus " & _
                                           "NVARCHAR(255);"
                ' CompStatus is a 255-character string, so any status text written here must fit
                ' that length.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanArchiveTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create colum OldLearnNumber
                vdbetCommand.CommandText = "ALTER TABLE ComponentScanArchives ADD OldLearnNumber " & _
                                           "INTEGER;"
                ' In this table OldLearnNumber is INTEGER, while CreateComponentScanTable adds a
                ' column of the same name as NVARCHAR(255). Code that moves rows between the two
                ' tables has to convert the value.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanArchiveTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create column Shorts
                vdbetCommand.CommandText = "ALTER TABLE ComponentScanArchives ADD Shorts " & _
                                           "NVARCHAR(255);"
                ' Shorts holds at most 255 characters. ShortsLong, added last, is NVARCHAR(MAX)
                ' and has no such limit.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanArchiveTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create extraBit columns
                vdbetCommand.CommandText = "ALTER TABLE ComponentScanArchives ADD ExtraBit " & _
                                            "Bit;"
                ' The four Extra columns (one each of bit, float, integer and 255-character
                ' string) carry no specific meaning in this code. All six Create functions here
                ' add the same four names with the same types.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanArchiveTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                ' Create extraFloar columns
                vdbetCommand.CommandText = "ALTER TABLE ComponentScanArchives ADD ExtraFloat " & _
                                           "FLOAT;"
                ' FLOAT member of the four Extra columns.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanArchiveTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                ' Create extraInteger columns
                vdbetCommand.CommandText = "ALTER TABLE ComponentScanArchives ADD ExtraInteger " & _
                                           "INTEGER;"
                ' INTEGER member of the four Extra columns.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanArchiveTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                ' Create extraString 
                vdbetCommand.CommandText = "ALTER TABLE ComponentScanArchives ADD ExtraString " & _
                                            "NVARCHAR(255);"
                ' String member of the four Extra columns, limited to 255 characters.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanArchiveTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create colum ShortsLong
                vdbetCommand.CommandText = "ALTER TABLE ComponentScanArchives ADD ShortsLong " & _
                                           "NVARCHAR(MAX);"
                ' NVARCHAR(MAX) lets ShortsLong store text longer than the 255 characters Shorts
                ' can hold.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanArchiveTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If


                ' Dispoe command
                vdbetCommand.Dispose()
                ' This disposal and reset run only after every statement returned zero. Each early
                ' Exit Function above leaves the disposal to the Finally block.
                vdbetCommand = Nothing

                ' ecSuccess is set only here, after all 23 statements succeeded in order.
                CreateComponentScanArchiveTable = enumErrorCode.ecSuccess

            Else
                ' Reached when vdbConnection is Nothing. No command is created and the database is
                ' untouched.
                CreateComponentScanArchiveTable = enumErrorCode.exVDB4Connection
            End If

        Catch ex As Exception
            ' Keeps the exception for the caller, because the return value alone only says
            ' ecException. It replaces whatever an earlier call stored.
            exLastException = ex
            ' A failure partway through returns this code, and the table is left as far as the
            ' last successful statement built it.
            CreateComponentScanArchiveTable = enumErrorCode.ecException
        Finally
            If vdbetCommand IsNot Nothing Then vdbetCommand.Dispose()
        End Try

    End Function

#End Region

#Region "ComponentScans"

    ''' <summary>
    ''' Follows the same pattern as CreateComponentScanArchiveTable, but for ComponentScans and with
    ''' two indexes, for 25 statements in all. Each index must come after the column it covers:
    ''' SSIIndex after SequenceScanId, SIIndex after StimulusId. A nonzero count from any statement
    ''' returns exVDB4Command, and an exception returns ecException. Both leave the earlier
    ''' statements applied.
    ''' </summary>
    Private Function CreateComponentScanTable() As enumErrorCode
        ' Holds only the count from the latest statement, as in the archive function.
        Dim iNumRec As Integer
        Dim vdbetCommand As VistaDBCommand = Nothing

        Try
            ' No connection means no SQL runs and exVDB4Connection is returned from the Else
            ' branch.
            If vdbConnection IsNot Nothing Then
                vdbetCommand = New VistaDBCommand
                If vdbetCommand Is Nothing Then
                    CreateComponentScanTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Set vdbe command connection
                vdbetCommand.Connection = vdbConnection

                ' Create table command
                vdbetCommand.CommandText = "CREATE TABLE ComponentScans(CompScanId INTEGER " & _
                                           "NOT NULL IDENTITY(1,1) PRIMARY KEY);"
                ' This key also starts at 1 and grows by 1 per inserted row. Its values are
                ' separate from CompScanId in ComponentScanArchives, since each table has its own
                ' identity.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create column CompNetId
                vdbetCommand.CommandText = "ALTER TABLE ComponentScans ADD CompNetId INTEGER;"
                ' CompNetId must exist before CSExtFK is added in the next step.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create FK constraints
                vdbetCommand.CommandText = "ALTER TABLE ComponentScans ADD CONSTRAINT " & _
                                           "CSExtFK FOREIGN KEY (CompNetId) REFERENCES Components(CompNetId) " & _
                                           "ON DELETE CASCADE ON UPDATE CASCADE;"
                ' Named CSExtFK, while the archive table uses CSAExtFK. Components must already
                ' exist. With both cascades, deleting or changing a Components key deletes or
                ' updates the matching rows here too.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create columm SequenceScanId
                vdbetCommand.CommandText = "ALTER TABLE ComponentScans ADD SequenceScanId " & _
                                           "INTEGER;"
                ' SequenceScanId is added just before its index, which cannot be built until the
                ' column exists.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create index
                vdbetCommand.CommandText = "CREATE INDEX SSIIndex ON ComponentScans (SequenceScanId);"
                ' The index on SequenceScanId lets a lookup of all scans for one sequence scan use
                ' the index instead of reading every row. It is not UNIQUE, so many rows may share
                ' a value.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create column StimulusId
                vdbetCommand.CommandText = "ALTER TABLE ComponentScans ADD StimulusId " & _
                                           "INTEGER;"
                ' StimulusId is added just before SIIndex, which covers it.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create index
                vdbetCommand.CommandText = "CREATE INDEX SIIndex ON ComponentScans (StimulusId);"
                ' Second non-unique index, on StimulusId. A nonzero count here stops the build
                ' before ScanDateTime and the later columns exist.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create column ScanDateTime
                vdbetCommand.CommandText = "ALTER TABLE ComponentScans ADD ScanDateTime " & _
                                           "DATETIME;"
                ' DATETIME with no default; the insert decides its value.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create column SerialNumber
                vdbetCommand.CommandText = "ALTER TABLE ComponentScans ADD SerialNumber " & _
                                           "NVARCHAR(255);"
                ' 255-character limit, as in the archive table.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create column Operator
                vdbetCommand.CommandText = "ALTER TABLE ComponentScans ADD Operator " & _
                                           "NVARCHAR(255);"
                ' Operator matches the archive table's column in name and type.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create column Compare
                vdbetCommand.CommandText = "ALTER TABLE ComponentScans ADD " & _
                                           "Compare " & _
                                           "BIT;"
                ' Nullable BIT, as are Passed, MinMax, Merged and Removed below.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create column Passed
                vdbetCommand.CommandText = "ALTER TABLE ComponentScans ADD " & _
                                           "Passed " & _
                                           "BIT;"
                ' Passed can be 0, 1 or null, since NOT NULL is not declared.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create column CompArea
                vdbetCommand.CommandText = "ALTER TABLE ComponentScans ADD CompArea " & _
                                           "FLOAT;"
                ' CompArea and CompDeviation are FLOAT with no range check, matching the archive
                ' table.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create column CompDeviation
                vdbetCommand.CommandText = "ALTER TABLE ComponentScans ADD CompDeviation " & _
                                           "FLOAT;"
                ' FLOAT, like CompArea.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If


                ' Create column MinMax
                vdbetCommand.CommandText = "ALTER TABLE ComponentScans ADD " & _
                                           "MinMax " & _
                                           "BIT;"
                ' MinMax is a nullable BIT, as in the archive table.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create column Merged
                vdbetCommand.CommandText = "ALTER TABLE ComponentScans ADD " & _
                                           "Merged " & _
                                           "BIT;"
                ' Merged is a nullable BIT.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create column Removed
                vdbetCommand.CommandText = "ALTER TABLE ComponentScans ADD " & _
                                           "Removed " & _
                                           "BIT;"
                ' Removed is a nullable BIT.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create colum CompStatus
                vdbetCommand.CommandText = "ALTER TABLE ComponentScans ADD CompStatus " & _
                                           "NVARCHAR(255);"
                ' 255-character status text, the same type as in the archive table.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create column OldLearnNumber
                vdbetCommand.CommandText = "ALTER TABLE ComponentScans ADD OldLearnNumber " & _
                                           "NVARCHAR(255);"
                ' Here OldLearnNumber is NVARCHAR(255), not INTEGER as in ComponentScanArchives.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If


                ' Create column Shorts
                vdbetCommand.CommandText = "ALTER TABLE ComponentScans ADD Shorts " & _
                                           "NVARCHAR(255);"
                ' Shorts is limited to 255 characters. ShortsLong at the end has no fixed limit.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create extraBit columns
                vdbetCommand.CommandText = "ALTER TABLE ComponentScans ADD ExtraBit " & _
                                            "Bit;"
                ' Same four Extra columns as the archive table, in the same order with the same
                ' types.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                ' Create extraFloar columns
                vdbetCommand.CommandText = "ALTER TABLE ComponentScans ADD ExtraFloat " & _
                                           "FLOAT;"
                ' FLOAT Extra column.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                ' Create extraInteger columns
                vdbetCommand.CommandText = "ALTER TABLE ComponentScans ADD ExtraInteger " & _
                                           "INTEGER;"
                ' INTEGER Extra column.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                ' Create extraString 
                vdbetCommand.CommandText = "ALTER TABLE ComponentScans ADD ExtraString " & _
                                            "NVARCHAR(255);"
                ' 255-character Extra string column.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create colum ShortsLong
                vdbetCommand.CommandText = "ALTER TABLE ComponentScans ADD ShortsLong " & _
                                           "NVARCHAR(MAX);"
                ' Last column. Once it is added, the table has the key, 21 more columns and the
                ' two indexes.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateComponentScanTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Dispoe command
                vdbetCommand.Dispose()
                ' Reached only when all 25 statements returned zero.
                vdbetCommand = Nothing

                ' ecSuccess means every column, both indexes and the constraint now exist.
                CreateComponentScanTable = enumErrorCode.ecSuccess

            Else
                ' vdbConnection was Nothing, so nothing was created.
                CreateComponentScanTable = enumErrorCode.exVDB4Connection
            End If

        Catch ex As Exception
            ' Stores the exception so the caller can inspect it after seeing ecException.
            exLastException = ex
            CreateComponentScanTable = enumErrorCode.ecException
        Finally
            If vdbetCommand IsNot Nothing Then vdbetCommand.Dispose()
        End Try

    End Function

#End Region


#Region "BoardCCFiles"

    ''' <summary>
    ''' Creates BoardCCFiles in eight statements: the FileId key, BoardId with its constraint to
    ''' Boards, FileData, and the four Extra columns. It stops at the first nonzero count or
    ''' exception, leaving earlier statements applied. A Boards table with a BoardId column must
    ''' exist before this call, because the constraint step refers to it.
    ''' </summary>
    Private Function CreateBoardCCFileTable() As enumErrorCode
        Dim iNumRec As Integer
        Dim vdbetCommand As VistaDBCommand = Nothing

        Try
            If vdbConnection IsNot Nothing Then
                ' One command is reused for all eight statements.
                vdbetCommand = New VistaDBCommand
                If vdbetCommand Is Nothing Then
                    CreateBoardCCFileTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Set vdbe command connection
                vdbetCommand.Connection = vdbConnection

                ' Create table command
                vdbetCommand.CommandText = "CREATE TABLE BoardCCFiles(FileId INTEGER " & _
                                           "NOT NULL IDENTITY(1,1) PRIMARY KEY);"
                ' FileId starts at 1 and rises by 1 for each inserted file row.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateBoardCCFileTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create column BoardId
                vdbetCommand.CommandText = "ALTER TABLE BoardCCFiles ADD BoardId INTEGER;"
                ' BoardId is added before the constraint that names it.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateBoardCCFileTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create FK constraints
                vdbetCommand.CommandText = "ALTER TABLE BoardCCFiles ADD CONSTRAINT " & _
                                           "CCFileBrdFK FOREIGN KEY (BoardId) REFERENCES Boards(BoardId) " & _
                                           "ON DELETE CASCADE ON UPDATE CASCADE;"
                ' With cascade, deleting a board deletes all of its rows here, and changing a
                ' BoardId moves those rows with it.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateBoardCCFileTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create column FileData
                vdbetCommand.CommandText = "ALTER TABLE BoardCCFiles ADD FileData " & _
                                           "VARBINARY(MAX);"
                ' VARBINARY(MAX) stores each file's bytes in the row itself, with no size limit
                ' set by this statement.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateBoardCCFileTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create extraBit column
                vdbetCommand.CommandText = "ALTER TABLE BoardCCFiles ADD ExtraBit " & _
                                            "Bit;"
                ' Start of the four Extra columns shared by all six tables.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateBoardCCFileTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                ' Create extraFloat column
                vdbetCommand.CommandText = "ALTER TABLE BoardCCFiles ADD ExtraFloat " & _
                                           "FLOAT;"
                ' FLOAT Extra column.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateBoardCCFileTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                ' Create extraInteger column
                vdbetCommand.CommandText = "ALTER TABLE BoardCCFiles ADD ExtraInteger " & _
                                           "INTEGER;"
                ' INTEGER Extra column.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateBoardCCFileTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                ' Create extraString 
                vdbetCommand.CommandText = "ALTER TABLE BoardCCFiles ADD ExtraString " & _
                                            "NVARCHAR(255);"
                ' 255-character Extra string column; this is the last statement for this table.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateBoardCCFileTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Dispoe command
                vdbetCommand.Dispose()
                ' Reached only after all eight statements returned zero.
                vdbetCommand = Nothing

                ' ecSuccess is returned only when the whole table, constraint included, was built.
                CreateBoardCCFileTable = enumErrorCode.ecSuccess

            Else
                ' No connection, so no statement ran.
                CreateBoardCCFileTable = enumErrorCode.exVDB4Connection
            End If

        Catch ex As Exception
            ' Overwrites any exception kept by an earlier call.
            exLastException = ex
            CreateBoardCCFileTable = enumErrorCode.ecException
        Finally
            If vdbetCommand IsNot Nothing Then vdbetCommand.Dispose()
        End Try

    End Function
#End Region

#Region "PDFFiles"

    ''' <summary>
    ''' Creates PDFFiles in ten statements: the FileId key, BoardId with a cascading constraint to
    ''' Boards, FileData, SourcePath, Name, and the four Extra columns. Boards must exist first. A
    ''' nonzero count returns exVDB4Command and an exception returns ecException, with earlier
    ''' statements left applied.
    ''' </summary>
    Private Function CreatePDFFileTable() As enumErrorCode
        Dim iNumRec As Integer
        Dim vdbetCommand As VistaDBCommand = Nothing

        Try
            If vdbConnection IsNot Nothing Then
                vdbetCommand = New VistaDBCommand
                If vdbetCommand Is Nothing Then
                    CreatePDFFileTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Set vdbe command connection
                vdbetCommand.Connection = vdbConnection

                ' Create table command
                vdbetCommand.CommandText = "CREATE TABLE PDFFiles(FileId INTEGER " & _
                                           "NOT NULL IDENTITY(1,1) PRIMARY KEY);"
                ' This FileId identity counts on its own, starting at 1, separate from FileId in
                ' BoardCCFiles.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreatePDFFileTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create column BoardId
                vdbetCommand.CommandText = "ALTER TABLE PDFFiles ADD BoardId INTEGER;"
                ' BoardId must be in place before the constraint step.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreatePDFFileTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create FK constraints
                vdbetCommand.CommandText = "ALTER TABLE PDFFiles ADD CONSTRAINT " & _
                                           "PDFFileBrdFK FOREIGN KEY (BoardId) REFERENCES Boards(BoardId) " & _
                                           "ON DELETE CASCADE ON UPDATE CASCADE;"
                ' Deleting a Boards row also removes its PDFFiles rows, and a changed BoardId is
                ' carried into them.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreatePDFFileTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create column FileData
                vdbetCommand.CommandText = "ALTER TABLE PDFFiles ADD FileData " & _
                                           "VARBINARY(MAX);"
                ' Whole file contents go into this VARBINARY(MAX) column.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreatePDFFileTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create column sourcePath
                vdbetCommand.CommandText = "ALTER TABLE PDFFiles ADD SourcePath " & _
                                           "NVARCHAR(255);"
                ' SourcePath is capped at 255 characters, so a longer path does not fit.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreatePDFFileTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create column name
                vdbetCommand.CommandText = "ALTER TABLE PDFFiles ADD Name " & _
                                           "NVARCHAR(255);"
                ' Name is also capped at 255 characters.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreatePDFFileTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create extraBit column
                vdbetCommand.CommandText = "ALTER TABLE PDFFiles ADD ExtraBit " & _
                                            "Bit;"
                ' The four Extra columns follow, matching the other tables.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreatePDFFileTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                ' Create extraFloat column
                vdbetCommand.CommandText = "ALTER TABLE PDFFiles ADD ExtraFloat " & _
                                           "FLOAT;"
                ' FLOAT Extra column.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreatePDFFileTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                ' Create extraInteger column
                vdbetCommand.CommandText = "ALTER TABLE PDFFiles ADD ExtraInteger " & _
                                           "INTEGER;"
                ' INTEGER Extra column.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreatePDFFileTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                ' Create extraString 
                vdbetCommand.CommandText = "ALTER TABLE PDFFiles ADD ExtraString " & _
                                            "NVARCHAR(255);"
                ' Last statement for PDFFiles.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreatePDFFileTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Dispoe command
                vdbetCommand.Dispose()
                ' Runs only when all ten statements succeeded.
                vdbetCommand = Nothing

                ' ecSuccess only after the full table exists.
                CreatePDFFileTable = enumErrorCode.ecSuccess

            Else
                ' No connection, so nothing was created.
                CreatePDFFileTable = enumErrorCode.exVDB4Connection
            End If

        Catch ex As Exception
            ' Stored for the caller; the return value alone is only ecException.
            exLastException = ex
            CreatePDFFileTable = enumErrorCode.ecException
        Finally
            If vdbetCommand IsNot Nothing Then vdbetCommand.Dispose()
        End Try

    End Function

#End Region

#Region "SequenceFiles"

    ''' <summary>
    ''' Creates SequenceFiles in ten statements: the FileId key, SeqId with a cascading constraint
    ''' to Sequences(SeqId), SourcePath, FileData, Stored, and the four Extra columns. A Sequences
    ''' table with SeqId must exist first. It stops at the first nonzero count or exception, and
    ''' earlier statements stay applied.
    ''' </summary>
    Private Function CreateSequenceFileTable() As enumErrorCode
        Dim iNumRec As Integer
        Dim vdbetCommand As VistaDBCommand = Nothing

        Try
            If vdbConnection IsNot Nothing Then
                vdbetCommand = New VistaDBCommand
                If vdbetCommand Is Nothing Then
                    CreateSequenceFileTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Set vdbe command connection
                vdbetCommand.Connection = vdbConnection

                ' Create table command
                vdbetCommand.CommandText = "CREATE TABLE SequenceFiles(FileId INTEGER " & _
                                           "NOT NULL IDENTITY(1,1) PRIMARY KEY);"
                ' FileId starts at 1 and increases by 1 per row, independent of the other tables'
                ' FileId.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateSequenceFileTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create column SeqId
                vdbetCommand.CommandText = "ALTER TABLE SequenceFiles ADD SeqId INTEGER;"
                ' SeqId is added before FileSeqFK can name it.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateSequenceFileTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create FK constraints
                vdbetCommand.CommandText = "ALTER TABLE SequenceFiles ADD CONSTRAINT " & _
                                           "FileSeqFK FOREIGN KEY (SeqId) REFERENCES Sequences(SeqId) " & _
                                           "ON DELETE CASCADE ON UPDATE CASCADE;"
                ' Deleting a sequence deletes its rows here, and a changed SeqId is carried over.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateSequenceFileTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create Column SourcePath
                vdbetCommand.CommandText = "ALTER TABLE SequenceFiles ADD SourcePath " & _
                                           "NVARCHAR(255);"
                ' SourcePath holds at most 255 characters.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateSequenceFileTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create Column FileData 
                vdbetCommand.CommandText = "ALTER TABLE SequenceFiles ADD FileData " & _
                                           "VARBINARY(MAX);"
                ' FileData is unbounded binary, filled by whatever code inserts the row.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateSequenceFileTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create column Stored
                vdbetCommand.CommandText = "ALTER TABLE SequenceFiles ADD Stored " & _
                                           "Bit;"
                ' Stored is a nullable BIT; the table does not tie its value to whether FileData
                ' holds bytes.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateSequenceFileTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create extraBit column
                vdbetCommand.CommandText = "ALTER TABLE SequenceFiles ADD ExtraBit " & _
                                            "Bit;"
                ' Start of the four Extra columns.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateSequenceFileTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                ' Create extraFloat column
                vdbetCommand.CommandText = "ALTER TABLE SequenceFiles ADD ExtraFloat " & _
                                           "FLOAT;"
                ' FLOAT Extra column.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateSequenceFileTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                ' Create extraInteger column
                vdbetCommand.CommandText = "ALTER TABLE SequenceFiles ADD ExtraInteger " & _
                                           "INTEGER;"
                ' INTEGER Extra column.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateSequenceFileTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                ' Create extraString 
                vdbetCommand.CommandText = "ALTER TABLE SequenceFiles ADD ExtraString " & _
                                            "NVARCHAR(255);"
                ' Last statement for SequenceFiles.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateSequenceFileTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Dispoe command
                vdbetCommand.Dispose()
                ' Reached only after every statement returned zero.
                vdbetCommand = Nothing

                ' ecSuccess only for a complete table.
                CreateSequenceFileTable = enumErrorCode.ecSuccess

            Else
                ' No connection, so no SQL ran.
                CreateSequenceFileTable = enumErrorCode.exVDB4Connection
            End If

        Catch ex As Exception
            ' Replaces any exception kept from an earlier call.
            exLastException = ex
            CreateSequenceFileTable = enumErrorCode.ecException
        Finally
            If vdbetCommand IsNot Nothing Then vdbetCommand.Dispose()
        End Try

    End Function

#End Region

#Region "SequenceScanLists"

    ''' <summary>
    ''' Creates SequenceScanLists in eleven statements: the SeqScanListId key, SeqId with a
    ''' cascading constraint to Sequences, Name, SourcePath, FileData, Stored, and the four Extra
    ''' columns. Sequences must exist first. The same stop rules apply: a nonzero count returns
    ''' exVDB4Command, an exception returns ecException, and earlier statements stay applied.
    ''' </summary>
    Private Function CreateSequenceScanListTable() As enumErrorCode
        Dim iNumRec As Integer
        Dim vdbetCommand As VistaDBCommand = Nothing

        Try
            If vdbConnection IsNot Nothing Then
                vdbetCommand = New VistaDBCommand
                If vdbetCommand Is Nothing Then
                    CreateSequenceScanListTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Set vdbe command connection
                vdbetCommand.Connection = vdbConnection

                ' Create table command
                vdbetCommand.CommandText = "CREATE TABLE SequenceScanLists(SeqScanListId INTEGER " & _
                                           "NOT NULL IDENTITY(1,1) PRIMARY KEY);"
                ' SeqScanListId starts at 1 and grows by 1 per inserted row.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateSequenceScanListTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create column SeqId
                vdbetCommand.CommandText = "ALTER TABLE SequenceScanLists ADD SeqId INTEGER;"
                ' SeqId comes before SSLExtFK, which refers to it.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateSequenceScanListTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create FK constraints
                vdbetCommand.CommandText = "ALTER TABLE SequenceScanLists ADD CONSTRAINT " & _
                                           "SSLExtFK FOREIGN KEY (SeqId) REFERENCES Sequences(SeqId) " & _
                                           "ON DELETE CASCADE ON UPDATE CASCADE;"
                ' Both this table and SequenceFiles cascade from Sequences, so deleting one
                ' sequence removes its rows from both tables.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateSequenceScanListTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create Column Name
                vdbetCommand.CommandText = "ALTER TABLE SequenceScanLists ADD Name " & _
                                           "NVARCHAR(255);"
                ' Name is limited to 255 characters.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateSequenceScanListTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create Column SourcePath
                vdbetCommand.CommandText = "ALTER TABLE SequenceScanLists ADD SourcePath " & _
                                           "NVARCHAR(255);"
                ' SourcePath is limited to 255 characters, as in SequenceFiles.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateSequenceScanListTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If


                ' Create Column FileData 
                vdbetCommand.CommandText = "ALTER TABLE SequenceScanLists ADD FileData " & _
                                           "VARBINARY(MAX);"
                ' Unbounded binary column for the list's file contents.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateSequenceScanListTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create column Stored
                vdbetCommand.CommandText = "ALTER TABLE SequenceScanLists ADD Stored " & _
                                           "Bit;"
                ' Nullable BIT, the same as Stored in SequenceFiles.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateSequenceScanListTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Create extraBit column
                vdbetCommand.CommandText = "ALTER TABLE SequenceScanLists ADD ExtraBit " & _
                                            "Bit;"
                ' Start of the four Extra columns.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateSequenceScanListTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                ' Create extraFloar column
                vdbetCommand.CommandText = "ALTER TABLE SequenceScanLists ADD ExtraFloat " & _
                                           "FLOAT;"
                ' FLOAT Extra column.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateSequenceScanListTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                ' Create extraInteger column
                vdbetCommand.CommandText = "ALTER TABLE SequenceScanLists ADD ExtraInteger " & _
                                           "INTEGER;"
                ' INTEGER Extra column.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateSequenceScanListTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                ' Create extraString 
                vdbetCommand.CommandText = "ALTER TABLE SequenceScanLists ADD ExtraString " & _
                                            "NVARCHAR(255);"
                ' Last statement for SequenceScanLists.
                iNumRec = vdbetCommand.ExecuteNonQuery()
                If iNumRec <> 0 Then
                    CreateSequenceScanListTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Dispoe command
                vdbetCommand.Dispose()
                ' Reached only when all eleven statements returned zero.
                vdbetCommand = Nothing

                ' ecSuccess only for a complete table.
                CreateSequenceScanListTable = enumErrorCode.ecSuccess

            Else
                ' vdbConnection was Nothing, so no table was created.
                CreateSequenceScanListTable = enumErrorCode.exVDB4Connection
            End If

        Catch ex As Exception
            ' Keeps this exception until the next failing call overwrites it.
            exLastException = ex
            CreateSequenceScanListTable = enumErrorCode.ecException
        Finally
            If vdbetCommand IsNot Nothing Then vdbetCommand.Dispose()
        End Try

    End Function

#End Region

End Class
