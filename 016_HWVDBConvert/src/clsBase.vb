Imports JetOleDb

''' <summary>
''' Wraps one Jet OLE DB connection and one DataSet that every instance shares, so the database-path
''' constructor must run before any table constructor or query. Each instance has its own adapter. A
''' table constructor loads that table's schema into the shared DataSet and SetDataSet fills it. The
''' row methods then edit rows by primary key and save them through UpdateDataSet, which builds SQL
''' from the adapter's current select command. Ad hoc reads and writes go through the Query, Scalar,
''' MyDataSet and ExecSQLCommand methods, and several of them join the shared transaction. Failures
''' are shown to the user and returned as False, Nothing or -1.
''' </summary>
Public Class ClsBase
    ''' <summary>
    ''' Shared by all instances: it is opened once by the database-path constructor and stays open,
    ''' and every command in the class runs on it.
    ''' </summary>
    Protected Shared m_Database As OleDbConnection
    ''' <summary>
    ''' Shared in-memory copy of the loaded tables; each table constructor adds its table here, so
    ''' instances see each other's rows.
    ''' </summary>
    Protected Shared m_DataSet As DataSet
    Protected Shared m_DatabaseName As String
    ''' <summary>
    ''' Shared pending transaction; while it is set, ExecSQLCommand, QueryData, QueryTypedData and
    ''' QuerySQLData attach their commands to it.
    ''' </summary>
    Protected Shared m_Transaction As OleDbTransaction
    ''' <summary>
    ''' Per-instance adapter; its SelectCommand is replaced by SetDataSet and QuerySQLData, and
    ''' UpdateDataSet generates insert, update and delete SQL from whatever select it holds at that
    ''' moment.
    ''' </summary>
    Protected m_DataAdapter As OleDbDataAdapter

    ''' <summary>
    ''' Only the table constructor sets this, so GetDataView returns Nothing on an instance built
    ''' from a database path.
    ''' </summary>
    Private m_DataView As DataView
    Private m_Name As String 'current object's name
    ''' <summary>
    ''' Primary key value used by UpdateDataRow, DeleteDataRow and GetCurrentDataRow when no id is
    ''' passed in; it must match the key column's format for Rows.Find.
    ''' </summary>
    Private m_ID As String 'current object's id
    ''' <summary>
    ''' Remembers the last query passed to SetDataSet so the one-argument overload can run it again.
    ''' </summary>
    Private m_Sql As String

    'Internal transaction control support
    Public Sub BeginTransaction()
        ' Because m_Transaction is shared, the transaction covers commands issued by every
        ' instance until EndTransaction commits it.
        m_Transaction = m_Database.BeginTransaction ' Begin a database transaction
    End Sub
    Public Sub EndTransaction()
        m_Transaction.Commit() 'VER 4.1 COMT Commit the transaction
        m_Transaction = Nothing 'VER 4.1 NEW Released the transaction
        ' QuerySQLData binds this adapter's select command to the transaction, so the reference is
        ' cleared once the transaction is committed and no longer usable; EndTransaction assumes
        ' this instance's adapter and select command exist.
        m_DataAdapter.SelectCommand.Transaction = Nothing 'VER 4.5 NEW
    End Sub

    'This function connects to the desired database
    Public Sub New(ByVal DbName As String)
        Dim sqlQuery As String
        Dim strConnect As String

        ' Opens the file and loads the Board table, replacing any connection and DataSet that were
        ' shared before.
        m_DatabaseName = DbName
        strConnect = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & DbName
        Try

            m_Database = New OleDbConnection(strConnect)
            m_Database.Open()
            m_DataSet = New DataSet()
            sqlQuery = "SELECT * FROM Board"
            m_DataAdapter = New OleDbDataAdapter(sqlQuery, m_Database)
            ' Loads only the Board schema so the code can check which columns the file has before
            ' it picks the column list.
            m_DataAdapter.FillSchema(m_DataSet, SchemaType.Mapped, "Board")
            If m_DataSet.Tables.Count > 0 Then
                ' Files without a ShowInstructions column get a select that leaves it out, so
                ' older files still load instead of failing on an unknown column.
                If m_DataSet.Tables("Board").Columns("ShowInstructions") Is Nothing Then
                    sqlQuery = "SELECT BoardId, Name, Revision, Unit, TopName, BottomName, GoldDisk, UnitOfMeasure, Manufacturer, DataSource, BoardSystem, TopImage, TopImageRightX, TopImageBackY, TopImagePixelSizeX, TopImagePixelSizeY, BottomImage, BottomImageRightX, BottomImageBackY, BottomImagePixelSizeX, BottomImagePixelSizeY, Instructions FROM Board"
                Else
                    sqlQuery = "SELECT BoardId, Name, Revision, Unit, TopName, BottomName, GoldDisk, UnitOfMeasure, Manufacturer, DataSource, BoardSystem, TopImage, TopImageRightX, TopImageBackY, TopImagePixelSizeX, TopImagePixelSizeY, BottomImage, BottomImageRightX, BottomImageBackY, BottomImagePixelSizeX, BottomImagePixelSizeY, Instructions, ShowInstructions FROM Board"
                End If
                'VER 4.3 NEW+OLD ####
                m_DataAdapter.SelectCommand = New OleDbCommand(sqlQuery, m_Database) 'VER 4.3 NEW
                ' Board rows go into the shared DataSet, and this adapter keeps the
                ' explicit-column select, which UpdateDataSet later uses to build its commands.
                m_DataAdapter.Fill(m_DataSet, "Board")
            End If
        Catch ex As Exception
            ' A failed open or load is shown to the user but not rethrown, so the object still
            ' exists with whatever shared state was set before the failure.
            DisplayException(ex)
        End Try
    End Sub

    Public Sub New(ByVal TableName As String, ByVal RowId As String)
        Dim sqlQuery As String
        Try
            ' Table and key column names are joined into the SQL as given. Only the schema is read
            ' below, so the WHERE clause only decides which query the schema comes from.
            sqlQuery = "select * from " & TableName & " where " & RowId & " = 0"
            m_DataAdapter = New OleDbDataAdapter(sqlQuery, m_Database)
            ' Adds the table's columns and, when the source reports one, its primary key to the
            ' shared DataSet; Rows.Find in the row methods depends on that key.
            m_DataAdapter.FillSchema(m_DataSet, SchemaType.Mapped, TableName)
            ' The view lets bound controls edit existing rows but not add or remove them; rows are
            ' added and deleted through AddDataRow and DeleteDataRow.
            m_DataView = New DataView(m_DataSet.Tables(TableName))
            m_DataView.AllowNew = False
            m_DataView.AllowDelete = False
            m_DataView.AllowEdit = True
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces a table's rows with the result of sql. Returns True only when at least one row came
    ''' back, so an empty result and an error both give False.
    ''' </summary>
    Public Function SetDataSet(ByVal TableName As String, ByVal sql As String) As Boolean
        Dim myCommand As OleDbCommand
        Dim retval As Boolean = False

        Try
            'clear the current records in the dataset and refill
            m_Sql = sql
            ' The table must already exist in the shared DataSet, created by the table
            ' constructor's FillSchema; this method does not create it.
            If m_DataSet.Tables(TableName) Is Nothing Then
                ' THIS IS DONE IN THE CONSTRUCTOR!!!!
                Return False
            End If
            If m_Database Is Nothing Then
                Return False
            End If
            If TableName Is Nothing Then
                Return False
            End If
            If (TableName = "") Then
                Return False
            End If
            ' Without the clear, rows from the previous query that the new one no longer returns
            ' would stay in the table.
            m_DataSet.Tables(TableName).Clear()
            myCommand = New OleDbCommand(sql, m_Database)
            ' Swapping the select also changes the commands UpdateDataSet will build for this
            ' adapter, so sql should select from TableName with its key column.
            m_DataAdapter.SelectCommand = myCommand
            m_DataAdapter.Fill(m_DataSet, TableName)

            retval = (m_DataSet.Tables(TableName).Select().Length > 0)

        Catch ex As Exception
            DisplayException(ex)
            DisplayMessage("Command Information: " & sql)
            retval = False
        End Try
        Return (retval)
    End Function

    ''' <summary>
    ''' Reruns the query saved by the two-argument overload. It returns True even when no rows come
    ''' back, unlike that overload.
    ''' </summary>
    Public Function SetDataSet(ByVal TableName As String) As Boolean
        Dim myCommand As OleDbCommand
        Dim retval As Boolean = False

        Try
            'clear the current records in the dataset and refill
            m_DataSet.Tables(TableName).Clear()
            myCommand = New OleDbCommand(m_Sql, m_Database)
            m_DataAdapter.SelectCommand = myCommand
            m_DataAdapter.Fill(m_DataSet, TableName)
            retval = True
        Catch ex As Exception
            DisplayException(ex)
            retval = False
        End Try
        Return (retval)
    End Function

    Public Function GetDataSet() As DataSet
        Return m_DataSet
    End Function

    Public Function GetDataView() As DataView
        Return m_DataView
    End Function

    ''' <summary>
    ''' Writes every pending added, changed and deleted row of TableName to the file, then marks
    ''' them unchanged so the same edits are not sent twice.
    ''' </summary>
    Public Function UpdateDataSet(ByVal TableName As String, ByVal OpMode As String) As Boolean
        Dim myBuilder As OleDbCommandBuilder
        Try
            ' The builder attaches to the adapter and generates insert, update and delete
            ' statements from its current SelectCommand; that select must return the table's
            ' primary key or the generated update and delete fail.
            myBuilder = New OleDbCommandBuilder(m_DataAdapter)

            m_DataAdapter.Update(m_DataSet, TableName)
            ' Only reached when Update succeeded; on failure the rows keep their pending state, so
            ' a later call retries them.
            m_DataSet.Tables(TableName).AcceptChanges()
            myBuilder.Dispose()
            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return (False)
    End Function

    Public Sub SetID(ByVal ID As String)
        m_ID = ID
    End Sub
    Public Function GetID() As String
        Return (m_ID)
    End Function

    Public Sub SetName(ByVal Name As String)
        m_Name = Name
    End Sub

    Public Function GetName() As String
        Return m_Name
    End Function

    ''' <summary>
    ''' Runs sql and converts its first column of the first row; -1 is returned when the command
    ''' throws.
    ''' </summary>
    Public Function GetScalar(ByVal TableName As String, ByVal sql As String) As Long
        Dim myCommand As OleDbCommand
        GetScalar = -1
        Try
            ' This command is not given m_Transaction. ADO.NET rejects a command without the
            ' transaction while one is pending on the connection, so this and the other Scalar and
            ' MyDataSet methods belong outside BeginTransaction and EndTransaction.
            myCommand = New OleDbCommand(sql, m_Database)
            Dim lID As Object = myCommand.ExecuteScalar
            GetScalar = ConvertToInteger(lID)
            myCommand.Dispose()
        Catch ex As Exception
            DisplayException(ex)
            DisplayMessage("Command Information: " & sql)
        End Try
    End Function

    ''' <summary>
    ''' Same as the overload above without the table name; it returns -1 when the command throws.
    ''' </summary>
    Public Function GetScalar(ByVal sql As String) As Integer
        Dim myCommand As OleDbCommand
        Try
            myCommand = New OleDbCommand(sql, m_Database)
            Dim lID As Object = myCommand.ExecuteScalar()
            myCommand.Dispose()
            Return ConvertToInteger(lID)
        Catch ex As Exception
            DisplayException(ex)
            DisplayMessage("Command Information: " & sql)
        End Try
        Return (-1)
    End Function

    Public Function GetScalar(ByVal sql As String, ByVal dtDateTime As DateTime) As Integer
        Dim myCommand As OleDbCommand
        Try
            myCommand = New OleDbCommand(sql, m_Database)
            ' OLE DB binds parameters by position, not by name, so the date fills the first ?
            ' placeholder in sql. The value set here is replaced by the date on the next line.
            myCommand.Parameters.AddWithValue("@p_DateTime", SqlDbType.DateTime) 'VER 4.1 NEW
            myCommand.Parameters("@p_DateTime").Value = dtDateTime 'VER 4.1 NEW
            Dim lID As Object = myCommand.ExecuteScalar()
            myCommand.Dispose()
            Return ConvertToInteger(lID)
        Catch ex As Exception
            DisplayException(ex)
            DisplayMessage("Command Information: " & sql & " Date: " & ConvertToString(dtDateTime))
        End Try
        Return (-1)
    End Function


    ''' <summary>
    ''' Returns -1 on failure, which callers cannot tell apart from a stored value of -1.
    ''' </summary>
    Public Function GetScalarDouble(ByVal sql As String) As Double
        Dim myCommand As OleDbCommand
        Try
            myCommand = New OleDbCommand(sql, m_Database)
            Dim dValue As Object = myCommand.ExecuteScalar()
            myCommand.Dispose()
            Return ConvertToDouble(dValue)
        Catch ex As Exception
            DisplayException(ex)
            DisplayMessage("Command Information: " & sql)
        End Try
        Return (-1)
    End Function

    Public Function MyDataAdapter() As OleDbDataAdapter
        Return (m_DataAdapter)
    End Function

    ''' <summary>
    ''' v must give one value per column, in the table's column order, including the key. The new
    ''' row is saved at once through UpdateDataSet.
    ''' </summary>
    Public Function AddDataRow(ByVal TableName As String, ByVal v As Object()) As Boolean
        Dim NewDataRow As DataRow
        AddDataRow = False
        Try
            ' Returns False without a message when the table has not been loaded.
            If Not m_DataSet.Tables(TableName) Is Nothing Then
                NewDataRow = m_DataSet.Tables(TableName).NewRow
                NewDataRow.ItemArray = v
                m_DataSet.Tables(TableName).Rows.Add(NewDataRow)
                AddDataRow = UpdateDataSet(TableName, "Insert")
            End If
        Catch ex As OleDbException
            DisplayException(ex)
            Return False
        End Try
        Return AddDataRow
    End Function

    ''' <summary>
    ''' Overwrites every column of the row whose key equals m_ID with v and saves it. If no row
    ''' matches, the null row throws, and the error is shown and False is returned.
    ''' </summary>
    Public Function UpdateDataRow(ByVal TableName As String, ByVal v As Object()) As Boolean
        Dim UpdDataRow As DataRow
        UpdateDataRow = False
        Try
            ' Find needs the primary key that FillSchema set up; without one it throws and the
            ' error is shown.
            UpdDataRow = m_DataSet.Tables(TableName).Rows.Find(m_ID)
            UpdDataRow.BeginEdit()
            UpdDataRow.ItemArray = v
            UpdDataRow.EndEdit()
            UpdateDataRow = UpdateDataSet(TableName, "Update")
        Catch ex As Exception
            DisplayException(ex)
            Return (False)
        End Try
        Return (UpdateDataRow)
    End Function


    ''' <summary>
    ''' Same as the overload above but keyed by InId. It returns False quietly, with no message,
    ''' when the table or the row is missing.
    ''' </summary>
    Public Function UpdateDataRow(ByVal TableName As String, ByVal v As Object(), ByVal InId As String) As Boolean ' VER 4.1 NEW
        Dim UpdDataRow As DataRow
        Dim rows As DataRowCollection
        Dim table As DataTable 'VER 4.2 NEW
        UpdateDataRow = False
        Try
            table = m_DataSet.Tables(TableName) 'VER 4.2 NEW
            If table Is Nothing Then 'VER 4.2 NEW
                Return (False)
            End If
            rows = table.Rows 'VER 4.1 COMT
            If rows Is Nothing Then 'VER 4.1 COMT
                Return (False)
            End If
            UpdDataRow = rows.Find(InId) 'VER 4.1 COMT
            If (UpdDataRow Is Nothing) Then 'VER 4.1 COMT
                Return (False)
            End If
            UpdDataRow.BeginEdit() 'VER 4.1 COMT
            UpdDataRow.ItemArray = v 'VER 4.1 COMT
            UpdDataRow.EndEdit() 'VER 4.1 COMT
            UpdateDataRow = UpdateDataSet(TableName, "Update") 'VER 4.1 COMT
        Catch ex As Exception
            DisplayException(ex)
            Return (False)
        End Try
        Return (UpdateDataRow)
    End Function

    ''' <summary>
    ''' Deletes the row whose key is m_ID and closes the gap in the ordering field of the rows after
    ''' it, then saves both the renumbering and the delete in one UpdateDataSet call.
    ''' </summary>
    Public Function DeleteDataRow(ByVal TableName As String) As Boolean

        'VER 4.2 NEW
        Dim dtTable As DataTable
        Dim drRow As DataRow
        Dim drRowCheck As DataRow 'VER 4.3 NEW

        DeleteDataRow = False
        Try
            ' An empty or "0" id means no row is selected and nothing is deleted; a Nothing id
            ' compares equal to "" in Visual Basic and is skipped too.
            If Not (m_ID = "") And Not (m_ID = "0") Then
                Dim dsDb As DataSet
                dsDb = GetDataSet()
                If Not dsDb Is Nothing Then
                    dtTable = dsDb.Tables(TableName)
                    If Not dtTable Is Nothing Then
                        drRow = dtTable.Rows.Find(m_ID)
                        If Not drRow Is Nothing Then
                            ' Scan rows are deleted without renumbering; every other table goes
                            ' through the renumbering loop below.
                            If TableName <> "Scan" Then 'VER 4.5 NEW   ONLY MODIFY RANGE NUMBER FOR SCAN TABLE
                                For Each drRowCheck In dtTable.Rows
                                    ' Range tables are renumbered on RangeNumber; other tables are
                                    ' renumbered on OrderNumber, and only if they have that
                                    ' column.
                                    If TableName = "Range" Then
                                        ' Only higher numbers move down by one. Example:
                                        ' OrderNumber 1,2,3,4 with 2 deleted becomes 1,3→2,4→3,
                                        ' and the deleted row itself is never greater than itself,
                                        ' so it is left alone.
                                        If (ConvertToInteger(drRowCheck.Item("RangeNumber")) > ConvertToInteger(drRow.Item("RangeNumber"))) Then
                                            drRowCheck.Item("RangeNumber") = ConvertToInteger(drRowCheck.Item("RangeNumber")) - 1 'VER 4.4 NEW
                                        End If
                                    ElseIf GetDataSet.Tables(TableName).Columns.Contains("OrderNumber") Then
                                        If (ConvertToInteger(drRowCheck.Item("OrderNumber")) > ConvertToInteger(drRow.Item("OrderNumber"))) Then
                                            drRowCheck.Item("OrderNumber") = ConvertToInteger(drRowCheck.Item("OrderNumber")) - 1 'VER 4.4 NEW
                                        End If
                                    End If
                                Next
                            End If
                            ' Delete comes after the loop because the loop still reads drRow's
                            ' number; the edits and the delete are then written together.
                            drRow.Delete()
                            DeleteDataRow = UpdateDataSet(TableName, "Delete")
                        End If
                        dtTable = Nothing
                    End If
                    dsDb = Nothing
                End If
            End If

        Catch ex As Exception
            DisplayException(ex)
            Return (False)
        End Try
        Return (DeleteDataRow)
    End Function

    Public Function GetRowCount(ByVal TableName As String) As Integer
        ' Counts rows in memory, which can include rows marked deleted but not yet saved; a
        ' missing table throws to the caller.
        Return m_DataSet.Tables(TableName).Rows.Count
    End Function

    ''' <summary>
    ''' Runs sql into a new standalone table that is not part of the shared DataSet, so its rows
    ''' cannot be saved through UpdateDataSet. Returns Nothing on error and an empty table when
    ''' there is no open connection.
    ''' </summary>
    Public Function QueryData(ByVal sql As String) As DataTable
        Dim myDataTable As New DataTable
        Dim myDataAdapter As OleDbDataAdapter
        Try
            If m_Database Is Nothing Then Exit Try
            myDataAdapter = New OleDbDataAdapter(sql, m_Database)
            If myDataAdapter Is Nothing Then Exit Try
            ' Joins the shared transaction when one is open, so reads see the uncommitted changes
            ' made inside it.
            If Not m_Transaction Is Nothing Then
                myDataAdapter.SelectCommand.Transaction = m_Transaction 'VER 4.2 NEW
            End If
            myDataAdapter.Fill(myDataTable)
            ' The adapter's DeleteCommand is never assigned here, so this detaches the select
            ' command from the adapter before it is disposed; the command itself is not disposed.
            myDataAdapter.SelectCommand = myDataAdapter.DeleteCommand 'VER 4.5 NEW
            myDataAdapter.Dispose()
            Return (myDataTable)
        Catch ex As Exception
            DisplayException(ex)
            DisplayMessage("Command Information: " & sql)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Like QueryData, with dtDate bound to the first ? placeholder in sql.
    ''' </summary>
    Public Function QueryData(ByVal sql As String, ByVal dtDate As Date) As DataTable
        Dim myDataTable As New DataTable
        Dim myDataAdapter As OleDbDataAdapter
        Dim myCommand As OleDbCommand
        Try
            If m_Database Is Nothing Then Exit Try
            myCommand = New OleDbCommand(sql, m_Database)
            If myCommand Is Nothing Then Exit Try
            ' The parameter is first created with an enum as its value, then given the date on the
            ' next line; OLE DB matches it by position, so its name does not matter.
            myCommand.Parameters.AddWithValue("@p_DateTime", DbType.DateTime) 'VER 4.1 NEW
            myCommand.Parameters("@p_DateTime").Value = dtDate 'VER 4.1 NEW
            myDataAdapter = New OleDbDataAdapter(myCommand)
            If myDataAdapter Is Nothing Then Exit Try
            If Not m_Transaction Is Nothing Then
                myDataAdapter.SelectCommand.Transaction = m_Transaction 'VER 4.2 NEW
            End If
            myDataAdapter.Fill(myDataTable)
            myDataAdapter.SelectCommand = myDataAdapter.DeleteCommand 'VER 4.5 NEW
            myDataAdapter.Dispose()
            Return (myDataTable)
        Catch ex As Exception
            DisplayException(ex)
            DisplayMessage("Command Information: " & sql)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' FillSchema runs before Fill, so the returned table gets the source's column types and key,
    ''' not only the types Fill would infer from the data.
    ''' </summary>
    Public Function QueryTypedData(ByVal sql As String) As DataTable
        Dim myDataTable As New DataTable
        Dim myDataAdapter As OleDbDataAdapter
        Try
            myDataAdapter = New OleDbDataAdapter(sql, m_Database)
            If Not m_Transaction Is Nothing Then
                myDataAdapter.SelectCommand.Transaction = m_Transaction 'VER 4.2 NEW
            End If
            myDataAdapter.FillSchema(myDataTable, SchemaType.Mapped)
            myDataAdapter.Fill(myDataTable)
            myDataAdapter.SelectCommand = myDataAdapter.DeleteCommand 'VER 4.5 NEW
            myDataAdapter.Dispose()
            Return (myDataTable)
        Catch ex As Exception
            DisplayException(ex)
            DisplayMessage("Command Information: " & sql)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Runs a statement that returns no rows and gives True whenever it doesn't throw; a statement
    ''' that changes zero rows still returns True.
    ''' </summary>
    Public Function ExecSQLCommand(ByVal sql As String) As Boolean
        Dim myCommand As OleDbCommand
        Dim RecordsAffected As Integer

        Try
            myCommand = New OleDbCommand(sql, m_Database)
            If Not m_Transaction Is Nothing Then
                myCommand.Transaction = m_Transaction 'VER 4.2 NEW
            End If
            RecordsAffected = myCommand.ExecuteNonQuery()
            myCommand.Dispose()
            Return (True)
        Catch ex As Exception
            DisplayException(ex)
            DisplayMessage("Command Information: " & sql)
        End Try
        Return (False)
    End Function


    Public Function ExecSQLCommand(ByVal sql As String, ByVal dtDate As Date) As Boolean ' VER 4.1 NEW
        Dim myCommand As OleDbCommand
        Dim RecordsAffected As Integer
        Try
            myCommand = New OleDbCommand(sql, m_Database)
            If Not m_Transaction Is Nothing Then
                myCommand.Transaction = m_Transaction 'VER 4.2 NEW
            End If
            ' The date is bound to the first ? placeholder in sql, matched by position.
            myCommand.Parameters.AddWithValue("@p_DateTime", dtDate)
            RecordsAffected = myCommand.ExecuteNonQuery()
            myCommand.Dispose()
            Return (True)
        Catch ex As Exception
            DisplayException(ex)
            DisplayMessage("Command Information: " & sql & " Date: " & ConvertToString(dtDate))
        End Try
        Return (False)
    End Function


    ''' <summary>
    ''' Runs a command the caller built. Its connection is set to the shared one and it joins any
    ''' open transaction; the caller still owns and disposes it.
    ''' </summary>
    Public Function ExecSQLCommand(ByVal cmd As OleDbCommand) As Boolean
        Try
            cmd.Connection = m_Database
            If Not m_Transaction Is Nothing Then
                cmd.Transaction = m_Transaction 'VER 4.2 NEW
            End If
            cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            DisplayException(ex)
            ' The message includes CommandType, so a stored procedure call can be told apart from
            ' plain text.
            DisplayMessage("Command Information: " & cmd.CommandText + vbNewLine & ConvertToString(cmd.CommandType))
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Returns the loaded row whose key equals m_ID, or Nothing when the table is missing or no row
    ''' matches. A missing primary key throws to the caller, because only OLE DB errors are caught.
    ''' </summary>
    Public Function GetCurrentDataRow(ByVal TableName As String) As DataRow
        Dim rows As DataRowCollection
        Dim table As DataTable 'VER 4.2 NEW

        Try
            table = m_DataSet.Tables(TableName) 'VER 4.2 NEW
            If table Is Nothing Then 'VER 4.2 NEW
                Return (Nothing)
            End If
            rows = table.Rows 'VER 4.1 COMT
            If rows Is Nothing Then 'VER 4.1 COMT
                Return (Nothing)
            End If
            Return rows.Find(m_ID) 'VER 4.1 COMT
        Catch ex As OleDbException
            Return (Nothing)
        End Try
    End Function

    ''' <summary>
    ''' Same lookup as above but by InId, which leaves m_ID unchanged.
    ''' </summary>
    Public Function GetCurrentDataRow(ByVal TableName As String, ByVal InId As String) As DataRow ' VER 4.1 NEW
        Dim rows As DataRowCollection
        Dim table As DataTable 'VER 4.2 NEW
        Try
            table = m_DataSet.Tables(TableName) 'VER 4.2 NEW
            If table Is Nothing Then 'VER 4.2 NEW
                Return (Nothing)
            End If
            rows = table.Rows 'VER 4.1 COMT
            If rows Is Nothing Then 'VER 4.1 COMT
                Return (Nothing)
            End If
            Return rows.Find(InId) 'VER 4.1 COMT
        Catch ex As OleDbException
            Return (Nothing)
        End Try
    End Function

    ''' <summary>
    ''' The new row has the table's columns and defaults but is not added to the table; the caller
    ''' must add it and then call UpdateDataSet. A missing table throws to the caller.
    ''' </summary>
    Public Function GetNewDataRow(ByVal TableName As String) As DataRow
        Dim NewDataRow As DataRow
        Try
            NewDataRow = m_DataSet.Tables(TableName).NewRow
            Return (NewDataRow)
        Catch ex As OleDbException
            Return (Nothing)
        End Try
    End Function

    ''' <summary>
    ''' Fills a new DataSet each call, separate from the shared one. It does not join the open
    ''' transaction, and it returns Nothing on error.
    ''' </summary>
    Public Function MyDataSet(ByVal TableName As String, ByVal sql As String) As DataSet
        Try
            Dim tempDataSet As DataSet
            Dim tempDataAdapter As OleDbDataAdapter
            tempDataSet = New DataSet
            tempDataAdapter = New OleDbDataAdapter(sql, m_Database)
            tempDataAdapter.Fill(tempDataSet, TableName)
            Return (tempDataSet)
        Catch ex As Exception
            DisplayException(ex)
            DisplayMessage("Command Information: " & sql)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' dtDate fills the first ? placeholder in sql. If a command could not be built, an empty
    ''' DataSet is returned instead of Nothing.
    ''' </summary>
    Public Function MyDataSet(ByVal TableName As String, ByVal sql As String, ByVal dtDate As Date) As DataSet
        Try
            Dim tempDataSet As DataSet
            Dim tempDataAdapter As OleDbDataAdapter
            Dim myCommand As OleDbCommand

            tempDataSet = New DataSet
            myCommand = New OleDbCommand(sql, m_Database)
            If Not (myCommand Is Nothing) Then
                myCommand.Parameters.AddWithValue("@p_DateTime", SqlDbType.DateTime) 'VER4.1 NEW
                myCommand.Parameters("@p_DateTime").Value = dtDate 'VER 4.1 NEW
                tempDataAdapter = New OleDbDataAdapter(myCommand)
                If Not (tempDataAdapter Is Nothing) Then
                    tempDataAdapter.Fill(tempDataSet, TableName)
                End If
            End If
            Return (tempDataSet)
        Catch ex As Exception
            DisplayException(ex)
            DisplayMessage("Command Information: " & sql)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' OLE DB binds by position, so dtDate1 fills the first ? in sql and dtDate2 the second,
    ''' whatever the parameter names.
    ''' </summary>
    Public Function MyDataSet(ByVal TableName As String, ByVal sql As String, ByVal dtDate1 As Date, ByVal dtDate2 As Date) As DataSet
        Try
            Dim tempDataSet As DataSet
            Dim tempDataAdapter As OleDbDataAdapter
            Dim myCommand As OleDbCommand

            tempDataSet = New DataSet
            myCommand = New OleDbCommand(sql, m_Database)
            If Not (myCommand Is Nothing) Then
                myCommand.Parameters.AddWithValue("@p_DateTime1", SqlDbType.DateTime) 'VER4.1 NEW
                myCommand.Parameters("@p_DateTime1").Value = dtDate1 'VER 4.1 NEW
                myCommand.Parameters.AddWithValue("@p_DateTime2", SqlDbType.DateTime) 'VER4.1 NEW
                myCommand.Parameters("@p_DateTime2").Value = dtDate2 'VER 4.1 NEW
                tempDataAdapter = New OleDbDataAdapter(myCommand)
                If Not (tempDataAdapter Is Nothing) Then
                    tempDataAdapter.Fill(tempDataSet, TableName)
                    tempDataAdapter.SelectCommand = tempDataAdapter.DeleteCommand 'VER 4.5 NEW
                    tempDataAdapter.Dispose() 'VER 4.5 NEW
                End If
            End If
            Return (tempDataSet)
        Catch ex As Exception
            DisplayException(ex)
            DisplayMessage("Command Information: " & sql)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Runs the query through this instance's adapter and the shared transaction, if any. It leaves
    ''' the adapter's select replaced, so a later UpdateDataSet builds its commands from this sql.
    ''' </summary>
    Public Function QuerySQLData(ByVal sql As String) As DataTable
        Dim dtMyDataTable As DataTable 'VER 4.2 NEW
        dtMyDataTable = New DataTable 'VER 4.2 NEW
        Try
            ' When m_Transaction is Nothing, the command runs outside any transaction.
            m_DataAdapter.SelectCommand = New OleDbCommand(sql, m_Database, m_Transaction) 'VER 4.2 NEW
            m_DataAdapter.Fill(dtMyDataTable)
            Return (dtMyDataTable)
        Catch ex As Exception
            DisplayException(ex)
            DisplayMessage("Command Information: " & sql)
        End Try
        Return Nothing
    End Function

End Class
