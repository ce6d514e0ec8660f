Option Compare Text

Imports VistaDB
Imports VistaDB.Provider

Partial Public Class HWDatabase

#Region "definitions"
    ' vistadb database
    ' vistadb global command
    ' last exception
#End Region

    ''' <summary>
    ''' Deletes the rows of sTable whose sIdName column equals sId, reporting the count through
    ''' iRowsAffected. The statement is built as text and executed by ExecuteNonQuery, whose status
    ''' code is returned unchanged. Deleting a Boards row also removes its Sequences rows, through
    ''' the ON DELETE CASCADE key that CreateSequenceTable defines.
    ''' </summary>
    Public Function DeleteRecord(ByVal sTable As String, ByVal sId As String, ByVal sIdName As String, ByRef iRowsAffected As Integer) As enumErrorCode
        Dim sQuery As String = ""
        Dim ecError As enumErrorCode
        Try
            If Not vdbConnection Is Nothing Then
                ' The text is built with no quoting or escaping. sTable "Boards", sIdName
                ' "BoardId" and sId "5" give "DELETE FROM Boards WHERE BoardId = 5". A text key
                ' therefore has to arrive with its quotes already in sId.
                Dim sSql As String = "DELETE FROM "
                sSql = sSql & sTable
                sSql = sSql & " WHERE "
                sSql = sSql & sIdName
                sSql = sSql & " = "
                sSql = sSql & sId
                sQuery = sSql
                ' The helper fills iRowsAffected. A key that matches nothing is not turned into an
                ' error here; whatever status the helper reports is passed straight back.
                ecError = ExecuteNonQuery(sQuery, iRowsAffected, False)
                DeleteRecord = ecError
            Else
                ' Without an open connection, nothing is built or run, and iRowsAffected keeps the
                ' value the caller passed in.
                DeleteRecord = enumErrorCode.exVDB4Connection
            End If
        Catch ex As Exception
            ' Only the latest exception is kept; it replaces any earlier one and is not cleared by
            ' later successful calls.
            exLastException = ex
            DeleteRecord = enumErrorCode.ecException
        End Try
    End Function

    ''' <summary>
    ''' Reads the identity value that the database last generated on this connection, such as a new
    ''' BoardId or SeqId. Call it right after the insert, on the same connection, so that no other
    ''' insert comes in between. iKey is written only on success.
    ''' </summary>
    Public Function GetLastInsertedKey(ByRef iKey As Integer) As enumErrorCode
        Dim vdbOutput As Object
        Try
            ' is connection available
            If (vdbConnection IsNot Nothing) Then
                ' check command
                If (vdbGlobalCommand Is Nothing) Then
                    ' This is the only method that uses the shared vdbGlobalCommand, and it must
                    ' be created before this call. When it is Nothing, this code is returned and
                    ' iKey is left untouched.
                    GetLastInsertedKey = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                ' init command
                vdbGlobalCommand.Connection = vdbConnection
                ' prepare query
                Dim sSql As String
                ' @@IDENTITY returns the last identity value produced on the connection. After an
                ' insert into Boards, whose first key is 1, this returns the new BoardId.
                sSql = "SELECT @@IDENTITY"
                vdbGlobalCommand.CommandText = sSql
                vdbOutput = vdbGlobalCommand.ExecuteScalar
                ' ExecuteScalar gives Nothing when the query returns no row, and that is reported
                ' with its own code rather than written to iKey.
                If (vdbOutput Is Nothing) Then
                    GetLastInsertedKey = enumErrorCode.exVDB4Scalar
                    Exit Function
                End If
                ' The Object result is converted to Integer at run time. A value that cannot be
                ' converted, or that is too large for Integer, raises an exception, which the
                ' handler below turns into ecException.
                iKey = vdbOutput
                GetLastInsertedKey = enumErrorCode.ecSuccess
            Else
                GetLastInsertedKey = enumErrorCode.exVDB4Connection
            End If
        Catch ex As Exception
            exLastException = ex
            GetLastInsertedKey = enumErrorCode.ecException
        End Try
    End Function

    ''' <summary>
    ''' Looks up the column by its zero-based position in the table schema. Because CreateBoardTable
    ''' adds columns in a fixed order, position 0 of Boards is BoardId and position 1 is Name.
    ''' </summary>
    Public Function GetColumnName(ByVal sTable As String, ByVal iColumn As Integer, ByRef sColumnName As String) As enumErrorCode
        Try
            If (vdbConnection IsNot Nothing) Then
                ' An unknown table, or a position outside the schema, raises an exception, and the
                ' method returns ecException with sColumnName unchanged.
                sColumnName = vdbConnection.GetTableSchema(sTable)(iColumn).Name
                GetColumnName = enumErrorCode.ecSuccess
            Else
                GetColumnName = enumErrorCode.exVDB4Connection
            End If
        Catch ex As Exception
            exLastException = ex
            GetColumnName = enumErrorCode.ecException
        End Try
    End Function

    ''' <summary>
    ''' This is the reverse of GetColumnName: it finds a column by name in the schema and returns
    ''' its position through iColumnIndex. For Sequences, "BoardId" gives 1, since SeqId is created
    ''' first.
    ''' </summary>
    Public Function GetColumnIndex(ByVal sTable As String, ByVal sColumnName As String, ByRef iColumnIndex As Integer) As enumErrorCode
        Try
            If (vdbConnection IsNot Nothing) Then
                ' The value is the column's RowIndex in the schema. A name that is not found ends
                ' in the exception handler rather than returning a special index.
                iColumnIndex = vdbConnection.GetTableSchema(sTable)(sColumnName).RowIndex
                GetColumnIndex = enumErrorCode.ecSuccess
            Else
                GetColumnIndex = enumErrorCode.exVDB4Connection
            End If
        Catch ex As Exception
            exLastException = ex
            GetColumnIndex = enumErrorCode.ecException
        End Try
    End Function

    ''' <summary>
    ''' Appends every column name of sTable, in schema order, to sColumnNames. The array is grown
    ''' one slot at a time and is not cleared first, so a caller that passes in a filled array gets
    ''' the new names after its existing entries.
    ''' </summary>
    Public Function GetColumnNames(ByVal sTable As String, ByRef sColumnNames() As String) As enumErrorCode
        Try
            If (vdbConnection IsNot Nothing) Then
                Dim vdbColumn As VistaDB.DDA.IVistaDBColumn
                ' A table whose schema has no columns leaves sColumnNames exactly as passed,
                ' including Nothing, and the method still returns ecSuccess.
                Using dbSchema As VistaDB.DDA.IVistaDBTableSchema = vdbConnection.GetTableSchema(sTable)
                For Each vdbColumn In dbSchema
                    If Not (vdbColumn Is Nothing) Then
                        ' The first append creates a one-element array. Each later append grows it
                        ' by one: with two columns, the length goes from 1 to 2, and the names
                        ' land at index 0 and then index 1.
                        If (sColumnNames Is Nothing) Then
                            ReDim Preserve sColumnNames(0)
                        Else
                            ReDim Preserve sColumnNames(sColumnNames.Length)
                        End If
                        ' The last slot is always the one just added, because ReDim Preserve keeps
                        ' the earlier names in their places.
                        sColumnNames(sColumnNames.Length - 1) = vdbColumn.Name
                    End If
                Next
                End Using
                ' If an exception stops the loop partway, the names added so far stay in
                ' sColumnNames, and the method returns ecException instead.
                GetColumnNames = enumErrorCode.ecSuccess
            Else
                GetColumnNames = enumErrorCode.exVDB4Connection
            End If
        Catch ex As Exception
            exLastException = ex
            GetColumnNames = enumErrorCode.ecException
        End Try
    End Function

    ''' <summary>
    ''' Returns the number of columns defined for sTable, read from the table schema. For a freshly
    ''' created Boards table this is the key plus every column CreateBoardTable adds.
    ''' </summary>
    Public Function GetColumnCount(ByVal sTable As String, ByRef iColumnCount As Integer) As enumErrorCode
        Try
            If (vdbConnection IsNot Nothing) Then
                ' get schema
                Dim dbSchema As VistaDB.DDA.IVistaDBTableSchema = vdbConnection.GetTableSchema(sTable)
                ' check it
                If (dbSchema Is Nothing) Then
                    ' A schema that comes back as Nothing gets its own code, and iColumnCount is
                    ' left unchanged.
                    GetColumnCount = enumErrorCode.exVDB4Schema
                    Exit Function
                End If
                ' get count
                iColumnCount = dbSchema.ColumnCount
                ' dispose it
                dbSchema.Dispose()
                ' The schema has been disposed by now, and the local reference is dropped so it
                ' cannot be used again in this method.
                dbSchema = Nothing
                ' Success is reported only after the count has been read and the schema released;
                ' an exception before this point leaves the count from the caller.
                GetColumnCount = enumErrorCode.ecSuccess
            Else
                GetColumnCount = enumErrorCode.exVDB4Connection
            End If
        Catch ex As Exception
            exLastException = ex
            GetColumnCount = enumErrorCode.ecException
        End Try
    End Function

    ''' <summary>
    ''' Counts the rows of sTable by handing a COUNT(*) query to ExecuteScalarQuery, which fills a
    ''' Double. The value is then converted to Long for the caller.
    ''' </summary>
    Public Function GetRecordCount(ByVal sTable As String, ByRef lRecordCount As Long) As enumErrorCode
        Dim ecError As enumErrorCode
        Dim dCount As Double
        Dim sQuery As String = ""
        Try
            ' The output is zeroed first, so a missing connection, a failing helper or an
            ' exception all leave the caller reading 0.
            lRecordCount = 0
            If (vdbConnection IsNot Nothing) Then
                ' The table name is joined in without quoting, so it must be a valid table name as
                ' it stands, for example "Sequences".
                sQuery = "SELECT COUNT(*) FROM " + sTable
                ' The helper's status is returned as is. If it fails without throwing, dCount
                ' keeps its initial 0.
                ecError = ExecuteScalarQuery(sQuery, dCount)
                ' The Double-to-Long conversion is implicit. A count such as 42.0 becomes 42.
                lRecordCount = dCount
                GetRecordCount = ecError
            Else
                GetRecordCount = enumErrorCode.exVDB4Connection
            End If
        Catch ex As Exception
            exLastException = ex
            GetRecordCount = enumErrorCode.ecException
        End Try
    End Function

#Region "Database initialization functions"
    ''' <summary>
    ''' Builds the Boards table one statement at a time: the table is created with only its identity
    ''' key, and then each column is added by its own ALTER TABLE. The order of the ALTER statements
    ''' fixes the column positions that GetColumnName and GetColumnIndex rely on.
    ''' </summary>
    Private Function CreateBoardTable() As enumErrorCode
        Dim vdbCommand As VistaDBCommand = Nothing
        Dim iRowsAffected As Integer
        Try
            If Not (vdbConnection Is Nothing) Then
                ' init command
                vdbCommand = New VistaDBCommand
                If (vdbCommand Is Nothing) Then
                    CreateBoardTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                ' This local command is separate from vdbGlobalCommand, so the table build does
                ' not change the shared command used by GetLastInsertedKey.
                vdbCommand.Connection = vdbConnection
                ' IDENTITY(1,1) makes BoardId start at 1 and rise by 1 with each insert. Boards
                ' must exist before CreateSequenceTable runs, because Sequences references this
                ' key.
                vdbCommand.CommandText = "CREATE TABLE Boards(BoardId INTEGER NOT NULL IDENTITY(1,1) PRIMARY KEY);"
                ' Every statement's return value is treated the same way: any result other than 0
                ' stops the build with exVDB4Command. The statements already run are not undone,
                ' so the table keeps the columns added so far.
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateBoardTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                ' Name becomes column position 1, right after BoardId. Moving or inserting an
                ' ALTER shifts every later column's position.
                vdbCommand.CommandText = "ALTER TABLE Boards ADD Name NVARCHAR(255);"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateBoardTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.CommandText = "ALTER TABLE Boards ADD Revision NVARCHAR(255);"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateBoardTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.CommandText = "ALTER TABLE Boards ADD Unit NVARCHAR(255);"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateBoardTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.CommandText = "ALTER TABLE Boards ADD TopName NVARCHAR(255);"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateBoardTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.CommandText = "ALTER TABLE Boards ADD BottomName NVARCHAR(255);"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateBoardTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.CommandText = "ALTER TABLE Boards ADD GoldDisk NVARCHAR(255);"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateBoardTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.CommandText = "ALTER TABLE Boards ADD UnitOfMeasure NVARCHAR(255);"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateBoardTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.CommandText = "ALTER TABLE Boards ADD Manufacturer NVARCHAR(255);"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateBoardTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.CommandText = "ALTER TABLE Boards ADD DataSource NVARCHAR(255);"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateBoardTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.CommandText = "ALTER TABLE Boards ADD BoardSystem NVARCHAR(255);"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateBoardTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                ' The BIT columns start here. ShowInstructions, Z1Enable and Z2Enable follow the
                ' text columns in this order.
                vdbCommand.CommandText = "ALTER TABLE Boards ADD ShowInstructions BIT;"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateBoardTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.CommandText = "ALTER TABLE Boards ADD Z1Enable BIT;"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateBoardTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.CommandText = "ALTER TABLE Boards ADD Z2Enable BIT;"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateBoardTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                ' Each axis gets an integer step count, a FLOAT accuracy and an integer
                ' steps-per-second value, first for XY and then for Z.
                vdbCommand.CommandText = "ALTER TABLE Boards ADD XYCorrectionSteps INTEGER;"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateBoardTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.CommandText = "ALTER TABLE Boards ADD XYAccuracy FLOAT;"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateBoardTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.CommandText = "ALTER TABLE Boards ADD XYStepsPerSecond INTEGER;"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateBoardTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.CommandText = "ALTER TABLE Boards ADD ZCorrectionSteps INTEGER;"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateBoardTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.CommandText = "ALTER TABLE Boards ADD ZAccuracy FLOAT;"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateBoardTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.CommandText = "ALTER TABLE Boards ADD ZStepsPerSecond INTEGER;"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateBoardTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                ' Four Extra columns close the table, one each of BIT, FLOAT, INTEGER and
                ' NVARCHAR(255).
                vdbCommand.CommandText = "ALTER TABLE Boards ADD ExtraBit Bit;"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateBoardTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.CommandText = "ALTER TABLE Boards ADD ExtraFloat FLOAT;"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateBoardTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.CommandText = "ALTER TABLE Boards ADD ExtraInteger INTEGER;"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateBoardTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.CommandText = "ALTER TABLE Boards ADD ExtraString NVARCHAR(255);"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateBoardTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                ' The command is disposed here on the success path. The early exits above return
                ' without reaching it, and the Finally block releases it then.
                vdbCommand.Dispose()
                vdbCommand = Nothing
                CreateBoardTable = enumErrorCode.ecSuccess
            Else
                ' Without a connection nothing is created, and the method returns the connection
                ' code.
                CreateBoardTable = enumErrorCode.exVDB4Connection
            End If
        Catch ex As Exception
            ' An exception from any statement ends the build at that point. The exception is kept
            ' for the caller, and the table is left as far as it got.
            exLastException = ex
            CreateBoardTable = enumErrorCode.ecException
        Finally
            If (vdbCommand IsNot Nothing) Then vdbCommand.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Builds the Sequences table in the same way as Boards: first the identity key, then the
    ''' BoardId link to Boards, then one ALTER per column. It depends on the Boards table already
    ''' existing, because of the foreign key added third.
    ''' </summary>
    Private Function CreateSequenceTable() As enumErrorCode
        Dim vdbCommand As VistaDBCommand = Nothing
        Dim iRowsAffected As Integer
        Try
            If Not (vdbConnection Is Nothing) Then
                ' init command
                vdbCommand = New VistaDBCommand
                If (vdbCommand Is Nothing) Then
                    CreateSequenceTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.Connection = vdbConnection
                ' SeqId starts at 1 and rises by 1, and it is the value GetLastInsertedKey returns
                ' after an insert here.
                vdbCommand.CommandText = "CREATE TABLE Sequences(SeqId INTEGER NOT NULL IDENTITY(1,1) PRIMARY KEY);"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateSequenceTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                ' BoardId has to exist as a column before the constraint below can refer to it, so
                ' these two statements cannot swap places.
                vdbCommand.CommandText = "ALTER TABLE Sequences ADD BoardId INTEGER;"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateSequenceTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                ' ON DELETE CASCADE removes a board's sequences when DeleteRecord deletes the
                ' board. ON UPDATE CASCADE carries a changed BoardId over to its sequences. If
                ' Boards is missing, this statement fails and the build stops here.
                vdbCommand.CommandText = "ALTER TABLE Sequences ADD CONSTRAINT SeqExtFK FOREIGN KEY (BoardId) REFERENCES Boards(BoardId) ON DELETE CASCADE ON UPDATE CASCADE;"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateSequenceTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                ' Name is column position 2, after SeqId and BoardId. Later columns follow in the
                ' order of these statements.
                vdbCommand.CommandText = "ALTER TABLE Sequences  ADD Name NVARCHAR(255);"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateSequenceTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.CommandText = "ALTER TABLE Sequences  ADD Type NVARCHAR(255);"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateSequenceTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                vdbCommand.CommandText = "ALTER TABLE Sequences  ADD Slot NVARCHAR(255);"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateSequenceTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.CommandText = "ALTER TABLE Sequences  ADD Side NVARCHAR(255);"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateSequenceTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.CommandText = "ALTER TABLE Sequences  ADD ZHomeComp BIT;"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateSequenceTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.CommandText = "ALTER TABLE Sequences  ADD ComparePriority NVARCHAR(255);"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateSequenceTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.CommandText = "ALTER TABLE Sequences  ADD StopOnFailedComp BIT;"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateSequenceTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.CommandText = "ALTER TABLE Sequences  ADD AutoStoreASCII BIT;"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateSequenceTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.CommandText = "ALTER TABLE Sequences  ADD AutoStoreFile NVARCHAR(255);"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateSequenceTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.CommandText = "ALTER TABLE Sequences  ADD AutoStoreLevel NVARCHAR(255);"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateSequenceTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.CommandText = "ALTER TABLE Sequences  ADD AutoStorePassed BIT;"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateSequenceTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If

                ' Four FLOAT height values follow, Up then Down, for the top side and then the
                ' bottom side.
                vdbCommand.CommandText = "ALTER TABLE Sequences  ADD TopZUp FLOAT;"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateSequenceTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.CommandText = "ALTER TABLE Sequences  ADD TopZDown FLOAT;"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateSequenceTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.CommandText = "ALTER TABLE Sequences  ADD BottomZUp FLOAT;"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateSequenceTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.CommandText = "ALTER TABLE Sequences  ADD BottomZDown FLOAT;"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateSequenceTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.CommandText = "ALTER TABLE Sequences  ADD ShowInstructions BIT;"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateSequenceTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                ' OrderNumber is a plain INTEGER with no constraint, so nothing here stops two
                ' sequences of one board from sharing a value.
                vdbCommand.CommandText = "ALTER TABLE Sequences  ADD OrderNumber INTEGER;"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateSequenceTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.CommandText = "ALTER TABLE Sequences  ADD EnableTracker BIT;"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateSequenceTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.CommandText = "ALTER TABLE Sequences  ADD EnableExternal1 BIT;"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateSequenceTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.CommandText = "ALTER TABLE Sequences  ADD EnableExternal2 BIT;"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateSequenceTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.CommandText = "ALTER TABLE Sequences  ADD EnableExternal3 BIT;"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateSequenceTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.CommandText = "ALTER TABLE Sequences  ADD EnableExternal4 BIT;"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateSequenceTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.CommandText = "ALTER TABLE Sequences  ADD EnableDH BIT;"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateSequenceTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                ' As in Boards, the table ends with four Extra columns of BIT, FLOAT, INTEGER and
                ' NVARCHAR(255).
                vdbCommand.CommandText = "ALTER TABLE Sequences ADD ExtraBit Bit;"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateSequenceTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.CommandText = "ALTER TABLE Sequences ADD ExtraFloat FLOAT;"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateSequenceTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.CommandText = "ALTER TABLE Sequences ADD ExtraInteger INTEGER;"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateSequenceTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                vdbCommand.CommandText = "ALTER TABLE Sequences ADD ExtraString NVARCHAR(255);"
                iRowsAffected = vdbCommand.ExecuteNonQuery
                If (iRowsAffected <> 0) Then
                    CreateSequenceTable = enumErrorCode.exVDB4Command
                    Exit Function
                End If
                ' The command is released here once every column has been added; a failure above
                ' returns before this line and the Finally block releases it.
                vdbCommand.Dispose()
                vdbCommand = Nothing
                CreateSequenceTable = enumErrorCode.ecSuccess
            Else
                CreateSequenceTable = enumErrorCode.exVDB4Connection
            End If
        Catch ex As Exception
            ' The exception is stored and ecException is returned. The Sequences table keeps
            ' whatever statements had already succeeded.
            exLastException = ex
            CreateSequenceTable = enumErrorCode.ecException
        Finally
            If (vdbCommand IsNot Nothing) Then vdbCommand.Dispose()
        End Try
    End Function
#End Region

End Class
