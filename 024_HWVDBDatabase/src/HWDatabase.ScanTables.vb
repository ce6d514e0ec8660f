Option Compare Text

Imports VistaDB
Imports VistaDB.Diagnostic
Imports VistaDB.Provider

Partial Public Class HWDatabase

#Region "Class properties"

#End Region

#Region "VistaDB Database methods - private"

    ''' <summary>
    ''' Builds ComponentButtons one statement at a time on the shared connection. A CREATE TABLE
    ''' makes the table with only the identity key, then ALTER TABLE statements add each column,
    ''' with the foreign key added once its column exists. It returns ecSuccess only after every
    ''' statement ran and reported zero rows. The first nonzero result returns exVDB4Command at
    ''' once, a missing connection returns exVDB4Connection, and a thrown error returns ecException.
    ''' No transaction is opened, so statements that already ran stay in effect after any early
    ''' return.
    ''' </summary>
    Private Function CreateComponentButtonTable() As enumErrorCode
        Dim vdbCmd As VistaDBCommand = Nothing
        Dim iResult As Integer

        Try
            ' The connection is checked before any command is built, so the Else branch below
            ' reports a missing connection without changing the database.
            If Not vdbConnection Is Nothing Then
                vdbCmd = New VistaDBCommand
                If vdbCmd Is Nothing Then Return enumErrorCode.exVDB4Command

                ' One command object is reused for every statement in this method and only
                ' CommandText changes, so the connection is assigned just once here.
                vdbCmd.Connection = vdbConnection
                ' IDENTITY(1,1) starts at 1 and steps by 1. The first inserted button gets
                ' ButtonId 1, the second gets 2, and so on, without the inserting code choosing a
                ' value.
                vdbCmd.CommandText = "CREATE TABLE ComponentButtons(ButtonId INTEGER NOT NULL IDENTITY(1,1) PRIMARY KEY);"
                iResult = vdbCmd.ExecuteNonQuery()
                ' Any nonzero row count counts as failure here. The remaining statements are then
                ' never sent, and the table is left with only the columns added so far, such as
                ' just ButtonId if this first check fails.
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE ComponentButtons ADD CompNetId INTEGER;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                ' This must come after CompNetId is added above, since the constraint names that
                ' column. It also needs a Components table with a CompNetId column to exist
                ' already, so that table has to be built before this method runs. With both
                ' cascades, deleting the Components row whose CompNetId is 7 deletes every button
                ' row with CompNetId 7, and changing that key from 7 to 8 rewrites those rows to
                ' 8.
                vdbCmd.CommandText = "ALTER TABLE ComponentButtons ADD CONSTRAINT BtnCompFK FOREIGN KEY (CompNetId) REFERENCES Components(CompNetId) ON DELETE CASCADE ON UPDATE CASCADE;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                ' Like every column added by ALTER in this file, it has no NOT NULL, so rows may
                ' leave it null.
                vdbCmd.CommandText = "ALTER TABLE ComponentButtons ADD ButtonNumber INTEGER;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE ComponentButtons ADD Enabled BIT;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                ' Each NVARCHAR(255) column here holds at most 255 characters.
                vdbCmd.CommandText = "ALTER TABLE ComponentButtons ADD Caption NVARCHAR(255);"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE ComponentButtons ADD Tooltip NVARCHAR(255);"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE ComponentButtons ADD CommandLine NVARCHAR(255);"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE ComponentButtons ADD IconPath NVARCHAR(255);"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                ' IconData holds image bytes next to the IconPath string and the IconStored flag.
                ' Nothing in this method ties the flag to whether the data column is filled; that
                ' is left to the code that writes rows.
                vdbCmd.CommandText = "ALTER TABLE ComponentButtons ADD IconData IMAGE;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE ComponentButtons ADD IconStored BIT;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE ComponentButtons ADD FilePath NVARCHAR(255);"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                ' Unlike the NVARCHAR(255) columns, VARBINARY(MAX) sets no fixed length limit for
                ' the stored file bytes.
                vdbCmd.CommandText = "ALTER TABLE ComponentButtons ADD FileData VARBINARY(MAX);"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE ComponentButtons ADD FileStored Bit;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                ' The four Extra columns, one bit, float, integer and string, are added last to
                ' every table this file builds, always in the same order and with the same types.
                vdbCmd.CommandText = "ALTER TABLE ComponentButtons ADD ExtraBit Bit;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE ComponentButtons ADD ExtraFloat FLOAT;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE ComponentButtons ADD ExtraInteger INTEGER;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE ComponentButtons ADD ExtraString NVARCHAR(255);"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                ' Reached only when every statement above succeeded; early returns leave the
                ' disposal to the Finally block.
                vdbCmd.Dispose()
                vdbCmd = Nothing

                Return enumErrorCode.ecSuccess
            Else
                ' Returned without creating a command, so the database is untouched on this path.
                Return enumErrorCode.exVDB4Connection
            End If
        Catch ex As Exception
            ' This is the only place that writes exLastException. A caller that gets ecException
            ' should read it right away, before another builder call replaces it.
            exLastException = ex
            Return enumErrorCode.ecException
        Finally
            If Not vdbCmd Is Nothing Then vdbCmd.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Builds SequenceStimuli in the same step-by-step way as the button table. It creates the
    ''' identity key StimulusId, then SeqId with its foreign key to Sequences, then StimulusNumber,
    ''' StimulusName and the four Extra columns. The result codes and the missing rollback on early
    ''' return are the same as in CreateComponentButtonTable.
    ''' </summary>
    Private Function CreateSequenceStimuliTable() As enumErrorCode
        Dim vdbCmd As VistaDBCommand = Nothing
        Dim iResult As Integer

        Try
            If Not vdbConnection Is Nothing Then
                vdbCmd = New VistaDBCommand
                If vdbCmd Is Nothing Then Return enumErrorCode.exVDB4Command

                vdbCmd.Connection = vdbConnection
                vdbCmd.CommandText = "CREATE TABLE SequenceStimuli(StimulusId INTEGER NOT NULL IDENTITY(1,1) PRIMARY KEY);"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE SequenceStimuli ADD SeqId INTEGER;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                ' Needs the Sequences table with a SeqId column to exist first. Deleting a
                ' Sequences row removes all of its stimuli, and changing its SeqId carries the new
                ' value into them.
                vdbCmd.CommandText = "ALTER TABLE SequenceStimuli ADD CONSTRAINT stimSeqFK FOREIGN KEY (SeqId) REFERENCES Sequences(SeqId) ON DELETE CASCADE ON UPDATE CASCADE;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                ' StimulusNumber is a separate integer from the StimulusId identity. This method
                ' sets no uniqueness rule on it, so two stimuli of one sequence may share a
                ' number.
                vdbCmd.CommandText = "ALTER TABLE SequenceStimuli ADD StimulusNumber INTEGER;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE SequenceStimuli ADD StimulusName NVARCHAR(255);"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                ' Same four Extra columns and order as in the other tables of this file.
                vdbCmd.CommandText = "ALTER TABLE SequenceStimuli ADD ExtraBit Bit;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE SequenceStimuli ADD ExtraFloat FLOAT;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE SequenceStimuli ADD ExtraInteger INTEGER;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE SequenceStimuli ADD ExtraString NVARCHAR(255);"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.Dispose()
                vdbCmd = Nothing

                Return enumErrorCode.ecSuccess
            Else
                Return enumErrorCode.exVDB4Connection
            End If
        Catch ex As Exception
            exLastException = ex
            Return enumErrorCode.ecException
        Finally
            If Not vdbCmd Is Nothing Then vdbCmd.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Builds BoardScans with the identity key BoardScanId and a cascading link to Boards through
    ''' BoardId. It then adds the scan time, serial number, operator, pass flag, area, deviation,
    ''' status string and the Extra columns. CreateBoardScanArchiveTable adds the same columns in
    ''' the same order, so a change made here but not there leaves the two tables different.
    ''' </summary>
    Private Function CreateBoardScanTable() As enumErrorCode
        Dim vdbCmd As VistaDBCommand = Nothing
        Dim iResult As Integer

        Try
            If Not vdbConnection Is Nothing Then

                vdbCmd = New VistaDBCommand
                If vdbCmd Is Nothing Then Return enumErrorCode.exVDB4Command

                vdbCmd.Connection = vdbConnection
                vdbCmd.CommandText = "CREATE TABLE BoardScans(BoardScanId INTEGER NOT NULL IDENTITY(1,1) PRIMARY KEY);"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE BoardScans ADD BoardId INTEGER;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                ' Boards with a BoardId column must exist before this runs. Deleting a board then
                ' removes every scan row carrying its BoardId.
                vdbCmd.CommandText = "ALTER TABLE BoardScans ADD CONSTRAINT BSExtFK FOREIGN KEY (BoardId) REFERENCES Boards(BoardId) ON DELETE CASCADE ON UPDATE CASCADE;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                ' No default is given, so ScanDateTime stays null unless the inserting code
                ' supplies a value.
                vdbCmd.CommandText = "ALTER TABLE BoardScans ADD ScanDateTime DATETIME;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                ' SerialNumber and Operator are free text up to 255 characters. No uniqueness or
                ' format rule is set on them here.
                vdbCmd.CommandText = "ALTER TABLE BoardScans ADD SerialNumber NVARCHAR(255);"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE BoardScans ADD Operator NVARCHAR(255);"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                ' A BIT column holds 0 or 1, or null, because no NOT NULL is given.
                vdbCmd.CommandText = "ALTER TABLE BoardScans ADD Passed BIT;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                ' BoardArea and BoardDeviation are FLOAT, so they store approximate binary
                ' floating-point values rather than exact decimals.
                vdbCmd.CommandText = "ALTER TABLE BoardScans ADD BoardArea FLOAT;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE BoardScans ADD BoardDeviation FLOAT;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE BoardScans ADD BoardStatus NVARCHAR(255);"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                ' The usual Extra columns close out the table.
                vdbCmd.CommandText = "ALTER TABLE BoardScans ADD ExtraBit Bit;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE BoardScans ADD ExtraFloat FLOAT;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE BoardScans ADD ExtraInteger INTEGER;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE BoardScans ADD ExtraString NVARCHAR(255);"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                ' As in the other builders, this disposal runs on the success path; the Finally
                ' block covers the early returns.
                vdbCmd.Dispose()
                vdbCmd = Nothing

                Return enumErrorCode.ecSuccess
            Else
                Return enumErrorCode.exVDB4Connection
            End If

        Catch ex As Exception
            exLastException = ex
            Return enumErrorCode.ecException
        Finally
            If Not vdbCmd Is Nothing Then vdbCmd.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Builds BoardScanArchives with exactly the columns of BoardScans. Its BoardScanId is its own
    ''' identity counter starting at 1, separate from the one in BoardScans. Its first row gets 1
    ''' whatever ids BoardScans already holds.
    ''' </summary>
    Private Function CreateBoardScanArchiveTable() As enumErrorCode
        Dim vdbCmd As VistaDBCommand = Nothing
        Dim iResult As Integer

        Try
            If Not vdbConnection Is Nothing Then

                vdbCmd = New VistaDBCommand
                If vdbCmd Is Nothing Then Return enumErrorCode.exVDB4Command

                vdbCmd.Connection = vdbConnection
                ' The key column has the same name as the one in BoardScans, but nothing here
                ' links the two counters.
                vdbCmd.CommandText = "CREATE TABLE BoardScanArchives(BoardScanId INTEGER NOT NULL IDENTITY(1,1) PRIMARY KEY);"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE BoardScanArchives ADD BoardId INTEGER;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                ' The constraint name differs from BSExtFK in BoardScans. Both reference Boards,
                ' so deleting one board clears its rows from the live table and from this archive.
                vdbCmd.CommandText = "ALTER TABLE BoardScanArchives ADD CONSTRAINT BSAExtFK FOREIGN KEY (BoardId) REFERENCES Boards(BoardId) ON DELETE CASCADE ON UPDATE CASCADE;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                ' From here on the columns mirror CreateBoardScanTable one for one, so the two
                ' lists must change together.
                vdbCmd.CommandText = "ALTER TABLE BoardScanArchives ADD ScanDateTime DATETIME;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE BoardScanArchives ADD SerialNumber NVARCHAR(255);"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE BoardScanArchives ADD Operator NVARCHAR(255);"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE BoardScanArchives ADD Passed BIT;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE BoardScanArchives ADD BoardArea FLOAT;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE BoardScanArchives ADD BoardDeviation FLOAT;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE BoardScanArchives ADD BoardStatus NVARCHAR(255);"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE BoardScanArchives ADD ExtraBit Bit;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE BoardScanArchives ADD ExtraFloat FLOAT;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE BoardScanArchives ADD ExtraInteger INTEGER;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE BoardScanArchives ADD ExtraString NVARCHAR(255);"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.Dispose()
                vdbCmd = Nothing

                Return enumErrorCode.ecSuccess
            Else
                ' Missing connection; no command is created.
                Return enumErrorCode.exVDB4Connection
            End If

        Catch ex As Exception
            ' Same error capture as in the other builders.
            exLastException = ex
            Return enumErrorCode.ecException
        Finally
            If Not vdbCmd Is Nothing Then vdbCmd.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Builds SequenceScans with the identity key SeqScanId and a cascading link to Sequences
    ''' through SeqId. It also adds BoardScanId and StimulusId, scan metadata, the Compare and
    ''' Passed flags, area, deviation, status and the Extra columns. CreateSequenceScanArchiveTable
    ''' repeats this list column for column.
    ''' </summary>
    Private Function CreateSequenceScanTable() As enumErrorCode
        Dim vdbCmd As VistaDBCommand = Nothing
        Dim iResult As Integer

        Try
            If Not vdbConnection Is Nothing Then

                vdbCmd = New VistaDBCommand
                If vdbCmd Is Nothing Then Return enumErrorCode.exVDB4Command

                vdbCmd.Connection = vdbConnection
                vdbCmd.CommandText = "CREATE TABLE SequenceScans(SeqScanId INTEGER NOT NULL IDENTITY(1,1) PRIMARY KEY);"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE SequenceScans ADD SeqId INTEGER;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                ' Sequences must already exist. Deleting a sequence then deletes every scan row
                ' with its SeqId.
                vdbCmd.CommandText = "ALTER TABLE SequenceScans ADD CONSTRAINT SSExtFK FOREIGN KEY (SeqId) REFERENCES Sequences(SeqId) ON DELETE CASCADE ON UPDATE CASCADE;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                ' BoardScanId here and StimulusId below are plain integers, and this method adds
                ' no foreign key for them. Nothing created here checks them against BoardScans or
                ' SequenceStimuli, or cascades deletes from those tables.
                vdbCmd.CommandText = "ALTER TABLE SequenceScans ADD BoardScanId INTEGER;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE SequenceScans ADD StimulusId INTEGER;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE SequenceScans ADD ScanDateTime DATETIME;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE SequenceScans ADD SerialNumber NVARCHAR(255);"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE SequenceScans ADD Operator NVARCHAR(255);"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                ' Compare and Passed are both BIT columns, each holding 0, 1 or null.
                vdbCmd.CommandText = "ALTER TABLE SequenceScans ADD Compare BIT;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE SequenceScans ADD Passed BIT;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                ' SeqArea and SeqDeviation mirror BoardArea and BoardDeviation in the board scan
                ' tables.
                vdbCmd.CommandText = "ALTER TABLE SequenceScans ADD SeqArea FLOAT;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE SequenceScans ADD SeqDeviation FLOAT;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE SequenceScans ADD SeqStatus NVARCHAR(255);"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE SequenceScans ADD ExtraBit Bit;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE SequenceScans ADD ExtraFloat FLOAT;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE SequenceScans ADD ExtraInteger INTEGER;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE SequenceScans ADD ExtraString NVARCHAR(255);"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.Dispose()
                vdbCmd = Nothing

                Return enumErrorCode.ecSuccess
            Else
                ' Missing connection; the database is untouched.
                Return enumErrorCode.exVDB4Connection
            End If

        Catch ex As Exception
            ' The caught error is kept for the caller before ecException is returned.
            exLastException = ex
            Return enumErrorCode.ecException
        Finally
            If Not vdbCmd Is Nothing Then vdbCmd.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Builds SequenceScanArchives with the same columns as SequenceScans and its own SeqScanId
    ''' counter starting at 1. The builder is the same, including the early exits and the missing
    ''' rollback.
    ''' </summary>
    Private Function CreateSequenceScanArchiveTable() As enumErrorCode
        Dim vdbCmd As VistaDBCommand = Nothing
        Dim iResult As Integer

        Try
            If Not vdbConnection Is Nothing Then

                vdbCmd = New VistaDBCommand
                If vdbCmd Is Nothing Then Return enumErrorCode.exVDB4Command

                vdbCmd.Connection = vdbConnection
                ' This identity is separate from the one in SequenceScans, so the first archived
                ' row gets 1 whatever ids the live table holds.
                vdbCmd.CommandText = "CREATE TABLE SequenceScanArchives(SeqScanId INTEGER NOT NULL IDENTITY(1,1) PRIMARY KEY);"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE SequenceScanArchives ADD SeqId INTEGER;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                ' The constraint is named SSAExtFK rather than SSExtFK. Because both reference
                ' Sequences with ON DELETE CASCADE, deleting a sequence clears its rows from both
                ' the live and the archive scan tables.
                vdbCmd.CommandText = "ALTER TABLE SequenceScanArchives ADD CONSTRAINT SSAExtFK FOREIGN KEY (SeqId) REFERENCES Sequences(SeqId) ON DELETE CASCADE ON UPDATE CASCADE;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                ' As in the live table, no foreign key is added for BoardScanId or StimulusId.
                vdbCmd.CommandText = "ALTER TABLE SequenceScanArchives ADD BoardScanId INTEGER;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE SequenceScanArchives ADD StimulusId INTEGER;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE SequenceScanArchives ADD ScanDateTime DATETIME;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE SequenceScanArchives ADD SerialNumber NVARCHAR(255);"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE SequenceScanArchives ADD Operator NVARCHAR(255);"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                ' The column order from here to the end matches CreateSequenceScanTable.
                vdbCmd.CommandText = "ALTER TABLE SequenceScanArchives ADD Compare BIT;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE SequenceScanArchives ADD Passed BIT;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE SequenceScanArchives ADD SeqArea FLOAT;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE SequenceScanArchives ADD SeqDeviation FLOAT;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE SequenceScanArchives ADD SeqStatus NVARCHAR(255);"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE SequenceScanArchives ADD ExtraBit Bit;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE SequenceScanArchives ADD ExtraFloat FLOAT;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE SequenceScanArchives ADD ExtraInteger INTEGER;"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.CommandText = "ALTER TABLE SequenceScanArchives ADD ExtraString NVARCHAR(255);"
                iResult = vdbCmd.ExecuteNonQuery()
                If iResult <> 0 Then Return enumErrorCode.exVDB4Command

                vdbCmd.Dispose()
                vdbCmd = Nothing

                Return enumErrorCode.ecSuccess
            Else
                ' Returned before any command exists, so nothing is created.
                Return enumErrorCode.exVDB4Connection
            End If

        Catch ex As Exception
            ' The last exception is kept so the caller can inspect it after getting ecException.
            exLastException = ex
            Return enumErrorCode.ecException
        Finally
            If Not vdbCmd Is Nothing Then vdbCmd.Dispose()
        End Try
    End Function

#End Region

End Class
