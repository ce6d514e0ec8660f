Imports HWVDBDatabase
Imports HWVDBConvert.PublicModule

''' <summary>
''' Wraps one database table. Generated SQL addresses the row whose id column equals a given id, and
''' caller-written SQL goes straight to the database wrapper. Most methods turn a wrapper error code
''' or an exception into messages for the user and a False result, instead of throwing.
''' </summary>
Public Class ClsBase
    '
    'Put all the database specific classes here. This will control when data is referenced from the database or from the
    'dataset inside of the class
    '

    Private m_Database As HWDatabase         'Wrapper around VB Database Manager
    ''' <summary>
    ''' Used in every generated SQL statement and as the name of the in-memory table built by
    ''' SetDataTable.
    ''' </summary>
    Private m_TableName As String
    Private m_TableColumnCount As Integer
    ''' <summary>
    ''' Filled once by the constructor in table order, so a position in this array is the index
    ''' GetColumnIndex reports; Dispose empties it.
    ''' </summary>
    Private m_TableColumnNames() As String

    Private m_IdColumnName As String         'Name of the column in the table which is a unique id
    Private m_SavedId As String              'Id of the object used in this class (possible not actually the current object)
    Private m_SavedName As String            'Name (duplicate of ID but as a string)

    Private m_DataTable As DataTable         'In-memory copy of table data
    Private m_DataSet As DataSet             'If the class supports datasets
    Private m_DataView As DataView           'Used to bind to datagrid components

    ''' <summary>
    ''' GetCurrentDataRow pastes the stored id into its SQL as it is, so it must be text the id
    ''' column accepts, such as "42".
    ''' </summary>
    Public Sub SetId(ByVal sId As String)
        m_SavedId = sId
    End Sub

    Public Function GetId() As String
        Return (m_SavedId)
    End Function

    ''' <summary>
    ''' The name is only stored for callers; no other method here reads it.
    ''' </summary>
    Public Sub SetName(ByVal sName As String)
        m_SavedName = sName
    End Sub

    Public Function GetName() As String
        Return (m_SavedName)
    End Function

    ''' <summary>
    ''' Connects the object to a table. It casts the database object to the wrapper type, builds the
    ''' in-memory table and reads the column list. A failure at any step is shown to the user, and
    ''' the object is still created, possibly with only part of its state set.
    ''' </summary>
    Public Sub New(ByRef dbDatabase As Object, ByVal sTableName As String, ByVal sIdColumnName As String)
        Try
            ' CType throws if the object passed is not an HWDatabase, so control goes to the Catch
            ' with every field still unset.
            m_Database = CType(dbDatabase, HWVDBDatabase.HWDatabase)
            m_TableName = sTableName
            m_IdColumnName = sIdColumnName
            ' Asking for id -1 loads the table's columns into the in-memory table and view. As
            ' long as no row has id -1, no rows come back, so NewRow in GetDataRow gets the right
            ' schema without any data being loaded.
            SetDataTable("Select * FROM " + m_TableName + " WHERE " + m_IdColumnName + " = -1")
            ' GetColumnCount and GetColumnNames fill these fields through ByRef arguments. They
            ' are read only here, so later schema changes are not seen.
            m_Database.GetColumnCount(m_TableName, m_TableColumnCount)
            m_Database.GetColumnNames(m_TableName, m_TableColumnNames)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing when the last SetDataTable failed, and after Dispose.
    ''' </summary>
    Public Function GetDataView() As DataView
        Return (m_DataView)
    End Function

    ''' <summary>
    ''' Runs a scalar query with one date as its parameter value. dValue is meaningful only when
    ''' True is returned.
    ''' </summary>
    Public Function GetScalar(ByVal sql As String, ByVal dtDateTime As DateTime, ByRef dValue As Double) As Boolean
        Dim eResult As HWDatabase.enumErrorCode
        Dim oaData(0) As Object
        Try
            oaData(0) = dtDateTime
            eResult = m_Database.ExecuteScalarQuery(sql, oaData, dValue)
            oaData = Nothing
            If eResult = HWDatabase.enumErrorCode.ERROR_NONE Then
                Return (True)
            Else
                ' On any error code the user sees two messages: the wrapper's text for the code,
                ' then the SQL itself. The other query methods repeat this pattern.
                DisplayMessage("Database Error:" + ControlChars.NewLine + m_Database.ErrorMessage(eResult), , "Get Scalar")
                DisplayMessage("SQL: " + sql, , , True)
                Return (False)
            End If
        Catch ex As Exception
            DisplayException(ex)
            DisplayMessage("Command Information: " + sql, , , True)
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' Same as the dated overload, but for SQL that needs no parameter values.
    ''' </summary>
    Public Function GetScalar(ByVal sql As String, ByRef dValue As Double) As Boolean
        Dim eResult As HWDatabase.enumErrorCode
        Try
            eResult = m_Database.ExecuteScalarQuery(sql, dValue)
            If eResult = HWDatabase.enumErrorCode.ERROR_NONE Then
                Return (True)
            Else
                DisplayMessage("Database Error:" + ControlChars.NewLine + m_Database.ErrorMessage(eResult), , "Get Scalar")
                DisplayMessage("SQL: " + sql, , , True)
                Return (False)
            End If
        Catch ex As Exception
            DisplayException(ex)
            DisplayMessage("Command Information: " + sql, , , True)
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' Runs an insert, update or delete. With bAllowZeroRecords True, a statement that matched no
    ''' rows still counts as success. For example, an UPDATE whose WHERE clause finds nothing gives
    ''' ERROR_ZERO_RECORDS_AFFECTED, and this returns True with no message; with the default False
    ''' the user is told and False comes back.
    ''' </summary>
    Public Function ExecuteNonQuery(ByVal sSql As String, Optional ByVal bAllowZeroRecords As Boolean = False) As Boolean
        Dim iRecordsAffected As Integer
        Dim eResult As HWDatabase.enumErrorCode
        Try
            eResult = m_Database.ExecuteNonQuery(sSql, iRecordsAffected)
            If eResult = HWDatabase.enumErrorCode.ERROR_NONE Then
                Return (True)
            ElseIf bAllowZeroRecords And eResult = HWDatabase.enumErrorCode.ERROR_ZERO_RECORDS_AFFECTED Then
                Return (True)
            Else
                DisplayMessage("Database Error:" + ControlChars.NewLine + m_Database.ErrorMessage(eResult), , "Execute Non Query")
                DisplayMessage("SQL: " + sSql, , , True)
                Return (False)
            End If
        Catch ex As Exception
            DisplayException(ex)
            DisplayMessage("Command Information: " + sSql, , , True)
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' Same as the plain overload, with the date handed to the wrapper inside a parameter array.
    ''' </summary>
    Public Function ExecuteNonQuery(ByVal sSql As String, ByVal dateDateTime As DateTime, Optional ByVal bAllowZeroRecords As Boolean = False) As Boolean
        Dim iRecordsAffected As Integer
        Dim eResult As HWDatabase.enumErrorCode
        Dim oaData(1) As Object
        Try
            oaData(1) = dateDateTime
            eResult = m_Database.ExecuteNonQuery(sSql, oaData, iRecordsAffected)
            oaData = Nothing
            If eResult = HWDatabase.enumErrorCode.ERROR_NONE Then
                Return (True)
            ElseIf bAllowZeroRecords And eResult = HWDatabase.enumErrorCode.ERROR_ZERO_RECORDS_AFFECTED Then
                Return (True)
            Else
                DisplayMessage("Database Error:" + ControlChars.NewLine + m_Database.ErrorMessage(eResult), , "Execute Non Query")
                DisplayMessage("SQL: " + sSql, , , True)
                Return (False)
            End If
        Catch ex As Exception
            DisplayException(ex)
            DisplayMessage("Command Information: " + sSql, , , True)
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' Passes caller-built parameter values through unchanged. Unlike the other overloads, any code
    ''' other than ERROR_NONE, including zero affected rows, is reported and returns False.
    ''' </summary>
    Public Function ExecuteNonQuery(ByVal sSql As String, ByVal oaData() As Object) As Boolean
        Dim iRecordsAffected As Integer
        Dim eResult As HWDatabase.enumErrorCode
        Try
            eResult = m_Database.ExecuteNonQuery(sSql, oaData, iRecordsAffected)
            If eResult = HWDatabase.enumErrorCode.ERROR_NONE Then
                Return (True)
            Else
                DisplayMessage("Database Error:" + ControlChars.NewLine + m_Database.ErrorMessage(eResult), , "Execute Non Query")
                DisplayMessage("SQL: " + sSql, , , True)
                Return (False)
            End If
        Catch ex As Exception
            DisplayException(ex)
            DisplayMessage("Command Information: " + sSql, , , True)
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' Because dtData is ByRef, whatever table reference the wrapper leaves in it is what the
    ''' caller sees.
    ''' </summary>
    Public Function ExecuteQuery(ByVal sSql As String, ByRef dtData As DataTable) As Boolean
        Dim eResult As HWDatabase.enumErrorCode
        Try
            eResult = m_Database.ExecuteQuery(sSql, dtData)
            If eResult = HWDatabase.enumErrorCode.ERROR_NONE Then
                Return (True)
            Else
                DisplayMessage("Database Error:" + ControlChars.NewLine + m_Database.ErrorMessage(eResult), , "Execute Query")
                DisplayMessage("SQL: " + sSql, , , True)
                Return (False)
            End If
        Catch ex As Exception
            DisplayException(ex)
            DisplayMessage("Command Information: " + sSql, , , True)
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' Like the plain query, but the date and the parameter name are handed to the wrapper together
    ''' with the SQL.
    ''' </summary>
    Public Function ExecuteQuery(ByVal sSql As String, ByRef dtData As DataTable, ByVal dateDateTime As DateTime, ByVal sParameterName As String) As Boolean
        Dim eResult As HWDatabase.enumErrorCode
        Try
            eResult = m_Database.ExecuteQuery(sSql, dtData, dateDateTime, sParameterName)
            If eResult = HWDatabase.enumErrorCode.ERROR_NONE Then
                Return (True)
            Else
                DisplayMessage("Database Error:" + ControlChars.NewLine + m_Database.ErrorMessage(eResult), , "Execute Query")
                DisplayMessage("SQL: " + sSql, , , True)
                Return (False)
            End If
        Catch ex As Exception
            DisplayException(ex)
            DisplayMessage("Command Information: " + sSql, , , True)
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' Loads rows into the table named sTableName that already sits in dsData. The set must contain
    ''' that table, because DataTableCollection returns Nothing for an unknown name, and that
    ''' Nothing is what would reach the wrapper.
    ''' </summary>
    Public Function GetDataSet(ByVal sTableName As String, ByVal sSql As String, ByRef dsData As DataSet) As Boolean
        Dim eResult As HWDatabase.enumErrorCode
        Try
            eResult = m_Database.ExecuteQuery(sSql, dsData.Tables(sTableName))
            If eResult = HWDatabase.enumErrorCode.ERROR_NONE Then
                Return (True)
            Else
                DisplayMessage("Database Error:" + ControlChars.NewLine + m_Database.ErrorMessage(eResult), , "Get Data Set")
                DisplayMessage("SQL: " + sSql, , , True)
                Return (False)
            End If
        Catch ex As Exception
            DisplayException(ex)
            DisplayMessage("Command Information: " + sSql, , , True)
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' Dated form of GetDataSet; the same rule about the named table applies.
    ''' </summary>
    Public Function GetDataSet(ByVal sTableName As String, ByVal sSql As String, ByRef dsData As DataSet, ByVal dateDateTime As DateTime, ByVal sParameterName As String) As Boolean
        Dim eResult As HWDatabase.enumErrorCode
        Try
            eResult = m_Database.ExecuteQuery(sSql, dsData.Tables(sTableName), dateDateTime, sParameterName)
            If eResult = HWDatabase.enumErrorCode.ERROR_NONE Then
                Return (True)
            Else
                DisplayMessage("Database Error:" + ControlChars.NewLine + m_Database.ErrorMessage(eResult), , "Get Data Set")
                DisplayMessage("SQL: " + sSql, , , True)
                Return (False)
            End If
        Catch ex As Exception
            DisplayException(ex)
            DisplayMessage("Command Information: " + sSql, , , True)
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' GetDataSet with a caller-built array of parameter values passed through to the wrapper.
    ''' </summary>
    Public Function GetDataSet(ByVal sTableName As String, ByVal sSql As String, ByRef dsData As DataSet, ByVal oaData() As Object) As Boolean
        Dim eResult As HWDatabase.enumErrorCode
        Try
            eResult = m_Database.ExecuteQuery(sSql, dsData.Tables(sTableName), oaData)
            If eResult = HWDatabase.enumErrorCode.ERROR_NONE Then
                Return (True)
            Else
                DisplayMessage("Database Error:" + ControlChars.NewLine + m_Database.ErrorMessage(eResult), , "Get Data Set")
                DisplayMessage("SQL: " + sSql, , , True)
                Return (False)
            End If
        Catch ex As Exception
            DisplayException(ex)
            DisplayMessage("Command Information: " + sSql, , , True)
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' Inserts a row from the values in v and returns its generated id in iNewId. Success needs
    ''' both ERROR_NONE and an id above zero, so an id of 0 or less counts as failure even when the
    ''' wrapper reports no error.
    ''' </summary>
    Public Function AddDataRow(ByVal v() As Object, ByRef iNewId As Integer) As Boolean
        Dim bError As Boolean = False
        Dim eResult As HWDatabase.enumErrorCode
        Try
            eResult = m_Database.AddRecord(m_TableName, m_IdColumnName, v, iNewId)
            If eResult = HWDatabase.enumErrorCode.ERROR_NONE Then
                If iNewId > 0 Then
                    Return (True)
                Else
                    DisplayMessage("Database Error:" + ControlChars.NewLine + m_Database.ErrorMessage(eResult), , "Add Data Row")
                    Return (False)
                End If
            Else
                DisplayMessage("Database Error:" + ControlChars.NewLine + m_Database.ErrorMessage(eResult), , "Get Data Set")
                Return (False)
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return (False)
    End Function

    ''' <summary>
    ''' Writes v to the row whose id column equals sId. Success needs exactly one updated record, so
    ''' 0 rows (no such id) and 2 or more (duplicate ids) both return False. A wrapper error code
    ''' returns False with no message.
    ''' </summary>
    Public Function UpdateDataRow(ByVal sId As String, ByVal v() As Object) As Boolean
        Dim bError As Boolean = False
        Dim eResult As HWDatabase.enumErrorCode
        Dim iRecordsUpdated As Integer
        Try
            eResult = m_Database.UpdateRecord(m_TableName, v, sId, m_IdColumnName, iRecordsUpdated)
            If eResult = HWDatabase.enumErrorCode.ERROR_NONE Then
                If iRecordsUpdated = 1 Then
                    Return (True)
                Else
                    DisplayMessage("Database Error:" + ControlChars.NewLine + m_Database.ErrorMessage(eResult), , "Update Data Row")
                    Return (False)
                End If
            Else
                Return (False)
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return (False)
    End Function

    ''' <summary>
    ''' Deletes the row whose id equals sId, with the same exactly-one-row rule as UpdateDataRow.
    ''' </summary>
    Public Function DeleteDataRow(ByVal sId As String) As Boolean
        Dim iRecordsDeleted As Integer
        Dim drRow As DataRow
        Dim bError As Boolean = False
        Dim eResult As HWDatabase.enumErrorCode
        Try
            eResult = m_Database.DeleteRecord(m_TableName, sId, m_IdColumnName, iRecordsDeleted)
            If eResult = HWDatabase.enumErrorCode.ERROR_NONE Then
                If iRecordsDeleted = 1 Then
                    ' AcceptChanges is applied only to in-memory rows with the deleted id, so edits
                    ' pending on other rows are still written by UpdateDataSet. The deleted row
                    ' itself stays in the in-memory table.
                    For Each drRow In m_DataTable.Rows
                        If ConvertToString(drRow.Item(m_IdColumnName)) = sId Then
                            drRow.AcceptChanges()
                        End If
                    Next
                    Return (True)
                Else
                    DisplayMessage("Database Error:" + ControlChars.NewLine + m_Database.ErrorMessage(eResult), , "Delete Data Row")
                    Return (False)
                End If
            Else
                Return (False)
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return (False)
    End Function

    ''' <summary>
    ''' Counts rows in the in-memory table, not in the database, so the number reflects the last
    ''' SetDataTable, FillTable or CloneTable. With no table, lRecordCount is set to 0 and False is
    ''' returned.
    ''' </summary>
    Public Function GetRowCount(ByRef lRecordCount As Long) As Boolean
        Try
            If Not m_DataTable Is Nothing Then
                If Not m_DataTable.Rows Is Nothing Then
                    lRecordCount = m_DataTable.Rows.Count
                    Return (True)
                End If
            End If

            lRecordCount = 0
            Return (False)

        Catch ex As Exception
            DisplayException(ex)
        End Try

        Return (False)
    End Function

    ''' <summary>
    ''' Returns the count cached by the constructor, not the columns of the in-memory table, so it
    ''' can differ after FillTable or CloneTable load a table with another layout.
    ''' </summary>
    Public Function GetColumnCount(ByRef iColumnCount As Integer) As Boolean
        Try
            iColumnCount = m_TableColumnCount
            Return (True)
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return (False)
    End Function

    ''' <summary>
    ''' Returns the zero-based position of a name in the column list read by the constructor, and
    ''' the first match wins. If no name matches, iColumnIndex keeps the value the caller passed in,
    ''' and True is still returned.
    ''' </summary>
    Public Function GetColumnIndex(ByVal sColumnName As String, ByRef iColumnIndex As Integer) As Boolean
        Dim iCounter As Integer
        Dim sName As String
        Try
            iCounter = 0
            For Each sName In m_TableColumnNames
                If sName = sColumnName Then
                    iColumnIndex = iCounter
                    Exit For
                End If
                iCounter += 1
            Next
            Return (True)
        Catch ex As Exception
            DisplayException(ex)
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' Fetches the row with id sId from the database into a temporary table and returns it as a new
    ''' row shaped by the in-memory table. Returns True only when exactly one row comes back; no row
    ''' or several rows give False with no message.
    ''' </summary>
    Public Function GetDataRow(ByVal sId As String, ByRef drData As DataRow) As Boolean
        Dim dtTable As DataTable
        Dim bError As Boolean = False
        Dim eResult As HWDatabase.enumErrorCode
        Dim sSql As String
        Try
            dtTable = New DataTable
            If Not dtTable Is Nothing Then
                ' The id goes into the SQL text as it is, so it must already suit the column: sId
                ' "42" gives "WHERE <id column> = 42" for a numeric id.
                sSql = "SELECT * FROM " + m_TableName + " WHERE " + m_IdColumnName + " = " + sId
                eResult = m_Database.ExecuteQuery(sSql, dtTable)
                If eResult = HWDatabase.enumErrorCode.ERROR_NONE Then
                    If dtTable.Rows.Count = 1 Then
                        'Only one record
                        'Add record to table
                        drData = m_DataTable.NewRow
                        ' NewRow makes a row with the in-memory table's columns but never adds it
                        ' to that table, so the caller gets a detached row. Copying ItemArray
                        ' works because both tables come from SELECT * on the same table. If
                        ' m_DataTable is Nothing, NewRow throws and the Catch returns False.
                        drData.ItemArray = CType(dtTable.Rows(0).ItemArray.Clone, Object())

                        bError = True
                    End If
                Else
                    DisplayMessage("Database Error:" + ControlChars.NewLine + m_Database.ErrorMessage(eResult), , "Get Data Row")
                    DisplayMessage("SQL: " + sSql, , , True)
                End If
                ' The temporary table is emptied and disposed on every path that reaches here,
                ' whether the row was found or not.
                dtTable.Clear()
                dtTable.Dispose()
                dtTable = Nothing
            End If
            Return (bError)
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return (False)
    End Function

    ''' <summary>
    ''' Same lookup as GetDataRow, but it returns the plain column values, so it does not depend on
    ''' the in-memory table. oaData is assigned only when exactly one row is found.
    ''' </summary>
    Public Function GetDataRowArray(ByVal sId As String, ByRef oaData() As Object) As Boolean
        Dim dtTable As DataTable
        Dim bError As Boolean = False
        Dim eResult As HWDatabase.enumErrorCode
        Dim sSql As String
        Try
            dtTable = New DataTable
            If Not dtTable Is Nothing Then
                sSql = "SELECT * FROM " + m_TableName + " WHERE " + m_IdColumnName + " = " + sId
                eResult = m_Database.ExecuteQuery(sSql, dtTable)
                If eResult = HWDatabase.enumErrorCode.ERROR_NONE Then
                    If dtTable.Rows.Count = 1 Then
                        'Only one record
                        'Add record to table
                        oaData = CType(dtTable.Rows(0).ItemArray.Clone, Object())
                        bError = True
                    End If
                Else
                    DisplayMessage("Database Error:" + ControlChars.NewLine + m_Database.ErrorMessage(eResult), , "Get Data Row")
                    DisplayMessage("SQL: " + sSql, , , True)
                End If
                dtTable.Clear()
                dtTable.Dispose()
                dtTable = Nothing
            End If
            Return (bError)
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return (False)
    End Function

    ''' <summary>
    ''' Looks up the row whose id was stored with SetId. Unlike GetDataRow, any number of matches
    ''' above zero is accepted, and the first row is used.
    ''' </summary>
    Public Function GetCurrentDataRow(ByRef drData As DataRow) As Boolean
        Dim dtTable As DataTable
        Dim bError As Boolean = True
        Dim eResult As HWDatabase.enumErrorCode
        Dim sSql As String
        Try
            'Give back a null value
            drData = Nothing

            'Am I querying something?
            If Not (m_TableName = "" Or m_IdColumnName = "" Or m_SavedId = "") Then

                ' The query runs only when the table name, id column and saved id are all set; in
                ' VB, Nothing compares equal to "", so an id never set skips it. In that case True
                ' is returned with drData still Nothing, so callers must check drData as well as
                ' the result.
                sSql = "SELECT * FROM " + m_TableName + " WHERE " + m_IdColumnName + " = " + m_SavedId

                dtTable = New DataTable
                eResult = m_Database.ExecuteQuery(sSql, dtTable)

                If eResult = HWDatabase.enumErrorCode.ERROR_NONE Then
                    'Default is that it was not found
                    bError = False
                    If Not dtTable Is Nothing Then
                        If dtTable.Rows.Count > 0 Then
                            'Only one record
                            'Add record to table
                            drData = m_DataTable.NewRow
                            drData.ItemArray = CType(dtTable.Rows(0).ItemArray.Clone, Object())
                            bError = True
                        End If
                    End If
                Else
                    DisplayMessage("Database Error:" + ControlChars.NewLine + m_Database.ErrorMessage(eResult), , "Get Current Data Row")
                    DisplayMessage("SQL: " + sSql, , , True)
                    ' A wrapper error returns False after the messages, the same result as a row
                    ' that was not found.
                    bError = False
                End If

                dtTable.Clear()
                dtTable.Dispose()
                dtTable = Nothing
            End If
            Return (bError)

        Catch ex As Exception
            DisplayException(ex)
            Return (False)
        End Try

    End Function

    ''' <summary>
    ''' Replaces the in-memory data with the result of sSQL. The old set, table and view are
    ''' disposed first; then a new set holding one table is filled and wrapped in a view. Anything
    ''' bound to a view from an earlier GetDataView call still points at the disposed view and must
    ''' be bound to the new one.
    ''' </summary>
    Public Function SetDataTable(ByVal sSQL As String) As Boolean
        Dim eResult As HWDatabase.enumErrorCode
        Try
            If Not m_DataTable Is Nothing Then
                m_DataTable.Clear()
                m_DataTable.Dispose()
                m_DataTable = Nothing
            End If
            If Not m_DataView Is Nothing Then
                m_DataView.Dispose()
                m_DataView = Nothing
            End If
            If Not m_DataSet Is Nothing Then
                m_DataSet.Clear()
                m_DataSet.Dispose()
                m_DataSet = Nothing
            End If
            m_DataSet = New DataSet
            ' Naming the table m_TableName matters, because UpdateDataSet sends its updates to
            ' m_DataTable.TableName.
            m_DataSet.Tables.Add(m_TableName)
            m_DataTable = m_DataSet.Tables(0)
            eResult = m_Database.ExecuteQuery(sSQL, m_DataTable)

            If eResult = HWDatabase.enumErrorCode.ERROR_NONE Then
                ' The view is created only on success, so after a failed query m_DataView stays
                ' Nothing.
                m_DataView = New DataView(m_DataTable)
                ' Grids bound to the view may edit cells but cannot add or remove rows. Edited
                ' rows become Modified, which is the state UpdateDataSet writes back.
                m_DataView.AllowNew = False
                m_DataView.AllowDelete = False
                m_DataView.AllowEdit = True
                Return (True)
            Else
                DisplayMessage("Database Error:" + ControlChars.NewLine + m_Database.ErrorMessage(eResult), , "Set Data Table")
                DisplayMessage("SQL: " + sSQL, , , True)
                Return (False)
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return (False)
    End Function

    ''' <summary>
    ''' Hands out the object's own table, not a copy. Changes made through it are written by
    ''' UpdateDataSet, and a later SetDataTable, FillTable or CloneTable disposes it.
    ''' </summary>
    Public Function GetDataTable(ByRef dtData As DataTable) As Boolean
        Try
            dtData = m_DataTable
            Return (True)
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return (False)
    End Function

    ''' <summary>
    ''' Asks the wrapper for the key it generated on the last insert; iKey is meaningful only when
    ''' True is returned.
    ''' </summary>
    Public Function GetLastInsertedKey(ByRef iKey As Integer) As Boolean
        Dim eResult As HWDatabase.enumErrorCode
        Try
            eResult = m_Database.GetLastInsertedKey(iKey)
            If eResult = HWDatabase.enumErrorCode.ERROR_NONE Then
                Return (True)
            Else
                DisplayMessage("Database Error:" + ControlChars.NewLine + m_Database.ErrorMessage(eResult), , "Get Last Inserted Key")
                Return (False)
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return (False)
    End Function

    ''' <summary>
    ''' Writes back every row edited in memory. Each Modified row is sent as a full-row update keyed
    ''' by its id column, then AcceptChanges resets all row states so the same edits are not sent
    ''' twice.
    ''' </summary>
    Public Function UpdateDataSet() As Boolean
        Dim drRow As DataRow
        Dim iRowsAffected As Integer
        Dim eResult As HWDatabase.enumErrorCode
        Try
            For Each drRow In m_DataTable.Rows
                If drRow.RowState = DataRowState.Modified Then
                    ' The id is read from the row's current value, so if a grid edit changes the
                    ' id cell, the update is aimed at the row with the new id rather than the one
                    ' that was loaded.
                    eResult = m_Database.UpdateRecord(m_DataTable.TableName, drRow.ItemArray, ConvertToString(drRow.Item(m_IdColumnName)), m_IdColumnName, iRowsAffected)
                    If eResult <> HWDatabase.enumErrorCode.ERROR_NONE Or iRowsAffected <> 1 Then
                        DisplayMessage("Database Error:" + ControlChars.NewLine + m_Database.ErrorMessage(eResult), , "Update Data Set")
                        Return (False)
                    End If
                End If
            Next
            m_DataTable.AcceptChanges()
            Return (True)
        Catch ex As Exception
            DisplayException(ex)
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' Replaces the in-memory table with a full copy of dtData, schema and rows, so later edits to
    ''' dtData do not reach it. The view and data set are left as they were. The new table's name
    ''' comes from dtData, and that is where UpdateDataSet will send updates.
    ''' </summary>
    Public Function FillTable(ByRef dtData As DataTable) As Boolean
        Try
            ' Clearing the old table before dropping it also empties it inside m_DataSet and in
            ' any view built on it.
            If Not m_DataTable Is Nothing Then
                m_DataTable.Clear()
                m_DataTable.Dispose()
                m_DataTable = Nothing
            End If
            m_DataTable = dtData.Copy
            Return (True)
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return (False)

    End Function

    ''' <summary>
    ''' Frees the view, table and set; the class does not implement IDisposable, so nothing calls
    ''' this automatically. When bClear is True, the data is emptied first and the database wrapper
    ''' is also disposed; with the default False the wrapper is left untouched. bDoEvents, True by
    ''' default, calls g_Dorrovel.DoEvents(False) at the end when g_Dorrovel exists.
    ''' </summary>
    Public Sub Dispose(Optional ByVal bDoEvents As Boolean = True, Optional ByVal bClear As Boolean = False)

        ' ReDim to -1 leaves an empty array rather than Nothing, so a later GetColumnIndex loops
        ' zero times instead of failing.
        ReDim m_TableColumnNames(-1)

        If Not m_DataView Is Nothing Then
            m_DataView.Dispose()
            m_DataView = Nothing
        End If

        If Not m_DataTable Is Nothing Then
            If bClear = True Then
                m_DataTable.Clear()
                m_DataTable.AcceptChanges()
                m_DataTable.EndLoadData()
            End If
            m_DataTable.Dispose()
            m_DataTable = Nothing
        End If
        If Not m_DataSet Is Nothing Then
            If bClear = True Then
                m_DataSet.Clear()
            End If
            m_DataSet.Dispose()
            m_DataSet = Nothing
        End If

        If bClear = True Then
            ' Once the wrapper is disposed here, m_Database is Nothing, so every database method
            ' of this object then fails through its Catch and returns False.
            If Not m_Database Is Nothing Then
                m_Database.Dispose()
                m_Database = Nothing
            End If
        End If

        If Not g_Dorrovel Is Nothing Then
            If bDoEvents = True Then
                g_Dorrovel.DoEvents(False)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Replaces the in-memory table with an empty table that has dtData's columns but none of its
    ''' rows. A source with 3 columns and 10 rows gives 3 columns and 0 rows, and GetRowCount then
    ''' reports 0.
    ''' </summary>
    Public Function CloneTable(ByRef dtData As DataTable) As Boolean
        Try
            If Not m_DataTable Is Nothing Then
                m_DataTable.Clear()
                m_DataTable.Dispose()
                m_DataTable = Nothing
            End If
            m_DataTable = dtData.Clone
            Return (True)
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return (False)

    End Function

    ''' <summary>
    ''' Reads one record selected by sSQL into oaRow through the wrapper; oaRow's contents are
    ''' meaningful only when True is returned.
    ''' </summary>
    Public Function ReadRecord(ByVal sSQL As String, ByRef oaRow() As Object) As Boolean
        Dim eResult As HWDatabase.enumErrorCode
        Try
            eResult = m_Database.ReadRecord(sSQL, oaRow)
            If eResult = HWDatabase.enumErrorCode.ERROR_NONE Then
                Return (True)
            Else
                DisplayMessage("Database Error:" + ControlChars.NewLine + m_Database.ErrorMessage(eResult), , "Execute Query")
                DisplayMessage("SQL: " + sSQL, , , True)
                Return (False)
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return (False)
    End Function

End Class
