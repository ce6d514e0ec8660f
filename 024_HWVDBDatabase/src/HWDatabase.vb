Option Compare Text

Imports System.IO
Imports VistaDB.Provider

Partial Public Class HWDatabase

#Region "Public Variables"
    ' Database variables 
    Public vdbConnection As VistaDBConnection
#End Region

#Region "Private Variables"
    ''' <summary>
    ''' Shared command reused by every query method. Open creates it, so while a connection exists
    ''' but Open has not built this command, the query methods return exVDB4Command.
    ''' </summary>
    Private vdbGlobalCommand As VistaDBCommand
    ''' <summary>
    ''' Shared adapter that the ExecuteQuery overloads point at the shared command to fill tables.
    ''' Open creates it together with the command.
    ''' </summary>
    Private vdbGlobaldda As VistaDBDataAdapter
    ''' <summary>
    ''' Reader field that only Dispose touches in this class.
    ''' </summary>
    Private vdbGlobalReader As VistaDBDataReader
    ''' <summary>
    ''' Scratch parameter buffer filled by AddRecord and UpdateRecord. Slot 0 is left empty because
    ''' the methods they call bind from index 1 onward.
    ''' </summary>
    Private oaGlobalQuery() As Object
    ''' <summary>
    ''' Holds the most recent exception caught by any method. Each Catch overwrites it, and
    ''' ErrorMessage reads it to expand ecException, so the text describes only the latest failure.
    ''' </summary>
    Private exLastException As Exception
#End Region

#Region "Error Handlers"
    'This routine contains the error to string for this class
    Public Function ErrorMessage(ByVal iErrorCode As enumErrorCode) As String
        ' Maps a code returned by the other methods to text. The Try only matters for ecException,
        ' the one case that dereferences exLastException.
        Try
            Select Case iErrorCode
                Case enumErrorCode.ecSuccess
                    Return "Success, there was no error"
                Case enumErrorCode.ecException
                    ' If no exception has been recorded yet, exLastException is Nothing, reading
                    ' Message throws, and the Catch below returns "Error Exception" instead.
                    Return "Exception Error Message: " & exLastException.Message & vbNewLine & _
                        "Exception StackTrace: " & exLastException.StackTrace
                Case enumErrorCode.ecFileDoesNotExist
                    Return "File does not exist"
                Case enumErrorCode.ecNoBoards
                    Return "There are no boards in the file"
                Case enumErrorCode.ecInvalidDatabase
                    Return "The database is not valid"
                Case enumErrorCode.ecVDB4NoRowsAffected
                    Return "No Rows were affected"
                Case enumErrorCode.exVDB4Command
                    Return "Invalid Database Command"
                Case enumErrorCode.exVDB4DataReader
                    Return "Invalid Database Reader"
                Case enumErrorCode.exVDB4Scalar
                    Return "Invalid Database Scalar"
                Case enumErrorCode.exVDB4Schema
                    Return "Invalid Database Schema"
                Case enumErrorCode.exVDB4Connection
                    Return "Invalid Database Connection: Verify the file is not read only."
                ' Any code without its own case, including values outside the enumeration, falls
                ' here.
                Case Else
                    Return "Unknown Convert Error"
            End Select
        Catch ex As Exception
            ' Recording this exception replaces the one that was being described, so a later call
            ' with ecException reports this failure instead.
            exLastException = ex
            Return "Error Exception"
        End Try

    End Function
#End Region

    ' Dispose Database
    Public Sub Dispose()
        ' Releases the shared objects in the order reader, command, adapter, connection. Each
        ' field is reset to Nothing, so a second call skips what is already released and a later
        ' Open starts fresh.
        oaGlobalQuery = {}
        If vdbGlobalReader IsNot Nothing Then
            vdbGlobalReader.Dispose()
            vdbGlobalReader = Nothing
        End If
        If vdbGlobalCommand IsNot Nothing Then
            vdbGlobalCommand.Dispose()
            vdbGlobalCommand = Nothing
        End If
        If vdbGlobaldda IsNot Nothing Then
            vdbGlobaldda.Dispose()
            vdbGlobaldda = Nothing
        End If
        ' The connection is closed and disposed last, after the objects that were using it.
        If vdbConnection IsNot Nothing Then
            vdbConnection.Close()
            vdbConnection.Dispose()
            vdbConnection = Nothing
        End If
    End Sub

    ' Create a new database file with all tables
    Public Function Create(ByVal sFilePath As String) As enumErrorCode
        ' Builds a fresh file in two phases. A connection with no data source runs CREATE
        ' DATABASE, then a second connection opened on the new file runs each table creator in
        ' turn.
        Dim vdbCommand As VistaDBCommand = Nothing
        Try
            ' Any existing file at the path is deleted first, so Create always replaces it. A
            ' failed delete lands in the Catch and returns ecException.
            If File.Exists(sFilePath) Then
                File.Delete(sFilePath)
            End If
            ' This first connection has no data source; it only carries the CREATE DATABASE
            ' command.
            vdbConnection = New VistaDBConnection()
            If vdbConnection Is Nothing Then
                Return enumErrorCode.exVDB4Connection
            End If
            Dim eErrorCode As enumErrorCode
            Dim iResult As Integer
            vdbCommand = New VistaDBCommand()
            If vdbCommand Is Nothing Then
                Return enumErrorCode.exVDB4Command
            End If
            vdbCommand.Connection = vdbConnection
            ' The path is placed between single quotes in the statement. Page size 4, LCID 1033
            ' and case-insensitive comparison are fixed for every file made here.
            vdbCommand.CommandText = "CREATE DATABASE '" & sFilePath & "', PAGE SIZE 4, LCID 1033, CASE SENSITIVE FALSE;"
            iResult = vdbCommand.ExecuteNonQuery()
            ' A nonzero count from the create statement is treated as failure.
            If iResult <> 0 Then
                Return enumErrorCode.exVDB4Command
            End If
            ' The creation command and connection are torn down before the new file is opened with
            ' its own connection.
            vdbCommand.Dispose()
            vdbCommand = Nothing
            vdbConnection.Close()
            vdbConnection.Dispose()
            vdbConnection = Nothing

            ' Exclusive read-write mode keeps the file to this connection while the tables are
            ' built.
            vdbConnection = New VistaDBConnection("Data Source='" & sFilePath & "'; Open Mode = ExclusiveReadWrite")
            If vdbConnection Is Nothing Then
                Return enumErrorCode.exVDB4Connection
            End If
            vdbConnection.Open()
            ' The table creators run only when the connection actually reached the open state.
            If vdbConnection.State = ConnectionState.Open Then
                ' Tables are created one after another, and the first non-success code is returned
                ' at once. The later tables are then left uncreated and the connection is still
                ' open.
                eErrorCode = CreateBoardTable()
                If eErrorCode <> enumErrorCode.ecSuccess Then Return eErrorCode
                eErrorCode = CreateBoardButtonTable()
                If eErrorCode <> enumErrorCode.ecSuccess Then Return eErrorCode
                eErrorCode = CreateBoardCCFileTable()
                If eErrorCode <> enumErrorCode.ecSuccess Then Return eErrorCode
                eErrorCode = CreateBoardInstructionsTable()
                If eErrorCode <> enumErrorCode.ecSuccess Then Return eErrorCode
                eErrorCode = CreateBoardScanTable()
                If eErrorCode <> enumErrorCode.ecSuccess Then Return eErrorCode
                eErrorCode = CreateBoardScanArchiveTable()
                If eErrorCode <> enumErrorCode.ecSuccess Then Return eErrorCode
                eErrorCode = CreateSequenceTable()
                If eErrorCode <> enumErrorCode.ecSuccess Then Return eErrorCode
                eErrorCode = CreateSequenceButtonTable()
                If eErrorCode <> enumErrorCode.ecSuccess Then Return eErrorCode
                eErrorCode = CreateSequenceExternalTable()
                If eErrorCode <> enumErrorCode.ecSuccess Then Return eErrorCode
                eErrorCode = CreateSequenceScanListTable()
                If eErrorCode <> enumErrorCode.ecSuccess Then Return eErrorCode
                eErrorCode = CreateSequenceAlignmentsTable()
                If eErrorCode <> enumErrorCode.ecSuccess Then Return eErrorCode
                eErrorCode = CreateSequenceInstructionsTable()
                If eErrorCode <> enumErrorCode.ecSuccess Then Return eErrorCode
                eErrorCode = CreateSequencePictureTable()
                If eErrorCode <> enumErrorCode.ecSuccess Then Return eErrorCode
                eErrorCode = CreateSequenceFileTable()
                If eErrorCode <> enumErrorCode.ecSuccess Then Return eErrorCode
                eErrorCode = CreateSequenceStimuliTable()
                If eErrorCode <> enumErrorCode.ecSuccess Then Return eErrorCode
                eErrorCode = CreateSequenceStimulusInstructionsTable()
                If eErrorCode <> enumErrorCode.ecSuccess Then Return eErrorCode
                eErrorCode = CreateSequenceStimulusFileTable()
                If eErrorCode <> enumErrorCode.ecSuccess Then Return eErrorCode
                eErrorCode = CreateSequenceScanTable()
                If eErrorCode <> enumErrorCode.ecSuccess Then Return eErrorCode
                eErrorCode = CreateSequenceScanArchiveTable()
                If eErrorCode <> enumErrorCode.ecSuccess Then Return eErrorCode
                eErrorCode = CreateComponentTable()
                If eErrorCode <> enumErrorCode.ecSuccess Then Return eErrorCode
                eErrorCode = CreateComponentButtonTable()
                If eErrorCode <> enumErrorCode.ecSuccess Then Return eErrorCode
                eErrorCode = CreateComponentExternalTable()
                If eErrorCode <> enumErrorCode.ecSuccess Then Return eErrorCode
                eErrorCode = CreateComponentInstructionsTable()
                If eErrorCode <> enumErrorCode.ecSuccess Then Return eErrorCode
                eErrorCode = CreateComponentPictureTable()
                If eErrorCode <> enumErrorCode.ecSuccess Then Return eErrorCode
                eErrorCode = CreateComponentScanTable()
                If eErrorCode <> enumErrorCode.ecSuccess Then Return eErrorCode
                eErrorCode = CreateComponentScanArchiveTable()
                If eErrorCode <> enumErrorCode.ecSuccess Then Return eErrorCode
                eErrorCode = CreatePinTable()
                If eErrorCode <> enumErrorCode.ecSuccess Then Return eErrorCode
                eErrorCode = CreatePinExternalTable()
                If eErrorCode <> enumErrorCode.ecSuccess Then Return eErrorCode
                eErrorCode = CreatePinInstructionsTable()
                If eErrorCode <> enumErrorCode.ecSuccess Then Return eErrorCode
                eErrorCode = CreatePinPictureTable()
                If eErrorCode <> enumErrorCode.ecSuccess Then Return eErrorCode
                eErrorCode = CreateRangeTable()
                If eErrorCode <> enumErrorCode.ecSuccess Then Return eErrorCode
                eErrorCode = CreateRangeExternalTable()
                If eErrorCode <> enumErrorCode.ecSuccess Then Return eErrorCode
                eErrorCode = CreateSignatureTable()
                If eErrorCode <> enumErrorCode.ecSuccess Then Return eErrorCode
                eErrorCode = CreateSignatureArchiveTable()
                If eErrorCode <> enumErrorCode.ecSuccess Then Return eErrorCode
                vdbConnection.Close()
            End If
            ' Create always ends with vdbConnection set to Nothing. The caller must therefore call
            ' Open before any query; until then the query methods return exVDB4Connection.
            vdbConnection.Dispose()
            vdbConnection = Nothing
            Return enumErrorCode.ecSuccess
        Catch ex As Exception
            exLastException = ex
            Return enumErrorCode.ecException
        Finally
            If vdbCommand IsNot Nothing Then vdbCommand.Dispose()
        End Try
    End Function

    ' Open an existing database file
    Public Function Open(ByVal sFilePath As String) As enumErrorCode
        Try
            ' Any earlier connection, command and adapter are released first, so Open can be
            ' called repeatedly to switch files.
            If vdbConnection IsNot Nothing Then
                vdbConnection.Close()
                vdbConnection.Dispose()
                vdbConnection = Nothing
            End If
            If vdbGlobalCommand IsNot Nothing Then
                vdbGlobalCommand.Dispose()
                vdbGlobalCommand = Nothing
            End If
            If vdbGlobaldda IsNot Nothing Then
                vdbGlobaldda.Dispose()
                vdbGlobaldda = Nothing
            End If
            ' No existence check is made here. Any failure to open the file is thrown by Open
            ' below and returned as ecException, with the exception kept for ErrorMessage.
            vdbConnection = New VistaDBConnection("Data Source='" & sFilePath & "'; Open Mode = ExclusiveReadWrite")
            If vdbConnection Is Nothing Then
                Return enumErrorCode.exVDB4Connection
            End If
            vdbConnection.Open()
            ' The command and adapter are created only after the connection opened. If Open
            ' throws, vdbConnection is set but these stay Nothing, so the query methods return
            ' exVDB4Command.
            vdbGlobalCommand = New VistaDBCommand()
            vdbGlobaldda = New VistaDBDataAdapter()
            Return enumErrorCode.ecSuccess
        Catch ex As Exception
            exLastException = ex
            Return enumErrorCode.ecException
        End Try
    End Function

    ' Fill a table from a query
    Public Function ExecuteQuery(ByVal sSQL As String, ByRef dtTable As DataTable) As enumErrorCode
        ' Runs sSQL through the shared command and adapter. Fill adds the result rows to the table
        ' object passed in, so it must already exist; a Nothing table makes Fill throw and returns
        ' ecException.
        Try
            If vdbConnection IsNot Nothing Then
                If vdbGlobalCommand Is Nothing Then
                    Return enumErrorCode.exVDB4Command
                End If
                vdbGlobalCommand.Connection = vdbConnection
                vdbGlobalCommand.CommandText = sSQL
                vdbGlobaldda.SelectCommand = vdbGlobalCommand
                Dim iRowCount As Integer = vdbGlobaldda.Fill(dtTable)
                ' Parameters are cleared so the next user of the shared command starts with none.
                vdbGlobalCommand.Parameters.Clear()
                Return enumErrorCode.ecSuccess
            End If
            ' Reached when Open was never called, or when Create or Dispose left the connection
            ' Nothing.
            Return enumErrorCode.exVDB4Connection
        Catch ex As Exception
            exLastException = ex
            Return enumErrorCode.ecException
        End Try
    End Function

    ' Fill a table from a query with a date parameter
    Public Function ExecuteQuery(ByVal sSQL As String, ByRef dtTable As DataTable, ByVal dateDateTime As DateTime, ByVal sParameterName As String) As enumErrorCode
        ' Works like the plain overload but binds one named parameter. sParameterName must match
        ' the placeholder written in sSQL, for example "@Date" in "WHERE ScanDate > @Date".
        Try
            If vdbConnection IsNot Nothing Then
                If vdbGlobalCommand Is Nothing Then
                    Return enumErrorCode.exVDB4Command
                End If
                vdbGlobalCommand.Connection = vdbConnection
                vdbGlobalCommand.CommandText = sSQL
                ' Add returns the new parameter, so its name is set in the same statement and the
                ' value is then looked up by that name.
                vdbGlobalCommand.Parameters.Add(vdbGlobalCommand.CreateParameter()).ParameterName = sParameterName
                vdbGlobalCommand.Parameters(sParameterName).Value = dateDateTime
                vdbGlobaldda.SelectCommand = vdbGlobalCommand
                vdbGlobaldda.Fill(dtTable)
                vdbGlobalCommand.Parameters.Clear()
                ' The adapter's DeleteCommand, which this class never assigns, takes the place of
                ' the shared command as the select command.
                vdbGlobaldda.SelectCommand = vdbGlobaldda.DeleteCommand
                Return enumErrorCode.ecSuccess
            End If
            Return enumErrorCode.exVDB4Connection
        Catch ex As Exception
            exLastException = ex
            Return enumErrorCode.ecException
        End Try
    End Function

    ' Fill a table from a query with parameters
    Public Function ExecuteQuery(ByVal sSQL As String, ByRef dtTable As DataTable, ByVal oaParameters() As Object) As enumErrorCode
        ' Binds oaParameters in order to @Data1, @Data2 and so on. For {12, "R5"} the loop sets
        ' @Data1 = 12 from index 0 and @Data2 = "R5" from index 1.
        Dim iIndex As Integer
        Try
            If vdbConnection IsNot Nothing Then
                If vdbGlobalCommand Is Nothing Then
                    Return enumErrorCode.exVDB4Command
                End If
                vdbGlobalCommand.Connection = vdbConnection
                vdbGlobalCommand.CommandText = sSQL
                ' An empty array binds nothing. A Nothing array throws on Length and returns
                ' ecException.
                For iIndex = 1 To oaParameters.Length
                    vdbGlobalCommand.Parameters.Add(vdbGlobalCommand.CreateParameter()).ParameterName = "@Data" & iIndex.ToString()
                    vdbGlobalCommand.Parameters("@Data" & iIndex.ToString()).Value = oaParameters(iIndex - 1)
                Next
                vdbGlobaldda.SelectCommand = vdbGlobalCommand
                vdbGlobaldda.Fill(dtTable)
                vdbGlobalCommand.Parameters.Clear()
                vdbGlobaldda.SelectCommand = vdbGlobaldda.DeleteCommand
                Return enumErrorCode.ecSuccess
            End If
            Return enumErrorCode.exVDB4Connection
        Catch ex As Exception
            exLastException = ex
            Return enumErrorCode.ecException
        End Try
    End Function

    ' Return a single value from a query
    Public Function ExecuteScalarQuery(ByVal sSQL As String, ByRef dValue As Double) As enumErrorCode
        ' Runs sSQL on the shared command and turns the first column of the first row into a
        ' Double.
        Try
            If vdbConnection IsNot Nothing Then
                If vdbGlobalCommand Is Nothing Then
                    Return enumErrorCode.exVDB4Command
                End If
                vdbGlobalCommand.Connection = vdbConnection
                vdbGlobalCommand.CommandText = sSQL
                Dim oValue As Object = vdbGlobalCommand.ExecuteScalar()
                ' ExecuteScalar gives Nothing when the query returns no rows, and that is reported
                ' as 0 with ecSuccess.
                If oValue Is Nothing Then
                    dValue = 0
                Else
                    ' Val reads the leading number of the text: "42.5" gives 42.5 and "12abc"
                    ' gives 12. A database null has empty text and gives 0, so a zero result
                    ' cannot be told apart from no value.
                    dValue = Val(oValue.ToString())
                End If
                Return enumErrorCode.ecSuccess
            End If
            Return enumErrorCode.exVDB4Connection
        Catch ex As Exception
            exLastException = ex
            Return enumErrorCode.ecException
        End Try
    End Function

    ' Return a single value from a query with parameters
    Public Function ExecuteScalarQuery(ByVal sSQL As String, ByVal oaParameters() As Object, ByRef dValue As Double) As enumErrorCode
        ' Binds parameters the same way as the parameterized ExecuteQuery, element 0 to @Data1. It
        ' then reads one value the same way as the plain scalar overload.
        Dim iIndex As Integer
        Dim oValue As Object
        Try
            If vdbConnection IsNot Nothing Then
                If vdbGlobalCommand Is Nothing Then
                    Return enumErrorCode.exVDB4Command
                End If
                vdbGlobalCommand.Connection = vdbConnection
                vdbGlobalCommand.CommandText = sSQL
                For iIndex = 1 To oaParameters.Length
                    vdbGlobalCommand.Parameters.Add(vdbGlobalCommand.CreateParameter()).ParameterName = "@Data" & iIndex.ToString()
                    vdbGlobalCommand.Parameters("@Data" & iIndex.ToString()).Value = oaParameters(iIndex - 1)
                Next
                oValue = vdbGlobalCommand.ExecuteScalar()
                If oValue Is Nothing Then
                    dValue = 0
                Else
                    dValue = Val(oValue.ToString())
                End If
                vdbGlobalCommand.Parameters.Clear()
                Return enumErrorCode.ecSuccess
            End If
            Return enumErrorCode.exVDB4Connection
        Catch ex As Exception
            exLastException = ex
            Return enumErrorCode.ecException
        End Try
    End Function

    ' Return a single value from a query with parameters starting at index 1
    Public Function ExecuteNewScalarQuery(ByVal sSQL As String, ByVal oaParameters() As Object, ByRef dValue As Double) As enumErrorCode
        ' Unlike ExecuteScalarQuery, this skips element 0 of oaParameters. An array of length N +
        ' 1 binds @Data1 to @DataN from elements 1 to N, which is the layout AddRecord builds in
        ' oaGlobalQuery.
        Dim iIndex As Integer
        Dim oValue As Object
        Try
            If vdbConnection IsNot Nothing Then
                If vdbGlobalCommand Is Nothing Then
                    Return enumErrorCode.exVDB4Command
                End If
                vdbGlobalCommand.Connection = vdbConnection
                vdbGlobalCommand.CommandText = sSQL
                ' For {Nothing, 7, "U5"} the loop runs for 1 and 2, binding @Data1 = 7 and @Data2
                ' = "U5". An array of length 1 binds nothing.
                For iIndex = 1 To oaParameters.Length - 1
                    vdbGlobalCommand.Parameters.Add(vdbGlobalCommand.CreateParameter()).ParameterName = "@Data" & iIndex.ToString()
                    vdbGlobalCommand.Parameters("@Data" & iIndex.ToString()).Value = oaParameters(iIndex)
                Next
                oValue = vdbGlobalCommand.ExecuteScalar()
                If oValue Is Nothing Then
                    dValue = 0
                Else
                    dValue = Val(oValue.ToString())
                End If
                vdbGlobalCommand.Parameters.Clear()
                Return enumErrorCode.ecSuccess
            End If
            Return enumErrorCode.exVDB4Connection
        Catch ex As Exception
            ' On failure the statement is shown in a modal message box before the exception is
            ' recorded. The box blocks the caller until it is dismissed.
            MsgBox("[" & sSQL & "]", MsgBoxStyle.OkOnly)
            exLastException = ex
            Return enumErrorCode.ecException
        End Try
    End Function

    ' Execute a command that returns no rows
    Public Function ExecuteNonQuery(ByVal sSQL As String, ByRef iRowsAffected As Integer, Optional ByVal bAllowNoRows As Boolean = False) As enumErrorCode
        ' Runs a statement on the shared command without parameters and reports the affected row
        ' count through iRowsAffected.
        Try
            If vdbConnection IsNot Nothing Then
                If vdbGlobalCommand Is Nothing Then
                    Return enumErrorCode.exVDB4Command
                End If
                vdbGlobalCommand.Connection = vdbConnection
                vdbGlobalCommand.CommandText = sSQL
                iRowsAffected = vdbGlobalCommand.ExecuteNonQuery()
                ' Zero affected rows is an error unless bAllowNoRows is set. iRowsAffected is
                ' written either way, so callers can read the 0 in both cases.
                If iRowsAffected = 0 And Not bAllowNoRows Then
                    Return enumErrorCode.ecVDB4NoRowsAffected
                End If
                Return enumErrorCode.ecSuccess
            End If
            Return enumErrorCode.exVDB4Connection
        Catch ex As Exception
            exLastException = ex
            Return enumErrorCode.ecException
        End Try
    End Function

    ' Execute a command with a given number of parameters starting at index 1
    Public Function ExecuteNonQuery(ByVal sSQL As String, ByVal oaParameters() As Object, ByVal iParameterCount As Integer, ByRef iRowsAffected As Integer) As enumErrorCode
        ' Binds elements 1 through iParameterCount of oaParameters to @Data1 onward, so the array
        ' needs at least iParameterCount + 1 elements. For a count of 3 it reads indices 1, 2 and
        ' 3; a shorter array throws and returns ecException.
        Dim iIndex As Integer
        Try
            If vdbConnection IsNot Nothing Then
                If vdbGlobalCommand Is Nothing Then
                    Return enumErrorCode.exVDB4Command
                End If
                vdbGlobalCommand.Connection = vdbConnection
                vdbGlobalCommand.CommandText = sSQL
                For iIndex = 1 To iParameterCount
                    vdbGlobalCommand.Parameters.Add(vdbGlobalCommand.CreateParameter()).ParameterName = "@Data" & iIndex.ToString()
                    vdbGlobalCommand.Parameters("@Data" & iIndex.ToString()).Value = oaParameters(iIndex)
                Next
                ' Unlike the plain overload, zero affected rows still returns ecSuccess, so
                ' callers must inspect iRowsAffected.
                iRowsAffected = vdbGlobalCommand.ExecuteNonQuery()
                vdbGlobalCommand.Parameters.Clear()
                Return enumErrorCode.ecSuccess
            End If
            Return enumErrorCode.exVDB4Connection
        Catch ex As Exception
            exLastException = ex
            Return enumErrorCode.ecException
        End Try
    End Function

    ' Execute a command with parameters starting at index 1
    Public Function ExecuteNonQuery(ByVal sSQL As String, ByVal oaParameters() As Object, ByRef iRowsAffected As Integer) As enumErrorCode
        ' Binds the same way as ExecuteNewScalarQuery, skipping element 0 and taking the count
        ' from the array length. Zero affected rows is not treated as an error.
        Dim iIndex As Integer
        Try
            If vdbConnection IsNot Nothing Then
                If vdbGlobalCommand Is Nothing Then
                    Return enumErrorCode.exVDB4Command
                End If
                vdbGlobalCommand.Connection = vdbConnection
                vdbGlobalCommand.CommandText = sSQL
                For iIndex = 1 To oaParameters.Length - 1
                    vdbGlobalCommand.Parameters.Add(vdbGlobalCommand.CreateParameter()).ParameterName = "@Data" & iIndex.ToString()
                    vdbGlobalCommand.Parameters("@Data" & iIndex.ToString()).Value = oaParameters(iIndex)
                Next
                iRowsAffected = vdbGlobalCommand.ExecuteNonQuery()
                vdbGlobalCommand.Parameters.Clear()
                Return enumErrorCode.ecSuccess
            End If
            Return enumErrorCode.exVDB4Connection
        Catch ex As Exception
            exLastException = ex
            Return enumErrorCode.ecException
        End Try
    End Function

    ' Insert a record and return its new id
    Public Function AddRecord(ByVal sTable As String, ByVal sIdName As String, ByVal oaParameters() As Object, ByRef iNewId As Integer) As enumErrorCode
        ' Inserts oaParameters into sTable. GetColumnCount sizes the column range, InsertQuery
        ' builds the statement, and ExecuteNewScalarQuery runs it; the single value it returns
        ' becomes iNewId.
        Dim dNewId As Double
        Dim iColumnCount As Integer
        Dim eErrorCode As enumErrorCode
        Dim iIndex As Integer
        Dim iLastColumn As Integer
        Dim iParameterCount As Integer
        Dim iFirstColumn As Integer
        Dim sSQL As String = ""
        Try
            If vdbConnection IsNot Nothing Then
                eErrorCode = GetColumnCount(sTable, iColumnCount)
                If eErrorCode = enumErrorCode.ecSuccess Then
                    ' Only as many columns as there are values are used. With 5 columns and 7
                    ' values the count stays 5; with 5 columns and 3 values it drops to 3.
                    iColumnCount = Math.Min(oaParameters.Length, iColumnCount)
                    ' Column 0 and oaParameters(0) are never sent; only columns 1 through
                    ' iColumnCount - 1 take part.
                    iFirstColumn = 1
                    iLastColumn = iColumnCount - 1
                    ' InsertQuery is called only when at least three columns remain after the
                    ' clamp.
                    If iFirstColumn < iColumnCount - 1 Then
                        eErrorCode = InsertQuery(sTable, iFirstColumn, iLastColumn, sSQL)
                        If eErrorCode <> enumErrorCode.ecSuccess Then
                            Return eErrorCode
                        End If
                    End If
                    iParameterCount = iLastColumn - iFirstColumn + 1
                    ' In Visual Basic, New Object(n) has n + 1 slots, 0 to n, so slot 0 stays
                    ' Nothing for the callee to skip. With 5 columns, first is 1, last is 4 and
                    ' there are four parameters; slots 1 to 4 receive oaParameters(1) to
                    ' oaParameters(4).
                    oaGlobalQuery = New Object(iParameterCount) {}
                    For iIndex = 0 To iParameterCount - 1
                        oaGlobalQuery(iIndex + 1) = oaParameters(iFirstColumn + iIndex)
                    Next
                    eErrorCode = ExecuteNewScalarQuery(sSQL, oaGlobalQuery, dNewId)
                    ' The buffer is dropped right after the call, so it never keeps values between
                    ' records.
                    oaGlobalQuery = Nothing
                    If eErrorCode <> enumErrorCode.ecSuccess Then
                        Return eErrorCode
                    End If
                    ' CInt rounds to the nearest integer, sending halves to the even neighbour. A
                    ' value outside the Integer range throws and returns ecException.
                    iNewId = CInt(dNewId)
                Else
                    Return enumErrorCode.exVDB4Command
                End If
            Else
                Return enumErrorCode.exVDB4Connection
            End If
            Return enumErrorCode.ecSuccess
        Catch ex As Exception
            exLastException = ex
            Return enumErrorCode.ecException
        End Try
    End Function

    ' Update a record by its id
    Public Function UpdateRecord(ByVal sTable As String, ByVal oaParameters() As Object, ByVal sID As String, ByVal sIdName As String, ByRef iRowsAffected As Integer) As enumErrorCode
        ' Updates the row picked by sID and sIdName. It uses the same column range and buffer
        ' layout as AddRecord, with UpdateQuery building the statement.
        Dim iColumnCount As Integer
        Dim eErrorCode As enumErrorCode
        Dim iIndex As Integer
        Dim iLastColumn As Integer
        Dim iParameterCount As Integer
        Dim iFirstColumn As Integer
        Dim sSQL As String = ""
        Try
            If vdbConnection IsNot Nothing Then
                eErrorCode = GetColumnCount(sTable, iColumnCount)
                If eErrorCode = enumErrorCode.ecSuccess Then
                    iColumnCount = Math.Min(oaParameters.Length, iColumnCount)
                    iFirstColumn = 1
                    iLastColumn = iColumnCount - 1
                    ' With fewer than three columns after the clamp nothing is executed. The
                    ' method then returns ecSuccess without writing iRowsAffected.
                    If iFirstColumn < iColumnCount - 1 Then
                        eErrorCode = UpdateQuery(sTable, sID, sIdName, iFirstColumn, iLastColumn, sSQL)
                        If eErrorCode <> enumErrorCode.ecSuccess Then
                            Return eErrorCode
                        End If
                        iParameterCount = iLastColumn - iFirstColumn + 1
                        oaGlobalQuery = New Object(iParameterCount) {}
                        For iIndex = 0 To iParameterCount - 1
                            oaGlobalQuery(iIndex + 1) = oaParameters(iFirstColumn + iIndex)
                        Next
                        ' The count overload reads oaGlobalQuery(1) through
                        ' oaGlobalQuery(iParameterCount), the same slots filled above.
                        eErrorCode = ExecuteNonQuery(sSQL, oaGlobalQuery, iParameterCount, iRowsAffected)
                        oaGlobalQuery = Nothing
                        If eErrorCode <> enumErrorCode.ecSuccess Then
                            ' Any failure from the call, including an exception, is reported as
                            ' ecVDB4NoRowsAffected; exLastException still holds the exception. An
                            ' update that matches no row returns ecSuccess with iRowsAffected = 0.
                            Return enumErrorCode.ecVDB4NoRowsAffected
                        End If
                    End If
                Else
                    Return enumErrorCode.exVDB4Command
                End If
            Else
                Return enumErrorCode.exVDB4Connection
            End If
            Return enumErrorCode.ecSuccess
        Catch ex As Exception
            exLastException = ex
            Return enumErrorCode.ecException
        End Try
    End Function

End Class
