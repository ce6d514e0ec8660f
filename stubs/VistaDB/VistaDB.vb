' Stand-in for the VistaDB embedded database engine (namespaces VistaDB, VistaDB.DDA, VistaDB.Provider), which no
' package registry serves: only the members that 024_HWVDBDatabase calls. The work is handed to SQLite through
' Mono.Data.Sqlite; the VistaDB SQL that SQLite can't read as written is rewritten (see VistaDBCommand.Translate).
Namespace VistaDB.DDA

    Public Interface IVistaDBColumn
        ReadOnly Property Name As String
        ReadOnly Property RowIndex As Integer
    End Interface

    Public Interface IVistaDBTableSchema
        Inherits IEnumerable(Of IVistaDBColumn), IDisposable
        Default ReadOnly Property Item(ByVal index As Integer) As IVistaDBColumn
        Default ReadOnly Property Item(ByVal name As String) As IVistaDBColumn
        ReadOnly Property ColumnCount As Integer
    End Interface

    ''' <summary>One column of a table, in the table's column order.</summary>
    Friend Class TableColumn
        Implements IVistaDBColumn

        Private ReadOnly m_sName As String
        Private ReadOnly m_iRowIndex As Integer

        Friend Sub New(ByVal sName As String, ByVal iRowIndex As Integer)
            m_sName = sName
            m_iRowIndex = iRowIndex
        End Sub

        Public ReadOnly Property Name As String Implements IVistaDBColumn.Name
            Get
                Return m_sName
            End Get
        End Property

        Public ReadOnly Property RowIndex As Integer Implements IVistaDBColumn.RowIndex
            Get
                Return m_iRowIndex
            End Get
        End Property
    End Class

    ''' <summary>The columns of one table, read from SQLite's table_info.</summary>
    Friend Class TableSchema
        Implements IVistaDBTableSchema

        Private ReadOnly m_lstColumns As New List(Of IVistaDBColumn)

        Friend Sub New(ByVal sTable As String, ByVal conn As SqliteConnection)
            Using cmd As New SqliteCommand("SELECT name FROM pragma_table_info(@t) ORDER BY cid", conn)
                cmd.Parameters.Add(New SqliteParameter("@t", sTable))
                Using rdr As SqliteDataReader = cmd.ExecuteReader()
                    While rdr.Read()
                        m_lstColumns.Add(New TableColumn(rdr.GetString(0), m_lstColumns.Count))
                    End While
                End Using
            End Using
            If m_lstColumns.Count = 0 Then
                Throw New ArgumentException("Table not found: " & sTable)
            End If
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As IVistaDBColumn Implements IVistaDBTableSchema.Item
            Get
                Return m_lstColumns(index)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal name As String) As IVistaDBColumn Implements IVistaDBTableSchema.Item
            Get
                For Each col As IVistaDBColumn In m_lstColumns
                    If String.Equals(col.Name, name, StringComparison.OrdinalIgnoreCase) Then
                        Return col
                    End If
                Next
                Throw New ArgumentException("Column not found: " & name)
            End Get
        End Property

        Public ReadOnly Property ColumnCount As Integer Implements IVistaDBTableSchema.ColumnCount
            Get
                Return m_lstColumns.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of IVistaDBColumn) Implements IEnumerable(Of IVistaDBColumn).GetEnumerator
            Return m_lstColumns.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As Collections.IEnumerator Implements Collections.IEnumerable.GetEnumerator
            Return m_lstColumns.GetEnumerator()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            m_lstColumns.Clear()
        End Sub
    End Class

End Namespace

