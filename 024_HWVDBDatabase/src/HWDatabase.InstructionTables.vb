Option Compare Text

Imports System.Data.SqlTypes
Imports VistaDB
Imports VistaDB.Engine
Imports VistaDB.Provider

Partial Public Class HWDatabase

#Region "CreateSystemTables"
    ''' <summary>
    ''' Builds SequenceStimulusFiles, where each row stores one file for a stimulus in
    ''' SequenceStimuli. The function issues ten statements in a fixed order. It returns ecSuccess
    ''' only if all ten report a row count of 0, exVDB4Command at the first one that reports
    ''' anything else, exVDB4Connection when no connection is set, and ecException when any
    ''' statement throws.
    ''' </summary>
    Private Function CreateSequenceStimulusFileTable() As enumErrorCode
        Dim xVDBCommand As VistaDBCommand = Nothing
        Try
            ' Only a missing connection object is checked here, not whether the connection is
            ' open. Without a connection, no command is built and the database is not touched.
            If vdbConnection IsNot Nothing Then
                Dim xNumRows As Integer
                xVDBCommand = New VistaDBCommand()
                If xVDBCommand Is Nothing Then
                    Return enumErrorCode.exVDB4Command
                End If
                ' One command object carries all of this function's statements in turn, and only
                ' CommandText changes between them.
                xVDBCommand.Connection = vdbConnection
                ' The table starts with just its key column. IDENTITY(1,1) numbers rows from 1 in
                ' steps of 1, so the first three files inserted get FileId 1, 2 and 3. Every other
                ' column is added afterwards.
                xVDBCommand.CommandText = "CREATE TABLE SequenceStimulusFiles(FileId INTEGER NOT NULL IDENTITY(1," &
                                          "1) PRIMARY KEY);"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                ' A schema statement changes no rows, so 0 is taken as success and any other count
                ' ends the function with exVDB4Command. Statements that already ran are not
                ' undone, so the table is left holding only the columns added up to that point.
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                ' This column must exist before the constraint below can name it. It has no NOT
                ' NULL, so a file row may carry no stimulus id, and such a row is reached by no
                ' cascade.
                xVDBCommand.CommandText = "ALTER TABLE SequenceStimulusFiles ADD StimulusId INTEGER;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                ' Ties each file to its row in SequenceStimuli. Deleting a stimulus deletes its
                ' files, and changing a StimulusId there rewrites the matching ids here.
                ' SequenceStimuli must already have a StimulusId column, or this statement fails
                ' and the function returns through the catch.
                xVDBCommand.CommandText = "ALTER TABLE SequenceStimulusFiles ADD CONSTRAINT FileStimulusFK FOREIGN K" &
                                          "EY (StimulusId) REFERENCES SequenceStimuli(StimulusId) ON DELETE CASCADE ON" &
                                          " UPDATE CASCADE;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                ' NVARCHAR(255) holds at most 255 characters, so a longer source path does not fit
                ' this column as it stands.
                xVDBCommand.CommandText = "ALTER TABLE SequenceStimulusFiles ADD SourcePath NVARCHAR(255);"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                ' VARBINARY(MAX) holds the file's bytes with no fixed length limit, unlike the
                ' 255-character text columns.
                xVDBCommand.CommandText = "ALTER TABLE SequenceStimulusFiles ADD FileData VARBINARY(MAX);"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                ' Stored is a plain BIT with no default value. Nothing in this schema links its
                ' value to whether FileData holds any bytes.
                xVDBCommand.CommandText = "ALTER TABLE SequenceStimulusFiles ADD Stored Bit;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                ' The four Extra columns are added with the same types and in the same order to
                ' every table built in this region. No constraint or default is placed on them.
                xVDBCommand.CommandText = "ALTER TABLE SequenceStimulusFiles ADD ExtraBit Bit;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE SequenceStimulusFiles ADD ExtraFloat FLOAT;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE SequenceStimulusFiles ADD ExtraInteger INTEGER;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE SequenceStimulusFiles ADD ExtraString NVARCHAR(255);"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                ' This point is reached only when every statement returned 0. The command is
                ' released and the function reports success.
                xVDBCommand.Dispose()
                xVDBCommand = Nothing
                Return enumErrorCode.ecSuccess
            Else
                ' A missing connection gets its own code, distinct from a failed statement, so
                ' callers can tell the two cases apart.
                Return enumErrorCode.exVDB4Connection
            End If
        Catch e As Exception
            ' The exception is kept for later inspection instead of being rethrown, so the caller
            ' sees only ecException.
            exLastException = e
            Return enumErrorCode.ecException
        Finally
            If xVDBCommand IsNot Nothing Then xVDBCommand.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Builds BoardInstructions, with one instruction blob per row, tied to a board in Boards. It
    ''' uses eight statements and the same checks and return codes as
    ''' CreateSequenceStimulusFileTable, so Boards must exist before it runs.
    ''' </summary>
    Private Function CreateBoardInstructionsTable() As enumErrorCode
        Dim xVDBCommand As VistaDBCommand = Nothing
        Try
            If vdbConnection IsNot Nothing Then
                Dim xNumRows As Integer
                xVDBCommand = New VistaDBCommand()
                If xVDBCommand Is Nothing Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.Connection = vdbConnection
                ' Each instruction table has its own InstId sequence starting at 1, so the same
                ' InstId value can appear in BoardInstructions and in PinInstructions for
                ' unrelated rows.
                xVDBCommand.CommandText = "CREATE TABLE BoardInstructions(InstId INTEGER NOT NULL IDENTITY(1,1) PRIM" &
                                          "ARY KEY);"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE BoardInstructions ADD BoardId INTEGER;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                ' Deleting a board deletes all of its instruction rows, and changing a BoardId in
                ' Boards is carried into this table. A non-null BoardId here therefore always
                ' matches a row in Boards.
                xVDBCommand.CommandText = "ALTER TABLE BoardInstructions ADD CONSTRAINT InstBoardFK FOREIGN KEY (Boar" &
                                          "dId) REFERENCES Boards(BoardId) ON DELETE CASCADE ON UPDATE CASCADE;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                ' Instructions is a binary column with no length limit, so instruction content is
                ' written and read as bytes rather than as text.
                xVDBCommand.CommandText = "ALTER TABLE BoardInstructions ADD Instructions VARBINARY(MAX);"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE BoardInstructions ADD ExtraBit Bit;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE BoardInstructions ADD ExtraFloat FLOAT;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE BoardInstructions ADD ExtraInteger INTEGER;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE BoardInstructions ADD ExtraString NVARCHAR(255);"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.Dispose()
                xVDBCommand = Nothing
                Return enumErrorCode.ecSuccess
            Else
                Return enumErrorCode.exVDB4Connection
            End If
        Catch e As Exception
            exLastException = e
            Return enumErrorCode.ecException
        Finally
            If xVDBCommand IsNot Nothing Then xVDBCommand.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' Builds SequenceInstructions, with the same column set as BoardInstructions but keyed by
    ''' SeqId into Sequences. SequenceAlignments also references Sequences, so deleting one sequence
    ''' cascades into both tables.
    ''' </summary>
    Private Function CreateSequenceInstructionsTable() As enumErrorCode
        Dim xVDBCommand As VistaDBCommand = Nothing
        Try
            If vdbConnection IsNot Nothing Then
                Dim xNumRows As Integer
                xVDBCommand = New VistaDBCommand()
                If xVDBCommand Is Nothing Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.Connection = vdbConnection
                xVDBCommand.CommandText = "CREATE TABLE SequenceInstructions(InstId INTEGER NOT NULL IDENTITY(1,1) P" &
                                          "RIMARY KEY);"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE SequenceInstructions ADD SeqId INTEGER;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                ' ON UPDATE CASCADE carries key changes down to this table. For example, changing
                ' SeqId 4 to 9 in Sequences changes every row here with SeqId 4 to 9 as well.
                xVDBCommand.CommandText = "ALTER TABLE SequenceInstructions ADD CONSTRAINT InstSeqFK FOREIGN KEY (Seq" &
                                          "Id) REFERENCES Sequences(SeqId) ON DELETE CASCADE ON UPDATE CASCADE;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE SequenceInstructions ADD Instructions VARBINARY(MAX);"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE SequenceInstructions ADD ExtraBit Bit;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE SequenceInstructions ADD ExtraFloat FLOAT;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE SequenceInstructions ADD ExtraInteger INTEGER;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE SequenceInstructions ADD ExtraString NVARCHAR(255);"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.Dispose()
                xVDBCommand = Nothing
                Return enumErrorCode.ecSuccess
            Else
                Return enumErrorCode.exVDB4Connection
            End If
        Catch e As Exception
            exLastException = e
            Return enumErrorCode.ecException
        Finally
            If xVDBCommand IsNot Nothing Then xVDBCommand.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' Builds ComponentInstructions, keyed by CompNetId rather than by a component id. The same
    ''' name is used on both sides of the foreign key.
    ''' </summary>
    Private Function CreateComponentInstructionsTable() As enumErrorCode
        Dim xVDBCommand As VistaDBCommand = Nothing
        Try
            If vdbConnection IsNot Nothing Then
                Dim xNumRows As Integer
                xVDBCommand = New VistaDBCommand()
                If xVDBCommand Is Nothing Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.Connection = vdbConnection
                xVDBCommand.CommandText = "CREATE TABLE ComponentInstructions(InstId INTEGER NOT NULL IDENTITY(1,1) " &
                                          "PRIMARY KEY);"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                ' The column is added before its constraint because the constraint statement can
                ' only name a column that already exists.
                xVDBCommand.CommandText = "ALTER TABLE ComponentInstructions ADD CompNetId INTEGER;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                ' Components must already have a CompNetId column for this reference to succeed.
                ' Deleting a component deletes its instruction rows in the same operation.
                xVDBCommand.CommandText = "ALTER TABLE ComponentInstructions ADD CONSTRAINT InstCompFK FOREIGN KEY (C" &
                                          "ompNetId) REFERENCES Components(CompNetId) ON DELETE CASCADE ON UPDATE CASC" &
                                          "ADE;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE ComponentInstructions ADD Instructions VARBINARY(MAX);"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE ComponentInstructions ADD ExtraBit Bit;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE ComponentInstructions ADD ExtraFloat FLOAT;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE ComponentInstructions ADD ExtraInteger INTEGER;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE ComponentInstructions ADD ExtraString NVARCHAR(255);"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.Dispose()
                xVDBCommand = Nothing
                Return enumErrorCode.ecSuccess
            Else
                Return enumErrorCode.exVDB4Connection
            End If
        Catch e As Exception
            exLastException = e
            Return enumErrorCode.ecException
        Finally
            If xVDBCommand IsNot Nothing Then xVDBCommand.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' Builds PinInstructions, keyed by PinId into Pins, with the same eight statements and return
    ''' codes as the other instruction tables.
    ''' </summary>
    Private Function CreatePinInstructionsTable() As enumErrorCode
        Dim xVDBCommand As VistaDBCommand = Nothing
        Try
            If vdbConnection IsNot Nothing Then
                Dim xNumRows As Integer
                xVDBCommand = New VistaDBCommand()
                If xVDBCommand Is Nothing Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.Connection = vdbConnection
                xVDBCommand.CommandText = "CREATE TABLE PinInstructions(InstId INTEGER NOT NULL IDENTITY(1,1) PRIMARY" &
                                          " KEY);"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE PinInstructions ADD PinId INTEGER;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                ' Pins must exist before this statement runs. Deleting a pin also deletes every
                ' instruction row that carries its PinId.
                xVDBCommand.CommandText = "ALTER TABLE PinInstructions ADD CONSTRAINT InstPinFK FOREIGN KEY (PinId) R" &
                                          "EFERENCES Pins(PinId) ON DELETE CASCADE ON UPDATE CASCADE;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE PinInstructions ADD Instructions VARBINARY(MAX);"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE PinInstructions ADD ExtraBit Bit;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE PinInstructions ADD ExtraFloat FLOAT;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE PinInstructions ADD ExtraInteger INTEGER;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE PinInstructions ADD ExtraString NVARCHAR(255);"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.Dispose()
                xVDBCommand = Nothing
                Return enumErrorCode.ecSuccess
            Else
                Return enumErrorCode.exVDB4Connection
            End If
        Catch e As Exception
            exLastException = e
            Return enumErrorCode.ecException
        Finally
            If xVDBCommand IsNot Nothing Then xVDBCommand.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' Builds SequenceStimulusInstructions. It shares its parent, SequenceStimuli, with
    ''' SequenceStimulusFiles, so deleting one stimulus clears its rows from both tables.
    ''' </summary>
    Private Function CreateSequenceStimulusInstructionsTable() As enumErrorCode
        Dim xVDBCommand As VistaDBCommand = Nothing
        Try
            If vdbConnection IsNot Nothing Then
                Dim xNumRows As Integer
                xVDBCommand = New VistaDBCommand()
                If xVDBCommand Is Nothing Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.Connection = vdbConnection
                xVDBCommand.CommandText = "CREATE TABLE SequenceStimulusInstructions(InstId INTEGER NOT NULL IDENTITY" &
                                          "(1,1) PRIMARY KEY);"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE SequenceStimulusInstructions ADD StimulusId INTEGER;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                ' This constraint points at the same parent key as FileStimulusFK but carries its
                ' own name, InstStimFK.
                xVDBCommand.CommandText = "ALTER TABLE SequenceStimulusInstructions ADD CONSTRAINT InstStimFK FOREIGN" &
                                          " KEY (StimulusId) REFERENCES SequenceStimuli(StimulusId) ON DELETE CASCADE O" &
                                          "N UPDATE CASCADE;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE SequenceStimulusInstructions ADD Instructions VARBINARY(MAX);"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE SequenceStimulusInstructions ADD ExtraBit Bit;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE SequenceStimulusInstructions ADD ExtraFloat FLOAT;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE SequenceStimulusInstructions ADD ExtraInteger INTEGER;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE SequenceStimulusInstructions ADD ExtraString NVARCHAR(255);"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.Dispose()
                xVDBCommand = Nothing
                Return enumErrorCode.ecSuccess
            Else
                Return enumErrorCode.exVDB4Connection
            End If
        Catch e As Exception
            exLastException = e
            Return enumErrorCode.ecException
        Finally
            If xVDBCommand IsNot Nothing Then xVDBCommand.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' Builds SequenceAlignments through twenty-one statements. It has a name, X and Y values, a
    ''' picture, ROIX and ROIY, several matching settings and the same four Extra columns. Failure
    ''' handling and return codes match the other functions, and every statement must report 0 for
    ''' ecSuccess.
    ''' </summary>
    Private Function CreateSequenceAlignmentsTable() As enumErrorCode
        Dim xVDBCommand As VistaDBCommand = Nothing
        Try
            If vdbConnection IsNot Nothing Then
                Dim xNumRows As Integer
                xVDBCommand = New VistaDBCommand()
                If xVDBCommand Is Nothing Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.Connection = vdbConnection
                ' AlignId numbers rows across all sequences, not within each one. For example, if
                ' six alignments already exist, the next one gets AlignId 7 whatever its sequence.
                xVDBCommand.CommandText = "CREATE TABLE SequenceAlignments(AlignId INTEGER NOT NULL IDENTITY(1,1) PRI" &
                                          "MARY KEY);"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE SequenceAlignments ADD SeqId INTEGER;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                ' A sequence may own any number of alignment rows, because nothing here makes
                ' SeqId, or SeqId together with Name, unique.
                xVDBCommand.CommandText = "ALTER TABLE SequenceAlignments ADD CONSTRAINT AlnSeqFK FOREIGN KEY (SeqId)" &
                                          " REFERENCES Sequences(SeqId) ON DELETE CASCADE ON UPDATE CASCADE;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE SequenceAlignments ADD Name NVARCHAR(255);"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                ' X and Y are FLOAT, so they can hold fractional values, while ROIX and ROIY below
                ' hold only whole numbers.
                xVDBCommand.CommandText = "ALTER TABLE SequenceAlignments ADD X FLOAT;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE SequenceAlignments ADD Y FLOAT;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                ' IMAGE is a variable-length binary type, so the picture is kept as raw bytes in
                ' the row itself.
                xVDBCommand.CommandText = "ALTER TABLE SequenceAlignments ADD Picture IMAGE;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE SequenceAlignments ADD ROIX INTEGER;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE SequenceAlignments ADD ROIY INTEGER;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                ' Score and MinimumContrast are plain integers with no range check. Any limits on
                ' them must be kept by the code that writes them.
                xVDBCommand.CommandText = "ALTER TABLE SequenceAlignments ADD Score INTEGER;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE SequenceAlignments ADD MinimumContrast INTEGER;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE SequenceAlignments ADD SubPixel BIT;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                ' MatchMode, ColorSensitivity, SearchStrategy and MatchFeatureMode are stored as
                ' free text of up to 255 characters, and the schema does not restrict which values
                ' they hold.
                xVDBCommand.CommandText = "ALTER TABLE SequenceAlignments ADD MatchMode NVARCHAR(255);"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE SequenceAlignments ADD ColorSensitivity NVARCHAR(255);"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE SequenceAlignments ADD SearchStrategy NVARCHAR(255);"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE SequenceAlignments ADD MatchFeatureMode NVARCHAR(255);"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                ' ColorScoreWeight is the only matching setting stored as FLOAT, so it can take
                ' fractional values.
                xVDBCommand.CommandText = "ALTER TABLE SequenceAlignments ADD ColorScoreWeight FLOAT;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE SequenceAlignments ADD ExtraBit Bit;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE SequenceAlignments ADD ExtraFloat FLOAT;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE SequenceAlignments ADD ExtraInteger INTEGER;"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                xVDBCommand.CommandText = "ALTER TABLE SequenceAlignments ADD ExtraString NVARCHAR(255);"
                xNumRows = xVDBCommand.ExecuteNonQuery()
                If xNumRows <> 0 Then
                    Return enumErrorCode.exVDB4Command
                End If
                ' Success is reported only after the last Extra column has been added without
                ' error.
                xVDBCommand.Dispose()
                xVDBCommand = Nothing
                Return enumErrorCode.ecSuccess
            Else
                Return enumErrorCode.exVDB4Connection
            End If
        Catch e As Exception
            exLastException = e
            Return enumErrorCode.ecException
        Finally
            If xVDBCommand IsNot Nothing Then xVDBCommand.Dispose()
        End Try

    End Function

#End Region

End Class
