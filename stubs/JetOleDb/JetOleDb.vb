' Stand-in for System.Data.OleDb with the Jet 4.0 provider, which has no engine here: the OleDb classes that
' 016_HWVDBConvert's ClsBase uses, under the same names, in namespace JetOleDb. The work is handed to SQLite
' (Mono.Data.Sqlite) through the ADODB stand-in's JetProvider, so these reach the same files as ADODB and ADOX.
Namespace JetOleDb

    ''' <summary>An error reported by the provider.</summary>
    Public Class OleDbException
        Inherits Exception

        Public Sub New(ByVal sMessage As String, ByVal inner As Exception)
            MyBase.New(sMessage, inner)
        End Sub
    End Class

    Public Class OleDbConnection
        Implements IDisposable

        Private m_Connection As SqliteConnection

        Public Property ConnectionString As String

        Public Sub New(ByVal sConnectionString As String)
            ConnectionString = sConnectionString
        End Sub

        Friend ReadOnly Property Inner As SqliteConnection
            Get
                If m_Connection Is Nothing Then Throw New InvalidOperationException("The connection is not open.")
                Return m_Connection
            End Get
        End Property

        Public ReadOnly Property State As ConnectionState
            Get
                If m_Connection Is Nothing Then Return ConnectionState.Closed
                Return ConnectionState.Open
            End Get
        End Property

        Public Sub Open()
            Try
                ' Calling Open on a connection that is already open opens a second SQLite
                ' connection and drops the first one without closing it; System.Data.OleDb instead
                ' throws InvalidOperationException when the connection is not closed.
                m_Connection = ADODB.JetProvider.OpenDatabase(ConnectionString)
            Catch ex As Exception
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Sub

        Public Function BeginTransaction() As OleDbTransaction
            Return New OleDbTransaction(Inner.BeginTransaction())
        End Function

        Public Sub Close()
            If m_Connection IsNot Nothing Then
                m_Connection.Close()
                m_Connection.Dispose()
                m_Connection = Nothing
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    Public Class OleDbTransaction
        Implements IDisposable

        Friend ReadOnly Inner As SqliteTransaction

        Friend Sub New(ByVal trans As SqliteTransaction)
            Inner = trans
        End Sub

        Public Sub Commit()
            Inner.Commit()
        End Sub

        Public Sub Rollback()
            Inner.Rollback()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Inner.Dispose()
        End Sub
    End Class

    Public Class OleDbParameter
        Public Property ParameterName As String
        Public Property Value As Object
    End Class

    Public Class OleDbParameterCollection
        Inherits List(Of OleDbParameter)

        ''' <summary>Jet binds by position: each parameter fills the next ? mark.</summary>
        Public Function AddWithValue(ByVal sName As String, ByVal oValue As Object) As OleDbParameter
            Dim p As New OleDbParameter With {.ParameterName = sName, .Value = oValue}
            Add(p)
            Return p
        End Function

        Default Public Overloads ReadOnly Property Item(ByVal sName As String) As OleDbParameter
            Get
                ' A name that matches no parameter returns Nothing here, because List.Find returns
                ' the default value; System.Data.OleDb's OleDbParameterCollection throws
                ' IndexOutOfRangeException for an unknown name.
                Return Find(Function(p) String.Equals(p.ParameterName, sName, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property

        Friend Function ToList() As IList(Of KeyValuePair(Of String, Object))
            Dim lst As New List(Of KeyValuePair(Of String, Object))
            ' Names such as "@p_DateTime" don't stand in Jet text, so these fill the ? marks.
            For Each p As OleDbParameter In Me
                lst.Add(New KeyValuePair(Of String, Object)(Nothing, p.Value))
            Next
            Return lst
        End Function
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Public Property CommandText As String = ""
        Public Property CommandType As CommandType = CommandType.Text
        Public Property Connection As OleDbConnection
        Public Property Transaction As OleDbTransaction
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal sCommandText As String, Optional ByVal conn As OleDbConnection = Nothing, Optional ByVal trans As OleDbTransaction = Nothing)
            CommandText = sCommandText
            Connection = conn
            Transaction = trans
        End Sub

        ''' <summary>The SQLite command for this Jet statement.</summary>
        Friend Function CreateInner() As SqliteCommand
            If Connection Is Nothing Then Throw New InvalidOperationException("The command has no connection.")
            Dim cmd As SqliteCommand = ADODB.JetProvider.CreateCommand(Connection.Inner, CommandText, Parameters.ToList())
            If Transaction IsNot Nothing Then cmd.Transaction = Transaction.Inner
            Return cmd
        End Function

        Public Function ExecuteNonQuery() As Integer
            If Connection Is Nothing Then Throw New InvalidOperationException("The command has no connection.")
            Try
                Return ADODB.JetProvider.ExecuteNonQuery(Connection.Inner, CommandText, Parameters.ToList(), If(Transaction Is Nothing, Nothing, Transaction.Inner))
            Catch ex As SqliteException
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Function

        Public Function ExecuteScalar() As Object
            Try
                Using cmd As SqliteCommand = CreateInner()
                    Return cmd.ExecuteScalar()
                End Using
            Catch ex As SqliteException
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Implements IDisposable

        Public Property SelectCommand As OleDbCommand
        Public Property DeleteCommand As OleDbCommand
        ''' <summary>Set by OleDbCommandBuilder: Update then builds its insert, update and delete commands.</summary>
        Friend Property HasBuilder As Boolean

        Public Sub New(ByVal cmd As OleDbCommand)
            SelectCommand = cmd
        End Sub

        Public Sub New(ByVal sSql As String, ByVal conn As OleDbConnection)
            SelectCommand = New OleDbCommand(sSql, conn)
        End Sub

        Private Function CreateInner() As SqliteDataAdapter
            Return New SqliteDataAdapter(SelectCommand.CreateInner())
        End Function

        Public Function Fill(ByVal ds As DataSet, ByVal sTable As String) As Integer
            Try
                Using da As SqliteDataAdapter = CreateInner()
                    Return da.Fill(ds, sTable)
                End Using
            Catch ex As SqliteException
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Function

        Public Function Fill(ByVal dt As DataTable) As Integer
            Try
                Using da As SqliteDataAdapter = CreateInner()
                    Return da.Fill(dt)
                End Using
            Catch ex As SqliteException
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Function

        Public Function FillSchema(ByVal ds As DataSet, ByVal schema As SchemaType, ByVal sTable As String) As DataTable()
            Try
                Using da As SqliteDataAdapter = CreateInner()
                    Dim adt As DataTable() = da.FillSchema(ds, schema, sTable)
                    For Each dt As DataTable In adt
                        AllowNulls(dt)
                    Next
                    Return adt
                End Using
            Catch ex As SqliteException
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Function

        Public Function FillSchema(ByVal dt As DataTable, ByVal schema As SchemaType) As DataTable
            Try
                Using da As SqliteDataAdapter = CreateInner()
                    Return AllowNulls(da.FillSchema(dt, schema))
                End Using
            Catch ex As SqliteException
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Function

        ''' <summary>
        ''' As the Jet provider reports them, only key columns refuse nulls in a loaded schema, so
        ''' a select of some columns fills a table whose other columns stay empty.
        ''' </summary>
        Private Shared Function AllowNulls(ByVal dt As DataTable) As DataTable
            If dt Is Nothing Then Return dt
            For Each col As DataColumn In dt.Columns
                If Array.IndexOf(dt.PrimaryKey, col) < 0 Then col.AllowDBNull = True
            Next
            Return dt
        End Function

        ''' <summary>Writes the table's pending rows with the commands a command builder makes from SelectCommand.</summary>
        Public Function Update(ByVal ds As DataSet, ByVal sTable As String) As Integer
            ' A DeleteCommand set on the adapter is ignored. Update runs only when a builder has
            ' been attached and then generates every command from SelectCommand. System.Data.OleDb
            ' uses a command set on the adapter and generates only the missing ones.
            If Not HasBuilder Then Throw New InvalidOperationException("Update requires a valid InsertCommand, UpdateCommand or DeleteCommand.")
            Try
                Using da As SqliteDataAdapter = CreateInner()
                    Using builder As New SqliteCommandBuilder(da)
                        builder.QuotePrefix = "["
                        builder.QuoteSuffix = "]"
                        Return da.Update(ds, sTable)
                    End Using
                End Using
            Catch ex As SqliteException
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OleDbCommandBuilder
        Implements IDisposable

        Public Sub New(ByVal adapter As OleDbDataAdapter)
            adapter.HasBuilder = True
        End Sub

        ''' <summary>
        ''' Disposing the builder here leaves HasBuilder set, so later Update calls still generate
        ''' commands. System.Data.OleDb's builder detaches from its adapter when it is disposed.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