Namespace VistaDB.Provider

    Public Class VistaDBConnection
        Implements IDisposable

        Private ReadOnly m_sConnectionString As String
        Private m_Connection As SqliteConnection

        Public Sub New()
            m_sConnectionString = ""
        End Sub

        Public Sub New(ByVal sConnectionString As String)
            m_sConnectionString = sConnectionString
        End Sub

        ''' <summary>The SQLite connection doing the work; Nothing until Open.</summary>
        Friend ReadOnly Property Inner As SqliteConnection
            Get
                Return m_Connection
            End Get
        End Property

        Public ReadOnly Property State As ConnectionState
            Get
                If m_Connection Is Nothing Then
                    Return ConnectionState.Closed
                End If
                Return m_Connection.State
            End Get
        End Property

        ''' <summary>Opens the file named by "Data Source" (quoted or not); a missing file throws.</summary>
        Public Sub Open()
            ' Only the Data Source key is read here, and every other key in the connection string
            ' is ignored. The VistaDB connection also acts on keys such as Password and Open Mode.
            Dim m As Match = Regex.Match(m_sConnectionString, "Data\s+Source\s*=\s*(?:'([^']*)'|([^;]*))", RegexOptions.IgnoreCase)
            If Not m.Success Then
                Throw New InvalidOperationException("The connection string names no Data Source")
            End If
            Dim sPath As String = If(m.Groups(1).Success, m.Groups(1).Value, m.Groups(2).Value.Trim())
            m_Connection = OpenFile(sPath)
        End Sub

        Public Sub Close()
            If m_Connection IsNot Nothing Then
                m_Connection.Close()
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If m_Connection IsNot Nothing Then
                m_Connection.Dispose()
                m_Connection = Nothing
            End If
        End Sub

        Public Function GetTableSchema(ByVal sTableName As String) As VistaDB.DDA.IVistaDBTableSchema
            Return New VistaDB.DDA.TableSchema(sTableName, OpenedInner())
        End Function

        ''' <summary>Packs the open database: SQLite's VACUUM rewrites the file without its free pages.</summary>
        Public Sub PackDatabase()
            Pack(OpenedInner())
        End Sub

        Public Shared Sub PackDatabase(ByVal sFileName As String)
            Using conn As SqliteConnection = OpenFile(sFileName)
                Pack(conn)
            End Using
        End Sub

        ''' <summary>Repairs the open database: rebuilds the indexes, then checks the file.</summary>
        Public Sub RepairDatabase()
            Repair(OpenedInner())
        End Sub

        Public Shared Sub RepairDatabase(ByVal sFileName As String)
            Using conn As SqliteConnection = OpenFile(sFileName)
                Repair(conn)
            End Using
        End Sub

        Friend Function OpenedInner() As SqliteConnection
            If m_Connection Is Nothing OrElse m_Connection.State <> ConnectionState.Open Then
                Throw New InvalidOperationException("The connection is not open")
            End If
            Return m_Connection
        End Function

        ''' <summary>SQLite gets the path with the separators of this system.</summary>
        Friend Shared Function NativePath(ByVal sPath As String) As String
            If Path.DirectorySeparatorChar = "/"c Then
                Return sPath.Replace("\"c, "/"c)
            End If
            Return sPath
        End Function

        Private Shared Function OpenFile(ByVal sPath As String) As SqliteConnection
            Dim conn As New SqliteConnection("Data Source=" & NativePath(sPath) & ";FailIfMissing=True")
            conn.Open()
            ' The board files rely on their cascading foreign keys.
            Using cmd As New SqliteCommand("PRAGMA foreign_keys = ON", conn)
                cmd.ExecuteNonQuery()
            End Using
            Return conn
        End Function

        Private Shared Sub Pack(ByVal conn As SqliteConnection)
            Using cmd As New SqliteCommand("VACUUM", conn)
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        Private Shared Sub Repair(ByVal conn As SqliteConnection)
            Using cmd As New SqliteCommand("REINDEX", conn)
                cmd.ExecuteNonQuery()
                cmd.CommandText = "PRAGMA integrity_check"
                Dim sResult As String = Convert.ToString(cmd.ExecuteScalar())
                If sResult <> "ok" Then
                    Throw New InvalidOperationException("The database could not be repaired: " & sResult)
                End If
            End Using
        End Sub

    End Class

    ''' <summary>
    ''' This stub's parameter holds only a name and a value. An ADO.NET DbParameter, which the
    ''' VistaDB parameter is, also has a type, size and direction, so output parameters cannot be
    ''' expressed here.
    ''' </summary>
    Public Class VistaDBParameter
        Public Property ParameterName As String
        Public Property Value As Object
    End Class

    Public Class VistaDBParameterCollection
        Private ReadOnly m_lstParameters As New List(Of VistaDBParameter)

        Public Function Add(ByVal parameter As VistaDBParameter) As VistaDBParameter
            m_lstParameters.Add(parameter)
            Return parameter
        End Function

        Default Public ReadOnly Property Item(ByVal sParameterName As String) As VistaDBParameter
            Get
                For Each p As VistaDBParameter In m_lstParameters
                    If String.Equals(p.ParameterName, sParameterName, StringComparison.OrdinalIgnoreCase) Then
                        Return p
                    End If
                Next
                Throw New IndexOutOfRangeException("No parameter named " & sParameterName)
            End Get
        End Property

        Public Sub Clear()
            m_lstParameters.Clear()
        End Sub

        Friend ReadOnly Property List As List(Of VistaDBParameter)
            Get
                Return m_lstParameters
            End Get
        End Property
    End Class

    Public Class VistaDBCommand
        Implements IDisposable

        Public Property Connection As VistaDBConnection
        Public Property CommandText As String
        Public ReadOnly Property Parameters As New VistaDBParameterCollection

        Public Function CreateParameter() As VistaDBParameter
            Return New VistaDBParameter()
        End Function

        Public Function ExecuteNonQuery() As Integer
            Dim sSQL As String = StripEnd(CommandText)
            ' CREATE DATABASE '<file>', ...: SQLite makes a database by creating its file.
            Dim m As Match = Regex.Match(sSQL, "^CREATE\s+DATABASE\s+'([^']*)'", RegexOptions.IgnoreCase)
            If m.Success Then
                Dim sFile As String = VistaDBConnection.NativePath(m.Groups(1).Value)
                If File.Exists(sFile) Then
                    Throw New IOException("The database already exists: " & sFile)
                End If
                SqliteConnection.CreateFile(sFile)
                Return 0
            End If
            ' ALTER TABLE t ADD CONSTRAINT c FOREIGN KEY ...: SQLite takes foreign keys only in CREATE TABLE.
            m = Regex.Match(sSQL, "^ALTER\s+TABLE\s+\[?(\w+)\]?\s+ADD\s+(CONSTRAINT\s+\w+\s+FOREIGN\s+KEY\s.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If m.Success Then
                AddForeignKey(m.Groups(1).Value, m.Groups(2).Value)
                Return 0
            End If
            Using cmd As SqliteCommand = BuildCommand()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteScalar() As Object
            Using cmd As SqliteCommand = BuildCommand()
                Return cmd.ExecuteScalar()
            End Using
        End Function

        Public Function ExecuteReader() As VistaDBDataReader
            Dim cmd As SqliteCommand = BuildCommand()
            Return New VistaDBDataReader(cmd, cmd.ExecuteReader())
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Parameters.Clear()
        End Sub

        ''' <summary>A SQLite command on the open connection with the rewritten text and the parameters.</summary>
        Friend Function BuildCommand() As SqliteCommand
            Dim cmd As New SqliteCommand(Translate(CommandText), Connection.OpenedInner())
            For Each p As VistaDBParameter In Parameters.List
                cmd.Parameters.Add(New SqliteParameter(p.ParameterName, If(p.Value, DBNull.Value)))
            Next
            Return cmd
        End Function

        Private Shared Function StripEnd(ByVal sSQL As String) As String
            Return sSQL.Trim().TrimEnd(";"c).Trim()
        End Function

        ''' <summary>
        ''' Rewrites the VistaDB (T-SQL) forms that SQLite can't read: IDENTITY(1,1) keys, (MAX) sizes,
        ''' @@IDENTITY, the [DATABASE SCHEMA] view, DROP INDEX … ON, SELECT TOP n, DELETE t FROM t JOIN, UPDATE t … FROM t, LEN() and + between texts. Text columns
        ''' compare without case, as the files are made with CASE SENSITIVE FALSE.
        ''' </summary>
        Friend Shared Function Translate(ByVal sSQL As String) As String
            Dim s As String = sSQL
            s = Regex.Replace(s, "\bINTEGER\s+NOT\s+NULL\s+IDENTITY\s*\(\s*\d+\s*,\s*\d+\s*\)\s+PRIMARY\s+KEY", "INTEGER PRIMARY KEY AUTOINCREMENT NOT NULL", RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "^(\s*ALTER\s+TABLE\s+\S+\s+ADD\s+\w+\s+NVARCHAR(?:\s*\(\s*(?:\d+|MAX)\s*\))?)\s*(;?)\s*$", "$1 COLLATE NOCASE$2", RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "\(\s*MAX\s*\)", "", RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "@@IDENTITY", "last_insert_rowid()", RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "^(\s*DROP\s+INDEX\s+\w+)\s+ON\s+\w+", "$1", RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "\[DATABASE SCHEMA\]", "(SELECT 1 AS typeid, m.name AS name, '' AS foreignReference FROM sqlite_master m WHERE m.type = 'table' AND m.name NOT LIKE 'sqlite_%' " &
                "UNION ALL SELECT 2, m.name, m.tbl_name FROM sqlite_master m WHERE m.type = 'index' " &
                "UNION ALL SELECT 3, c.name, m.name FROM sqlite_master m, pragma_table_info(m.name) c WHERE m.type = 'table' AND m.name NOT LIKE 'sqlite_%')", RegexOptions.IgnoreCase)
            Dim m As Match = Regex.Match(s, "^\s*SELECT\s+TOP\s+(\d+)\s+(.*?)\s*;?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If m.Success Then
                s = "SELECT " & m.Groups(2).Value & " LIMIT " & m.Groups(1).Value
            End If
            ' DELETE t FROM t JOIN … WHERE …: the rows of t that the joined query finds.
            m = Regex.Match(s, "^\s*DELETE\s+(\w+)\s+FROM\s+(\1\b.*?)\s*;?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If m.Success Then
                s = "DELETE FROM " & m.Groups(1).Value & " WHERE rowid IN (SELECT " & m.Groups(1).Value & ".rowid FROM " & m.Groups(2).Value & ")"
            End If
            ' UPDATE t SET t.c = … FROM t, … WHERE …: the same rows of t, its columns named without t.
            m = Regex.Match(s, "^\s*UPDATE\s+(\w+)\s+SET\s+(.*?)\s+FROM\s+(\1\b.*?)\s*;?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If m.Success Then
                s = "UPDATE " & m.Groups(1).Value & " SET " & Regex.Replace(m.Groups(2).Value, "\b" & m.Groups(1).Value & "\.", "", RegexOptions.IgnoreCase) & " WHERE rowid IN (SELECT " & m.Groups(1).Value & ".rowid FROM " & m.Groups(3).Value & ")"
            End If
            s = Regex.Replace(s, "\bLEN\s*\(", "LENGTH(", RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "('|\])\s*\+\s*('|IIF\s*\(|\w)", "$1 || $2", RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "\+\s*'", "|| '")
            Return s
        End Function

        ''' <summary>
        ''' Adds a foreign key by rebuilding the table with the constraint in its definition; the rows
        ''' are copied over, so the column order and the data stay as they were.
        ''' </summary>
        Private Sub AddForeignKey(ByVal sTable As String, ByVal sConstraint As String)
            Dim conn As SqliteConnection = Connection.OpenedInner()
            Dim sCreate As String
            Using cmd As New SqliteCommand("SELECT sql FROM sqlite_master WHERE type = 'table' AND name = @t", conn)
                cmd.Parameters.Add(New SqliteParameter("@t", sTable))
                sCreate = Convert.ToString(cmd.ExecuteScalar())
            End Using
            If sCreate = "" Then
                Throw New ArgumentException("Table not found: " & sTable)
            End If
            Dim sTemp As String = sTable & "__rebuild"
            Dim sBody As String = sCreate.Substring(sCreate.IndexOf("("c) + 1)
            sBody = sBody.Substring(0, sBody.LastIndexOf(")"c))
            Using cmd As New SqliteCommand("PRAGMA foreign_keys = OFF", conn)
                cmd.ExecuteNonQuery()
                Try
                    cmd.CommandText = "CREATE TABLE [" & sTemp & "](" & sBody & ", " & sConstraint & ")"
                    cmd.ExecuteNonQuery()
                    cmd.CommandText = "INSERT INTO [" & sTemp & "] SELECT * FROM [" & sTable & "]"
                    cmd.ExecuteNonQuery()
                    cmd.CommandText = "DROP TABLE [" & sTable & "]"
                    cmd.ExecuteNonQuery()
                    cmd.CommandText = "ALTER TABLE [" & sTemp & "] RENAME TO [" & sTable & "]"
                    cmd.ExecuteNonQuery()
                Finally
                    cmd.CommandText = "PRAGMA foreign_keys = ON"
                    cmd.ExecuteNonQuery()
                End Try
            End Using
        End Sub

    End Class

    ''' <summary>
    ''' This reader has only Read, FieldCount, a positional indexer and Close. An ADO.NET
    ''' DbDataReader also offers lookup by column name, typed getters such as GetInt32 and
    ''' GetString, IsDBNull and NextResult.
    ''' </summary>
    Public Class VistaDBDataReader
        Implements IDisposable

        Private ReadOnly m_Command As SqliteCommand
        Private ReadOnly m_Reader As SqliteDataReader

        Friend Sub New(ByVal cmd As SqliteCommand, ByVal rdr As SqliteDataReader)
            m_Command = cmd
            m_Reader = rdr
        End Sub

        Public Function Read() As Boolean
            Return m_Reader.Read()
        End Function

        Public ReadOnly Property FieldCount As Integer
            Get
                Return m_Reader.FieldCount
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal i As Integer) As Object
            Get
                Return m_Reader.GetValue(i)
            End Get
        End Property

        Public Sub Close()
            m_Reader.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            m_Reader.Dispose()
            m_Command.Dispose()
        End Sub
    End Class

    Public Class VistaDBDataAdapter
        Implements IDisposable

        Public Property SelectCommand As VistaDBCommand
        ''' <summary>
        ''' DeleteCommand is stored but never run, because this adapter has no Update. In an ADO.NET
        ''' DbDataAdapter, Update runs DeleteCommand for each row of the table marked as deleted.
        ''' </summary>
        Public Property DeleteCommand As VistaDBCommand
        Private m_bDisposed As Boolean

        ''' <summary>
        ''' Adds the rows of SelectCommand to dtTable. A new table gets its columns from the result, with
        ''' INTEGER columns as Int32 as in VistaDB (SQLite hands them over as Int64).
        ''' </summary>
        Public Function Fill(ByVal dtTable As DataTable) As Integer
            If m_bDisposed Then
                Throw New ObjectDisposedException(NameOf(VistaDBDataAdapter))
            End If
            Using cmd As SqliteCommand = SelectCommand.BuildCommand()
                Using da As New SqliteDataAdapter(cmd)
                    If dtTable.Columns.Count > 0 Then
                        Return da.Fill(dtTable)
                    End If
                    Dim dtResult As New DataTable()
                    Dim iRows As Integer = da.Fill(dtResult)
                    For Each col As DataColumn In dtResult.Columns
                        Dim tType As Type = col.DataType
                        If tType Is GetType(Long) AndAlso FitsInteger(dtResult, col) Then
                            tType = GetType(Integer)
                        End If
                        dtTable.Columns.Add(col.ColumnName, tType)
                    Next
                    dtTable.BeginLoadData()
                    For Each row As DataRow In dtResult.Rows
                        dtTable.LoadDataRow(row.ItemArray, True)
                    Next
                    dtTable.EndLoadData()
                    Return iRows
                End Using
            End Using
        End Function

        Private Shared Function FitsInteger(ByVal dt As DataTable, ByVal col As DataColumn) As Boolean
            For Each row As DataRow In dt.Rows
                If Not row.IsNull(col) Then
                    Dim l As Long = CLng(row(col))
                    If l < Integer.MinValue OrElse l > Integer.MaxValue Then
                        Return False
                    End If
                End If
            Next
            Return True
        End Function

        ''' <summary>
        ''' Dispose here only drops SelectCommand and makes a later Fill throw. The SQLite commands
        ''' and adapters are released inside Fill itself.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            SelectCommand = Nothing
            m_bDisposed = True
        End Sub
    End Class

End Namespace
