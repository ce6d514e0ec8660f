' Stand-in for ADO (ADODB) and the Jet 4.0 OLE DB provider behind it, which can't be had here: only the members
' that 017_HWDatabase and 023_PelveTro call. The work is handed to SQLite through Mono.Data.Sqlite: the file named
' by "Data Source=" is an SQLite file, and the Jet SQL that SQLite can't read as written is rewritten in
' JetProvider (#date# literals, @@identity, Now(), [name] parameters, ALTER COLUMN ... SET DEFAULT).
Namespace ADODB

    Public Enum ObjectStateEnum
        adStateClosed = 0
        adStateOpen = 1
    End Enum

    Public Enum CommandTypeEnum
        adCmdUnspecified = -1
        adCmdText = 1
        adCmdTable = 2
        adCmdStoredProc = 4
        adCmdUnknown = 8
    End Enum

    Public Enum DataTypeEnum
        adSmallInt = 2
        adInteger = 3
        adDouble = 5
        adDate = 7
        adBoolean = 11
        adVarWChar = 202
        adLongVarWChar = 203
        adLongVarBinary = 205
    End Enum

    Public Enum ParameterDirectionEnum
        adParamUnknown = 0
        adParamInput = 1
    End Enum

    Public Enum CursorLocationEnum
        adUseServer = 2
        adUseClient = 3
    End Enum

    Public Enum CursorTypeEnum
        adOpenForwardOnly = 0
        adOpenKeyset = 1
        adOpenDynamic = 2
        adOpenStatic = 3
    End Enum

    Public Enum LockTypeEnum
        adLockReadOnly = 1
        adLockPessimistic = 2
        adLockOptimistic = 3
    End Enum

    ''' <summary>
    ''' The Jet provider's part: opens the file a connection string names and runs Jet SQL on it.
    ''' Also used by the ADOX, JRO and OleDb stand-ins, so all of them reach the same files alike.
    ''' </summary>
    Public Module JetProvider

        ''' <summary>The file after "Data Source=", or the whole text when it holds no "=".</summary>
        Public Function DataSourceOf(ByVal sConnection As String) As String
            If sConnection Is Nothing Then Return ""
            If sConnection.IndexOf("="c) < 0 Then Return sConnection.Trim()
            For Each sPart As String In sConnection.Split(";"c)
                Dim iEq As Integer = sPart.IndexOf("="c)
                If iEq > 0 AndAlso String.Equals(sPart.Substring(0, iEq).Trim(), "Data Source", StringComparison.OrdinalIgnoreCase) Then
                    Return sPart.Substring(iEq + 1).Trim().Trim(""""c)
                End If
            Next
            Return ""
        End Function

        ''' <summary>
        ''' Opens the database file. Like Jet, a missing file is an error unless bCreate is set; a
        ''' file that is not a database (for example a real Access file) fails here too.
        ''' </summary>
        Public Function OpenDatabase(ByVal sConnection As String, Optional ByVal bCreate As Boolean = False) As SqliteConnection
            Dim sFile As String = DataSourceOf(sConnection)
            If sFile = "" Then Throw New ArgumentException("No Data Source in the connection string.")
            sFile = sFile.Replace("\"c, Path.DirectorySeparatorChar)
            If bCreate Then
                If File.Exists(sFile) Then Throw New IOException("Database already exists: " & sFile)
            ElseIf Not File.Exists(sFile) Then
                Throw New FileNotFoundException("Could not find file '" & sFile & "'.", sFile)
            End If
            Dim conn As New SqliteConnection("Data Source=" & sFile & ";Version=3;")
            conn.Open()
            Try
                Using cmd As New SqliteCommand("PRAGMA foreign_keys = ON; PRAGMA schema_version;", conn)
                    cmd.ExecuteScalar()
                End Using
            Catch ex As Exception
                conn.Close()
                Throw New InvalidDataException("Unrecognized database format '" & sFile & "' (only files made by this engine can be opened).", ex)
            End Try
            Return conn
        End Function

        ''' <summary>
        ''' Applies fnChange to the parts of the statement outside quoted string literals, so
        ''' text inside literals is never rewritten.
        ''' </summary>
        Private Function OutsideLiterals(ByVal sSql As String, ByVal fnChange As Func(Of String, String)) As String
            Dim sb As New StringBuilder()
            Dim iStart As Integer = 0
            Dim i As Integer = 0
            While i < sSql.Length
                If sSql(i) = "'"c Then
                    sb.Append(fnChange(sSql.Substring(iStart, i - iStart)))
                    Dim j As Integer = i + 1
                    While j < sSql.Length
                        If sSql(j) = "'"c Then
                            If j + 1 < sSql.Length AndAlso sSql(j + 1) = "'"c Then
                                j += 2
                                Continue While
                            End If
                            Exit While
                        End If
                        j += 1
                    End While
                    j = Math.Min(j, sSql.Length - 1)
                    sb.Append(sSql.Substring(i, j - i + 1))
                    i = j + 1
                    iStart = i
                Else
                    i += 1
                End If
            End While
            If iStart < sSql.Length Then sb.Append(fnChange(sSql.Substring(iStart)))
            Return sb.ToString()
        End Function

        ''' <summary>A Jet #date# literal as SQLite text in the form Mono.Data.Sqlite reads back.</summary>
        Private Function DateLiteral(ByVal m As Match) As String
            Dim dt As DateTime
            Dim sText As String = m.Groups(1).Value.Trim()
            ' Jet reads the text of a #date# literal in US month-first order whatever the locale,
            ' while this tries the current culture first, so on a system that puts the day first a
            ' literal whose first two numbers are both 12 or less names a different day than it
            ' would under Jet.
            If Not DateTime.TryParse(sText, Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.None, dt) Then
                dt = DateTime.Parse(sText, Globalization.CultureInfo.InvariantCulture)
            End If
            Return "'" & dt.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "'"
        End Function

        ''' <summary>Rewrites the Jet forms SQLite can't read as written.</summary>
        Public Function Translate(ByVal sSql As String) As String
            Return OutsideLiterals(sSql, Function(s As String)
                                             s = Regex.Replace(s, "#([^#]+)#", AddressOf DateLiteral)
                                             s = Regex.Replace(s, "@@identity", "last_insert_rowid()", RegexOptions.IgnoreCase)
                                             s = Regex.Replace(s, "\bNow\s*\(\s*\)", "datetime('now','localtime')", RegexOptions.IgnoreCase)
                                             Return s
                                         End Function)
        End Function

        ''' <summary>
        ''' Makes the command for a Jet statement with its parameters, bound by position as Jet
        ''' does: a parameter named like "[Horz]" takes the place where that name stands in the
        ''' text, the others fill the "?" marks in order.
        ''' </summary>
        Public Function CreateCommand(ByVal conn As SqliteConnection, ByVal sSql As String, Optional ByVal lstParams As IList(Of KeyValuePair(Of String, Object)) = Nothing) As SqliteCommand
            Dim sText As String = Translate(sSql)
            Dim cmd As New SqliteCommand()
            cmd.Connection = conn
            If lstParams IsNot Nothing Then
                For iParam As Integer = 0 To lstParams.Count - 1
                    Dim sMarker As String = "@jetp" & iParam.ToString()
                    Dim sName As String = If(lstParams(iParam).Key, "")
                    Dim bPlaced As Boolean = False
                    If sName.StartsWith("[") Then
                        Dim sFind As String = sName
                        sText = OutsideLiterals(sText, Function(s As String)
                                                           If Not bPlaced AndAlso s.IndexOf(sFind, StringComparison.OrdinalIgnoreCase) >= 0 Then
                                                               bPlaced = True
                                                               Dim iAt As Integer = s.IndexOf(sFind, StringComparison.OrdinalIgnoreCase)
                                                               Return s.Substring(0, iAt) & sMarker & s.Substring(iAt + sFind.Length)
                                                           End If
                                                           Return s
                                                       End Function)
                    End If
                    If Not bPlaced Then
                        sText = OutsideLiterals(sText, Function(s As String)
                                                           If Not bPlaced AndAlso s.IndexOf("?"c) >= 0 Then
                                                               bPlaced = True
                                                               Dim iAt As Integer = s.IndexOf("?"c)
                                                               Return s.Substring(0, iAt) & sMarker & s.Substring(iAt + 1)
                                                           End If
                                                           Return s
                                                       End Function)
                    End If
                    cmd.Parameters.Add(New SqliteParameter(sMarker, If(lstParams(iParam).Value, DBNull.Value)))
                Next
            End If
            cmd.CommandText = sText
            Return cmd
        End Function

        ''' <summary>True for a statement that gives rows.</summary>
        Public Function ReturnsRows(ByVal sSql As String) As Boolean
            Dim s As String = sSql.TrimStart(" "c, vbTab(0), vbCr(0), vbLf(0), "("c)
            Return s.StartsWith("SELECT", StringComparison.OrdinalIgnoreCase) OrElse s.StartsWith("PRAGMA", StringComparison.OrdinalIgnoreCase)
        End Function

        ''' <summary>
        ''' Runs a statement that gives no rows and returns the rows affected. Jet's
        ''' "ALTER TABLE t ALTER COLUMN c SET DEFAULT v", which SQLite lacks, changes the default
        ''' in the table's stored definition (it leaves the stored rows as they are, as Jet does).
        ''' </summary>
        Public Function ExecuteNonQuery(ByVal conn As SqliteConnection, ByVal sSql As String, Optional ByVal lstParams As IList(Of KeyValuePair(Of String, Object)) = Nothing, Optional ByVal trans As SqliteTransaction = Nothing) As Integer
            Dim m As Match = Regex.Match(sSql, "^\s*ALTER\s+TABLE\s+\[?(\w+)\]?\s+ALTER\s+COLUMN\s+\[?(\w+)\]?\s+SET\s+DEFAULT\s+(.+?)\s*;?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If m.Success Then
                SetDefault(conn, m.Groups(1).Value, m.Groups(2).Value, m.Groups(3).Value)
                Return 0
            End If
            Using cmd As SqliteCommand = CreateCommand(conn, sSql, lstParams)
                If trans IsNot Nothing Then cmd.Transaction = trans
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Private Sub SetDefault(ByVal conn As SqliteConnection, ByVal sTable As String, ByVal sColumn As String, ByVal sValue As String)
            Dim sDefault As String
            Select Case sValue.Trim().ToUpperInvariant()
                Case "TRUE", "YES", "ON" : sDefault = "1"
                Case "FALSE", "NO", "OFF" : sDefault = "0"
                Case Else : sDefault = "(" & Translate(sValue.Trim()) & ")"
            End Select
            Dim sCreate As String
            Dim sName As String
            Using cmd As New SqliteCommand("SELECT sql, name FROM sqlite_master WHERE type = 'table' AND name = @t COLLATE NOCASE", conn)
                cmd.Parameters.Add(New SqliteParameter("@t", sTable))
                Using rdr As SqliteDataReader = cmd.ExecuteReader()
                    If Not rdr.Read() Then Throw New InvalidOperationException("Table not found: " & sTable)
                    sCreate = rdr.GetString(0)
                    sName = rdr.GetString(1)
                End Using
            End Using
            ' The column's definition runs from "[name] " to the next comma or the closing bracket.
            Dim mCol As Match = Regex.Match(sCreate, "\[" & Regex.Escape(sColumn) & "\]\s+[^,]*?(?=,\s*\[|,\s*PRIMARY|,\s*FOREIGN|\)\s*$)", RegexOptions.IgnoreCase)
            If Not mCol.Success Then Throw New InvalidOperationException("Column not found: " & sTable & "." & sColumn)
            Dim sDef As String = Regex.Replace(mCol.Value, "\s+DEFAULT\s+(\([^)]*\)|\S+)", "", RegexOptions.IgnoreCase)
            sCreate = sCreate.Substring(0, mCol.Index) & sDef & " DEFAULT " & sDefault & sCreate.Substring(mCol.Index + mCol.Length)
            Dim iVersion As Long
            Using cmd As New SqliteCommand("PRAGMA schema_version", conn)
                iVersion = Convert.ToInt64(cmd.ExecuteScalar())
            End Using
            Using cmd As New SqliteCommand("PRAGMA writable_schema = ON", conn)
                cmd.ExecuteNonQuery()
            End Using
            Try
                Using cmd As New SqliteCommand("UPDATE sqlite_master SET sql = @s WHERE type = 'table' AND name = @t", conn)
                    cmd.Parameters.Add(New SqliteParameter("@s", sCreate))
                    cmd.Parameters.Add(New SqliteParameter("@t", sName))
                    cmd.ExecuteNonQuery()
                End Using
                Using cmd As New SqliteCommand("PRAGMA schema_version = " & (iVersion + 1).ToString(), conn)
                    cmd.ExecuteNonQuery()
                End Using
            Finally
                Using cmd As New SqliteCommand("PRAGMA writable_schema = OFF", conn)
                    cmd.ExecuteNonQuery()
                End Using
            End Try
        End Sub

        ''' <summary>Runs a statement that gives rows and returns them as a table.</summary>
        Public Function ExecuteQuery(ByVal conn As SqliteConnection, ByVal sSql As String, Optional ByVal lstParams As IList(Of KeyValuePair(Of String, Object)) = Nothing) As DataTable
            Dim dt As New DataTable()
            Using cmd As SqliteCommand = CreateCommand(conn, sSql, lstParams)
                Using rdr As SqliteDataReader = cmd.ExecuteReader()
                    For i As Integer = 0 To rdr.FieldCount - 1
                        Dim sName As String = rdr.GetName(i)
                        Dim sUnique As String = sName
                        Dim n As Integer = 1
                        While dt.Columns.Contains(sUnique)
                            sUnique = sName & n.ToString()
                            n += 1
                        End While
                        dt.Columns.Add(sUnique, GetType(Object))
                    Next
                    While rdr.Read()
                        Dim aValues(rdr.FieldCount - 1) As Object
                        rdr.GetValues(aValues)
                        dt.Rows.Add(aValues)
                    End While
                End Using
            End Using
            Return dt
        End Function
    End Module

    Public Class Connection
        Private m_Connection As SqliteConnection
        Private m_sConnectionString As String = ""

        ''' <summary>
        ''' Provider is never read: the connection string alone picks the file, which is always
        ''' opened through JetProvider as SQLite. In ADO this property chooses the OLE DB provider
        ''' that handles the connection.
        ''' </summary>
        Public Property Provider As String = "Microsoft.Jet.OLEDB.4.0"

        Public Property ConnectionString As String
            Get
                Return m_sConnectionString
            End Get
            Set(ByVal value As String)
                m_sConnectionString = value
            End Set
        End Property

        ''' <summary>The open SQLite connection; Nothing while closed.</summary>
        Public ReadOnly Property SqliteConnection As SqliteConnection
            Get
                Return m_Connection
            End Get
        End Property

        Public ReadOnly Property State As Integer
            Get
                If m_Connection Is Nothing Then Return ObjectStateEnum.adStateClosed
                Return ObjectStateEnum.adStateOpen
            End Get
        End Property

        ''' <summary>Opens the connection string given here or set before; a plain file name uses Provider.</summary>
        Public Sub Open(Optional ByVal ConnectionString As String = "", Optional ByVal UserID As String = "", Optional ByVal Password As String = "", Optional ByVal Options As Integer = -1)
            If ConnectionString <> "" Then m_sConnectionString = ConnectionString
            If m_Connection IsNot Nothing Then Throw New InvalidOperationException("The connection is already open.")
            m_Connection = JetProvider.OpenDatabase(m_sConnectionString)
        End Sub

        Public Sub Close()
            If m_Connection Is Nothing Then Throw New InvalidOperationException("The connection is not open.")
            m_Connection.Close()
            m_Connection.Dispose()
            m_Connection = Nothing
        End Sub

        ''' <summary>Commands run synchronously here, so none is pending to cancel.</summary>
        Public Sub Cancel()
        End Sub

        ''' <summary>
        ''' Only the command text is taken: ADO's Connection.Execute also reports the records
        ''' affected and takes Options such as adCmdTable, while this always runs the text as SQL.
        ''' </summary>
        Public Function Execute(ByVal CommandText As String) As Recordset
            Dim cmd As New Command()
            cmd.ActiveConnection = Me
            cmd.CommandText = CommandText
            Return cmd.Execute()
        End Function

        Friend Function OpenConnection() As SqliteConnection
            If m_Connection Is Nothing Then Throw New InvalidOperationException("The connection is not open.")
            Return m_Connection
        End Function
    End Class

    Public Class Parameter
        Public Property Name As String = ""
        Public Property Type As DataTypeEnum
        Public Property Direction As ParameterDirectionEnum = ParameterDirectionEnum.adParamInput
        Public Property Size As Integer
        Public Property Value As Object
    End Class

    Public Class Parameters
        Implements IEnumerable

        Private ReadOnly m_lstItems As New List(Of Parameter)

        Public Sub Append(ByVal Item As Object)
            m_lstItems.Add(CType(Item, Parameter))
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_lstItems.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As Parameter
            Get
                ' A name that matches no parameter gives Nothing here, unlike ADO, which raises an
                ' "Item cannot be found" error; a position out of range still throws.
                If TypeOf Index Is String Then
                    Return m_lstItems.Find(Function(p) String.Equals(p.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                End If
                Return m_lstItems(CInt(Index))
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_lstItems.GetEnumerator()
        End Function
    End Class

    Public Class Command
        Public Property CommandText As String = ""
        Public Property CommandType As CommandTypeEnum = CommandTypeEnum.adCmdText
        Public ReadOnly Property Parameters As New Parameters
        Private m_Connection As Connection

        Public Property ActiveConnection As Object
            Get
                Return m_Connection
            End Get
            Set(ByVal value As Object)
                ' Only a Connection object is accepted: a connection string, which ADO also takes
                ' and opens, fails the cast here.
                m_Connection = CType(value, Connection)
            End Set
        End Property

        Public Function CreateParameter(Optional ByVal Name As String = "", Optional ByVal Type As DataTypeEnum = 0, Optional ByVal Direction As ParameterDirectionEnum = ParameterDirectionEnum.adParamInput, Optional ByVal Size As Integer = 0, Optional ByVal Value As Object = Nothing) As Parameter
            Return New Parameter With {.Name = Name, .Type = Type, .Direction = Direction, .Size = Size, .Value = Value}
        End Function

        ''' <summary>Runs CommandText; a statement that gives rows returns them as an open Recordset.</summary>
        Public Function Execute() As Recordset
            If m_Connection Is Nothing Then Throw New InvalidOperationException("The command has no active connection.")
            ' Only each parameter's Name and Value are used. Type, Size and Direction are ignored,
            ' so the bound value's own .NET type decides how SQLite stores it. An adCmdStoredProc
            ' or adCmdUnknown command still runs CommandText as plain SQL.
            Dim lstParams As New List(Of KeyValuePair(Of String, Object))
            For Each p As Parameter In Parameters
                lstParams.Add(New KeyValuePair(Of String, Object)(p.Name, p.Value))
            Next
            Dim sSql As String = CommandText
            If CommandType = CommandTypeEnum.adCmdTable Then sSql = "SELECT * FROM [" & CommandText & "]"
            Dim rs As New Recordset()
            If JetProvider.ReturnsRows(sSql) Then
                rs.SetRows(JetProvider.ExecuteQuery(m_Connection.OpenConnection(), sSql, lstParams))
            Else
                JetProvider.ExecuteNonQuery(m_Connection.OpenConnection(), sSql, lstParams)
            End If
            Return rs
        End Function
    End Class

    Public Class Field
        Private ReadOnly m_Row As DataRow
        Private ReadOnly m_iIndex As Integer

        Friend Sub New(ByVal row As DataRow, ByVal iIndex As Integer)
            m_Row = row
            m_iIndex = iIndex
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return m_Row.Table.Columns(m_iIndex).ColumnName
            End Get
        End Property

        ''' <summary>
        ''' Value can only be read here, while ADO lets a Field's Value be assigned on an updatable
        ''' recordset.
        ''' </summary>
        Public ReadOnly Property Value As Object
            Get
                Return m_Row(m_iIndex)
            End Get
        End Property
    End Class

    Public Class Fields
        Private ReadOnly m_Owner As Recordset

        Friend Sub New(ByVal owner As Recordset)
            m_Owner = owner
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_Owner.Rows.Columns.Count
            End Get
        End Property

        ''' <summary>The field of the current record, by position or by name.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Field
            Get
                Dim row As DataRow = m_Owner.CurrentRow()
                Dim iIndex As Integer
                If TypeOf Index Is String Then
                    iIndex = m_Owner.Rows.Columns.IndexOf(CStr(Index))
                    If iIndex < 0 Then Throw New IndexOutOfRangeException("Item cannot be found in the collection: " & CStr(Index))
                Else
                    iIndex = CInt(Index)
                End If
                ' The Field keeps the row that was current when it was looked up, so a Field held
                ' across MoveNext still gives the old row's value. In ADO a Field object follows
                ' the recordset's current record.
                Return New Field(row, iIndex)
            End Get
        End Property
    End Class

    ''' <summary>A client-side (static) recordset: the rows are read when it opens.</summary>
    Public Class Recordset
        Private m_Rows As DataTable
        Private m_iPosition As Integer
        Private m_Connection As Connection

        ''' <summary>
        ''' CursorLocation, CursorType and LockType are stored but never read. Every recordset holds
        ''' all its rows, can't be updated, and its RecordCount gives the row count even where ADO's
        ''' forward-only server cursor would give -1.
        ''' </summary>
        Public Property CursorLocation As CursorLocationEnum = CursorLocationEnum.adUseServer
        Public Property CursorType As CursorTypeEnum = CursorTypeEnum.adOpenForwardOnly
        Public Property LockType As LockTypeEnum = LockTypeEnum.adLockReadOnly

        Public Property ActiveConnection As Object
            Get
                Return m_Connection
            End Get
            Set(ByVal value As Object)
                m_Connection = CType(value, Connection)
            End Set
        End Property

        Friend ReadOnly Property Rows As DataTable
            Get
                If m_Rows Is Nothing Then Throw New InvalidOperationException("Operation is not allowed when the object is closed.")
                Return m_Rows
            End Get
        End Property

        Friend Sub SetRows(ByVal dt As DataTable)
            m_Rows = dt
            m_iPosition = 0
        End Sub

        Friend Function CurrentRow() As DataRow
            If EOF Then Throw New InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted.")
            Return m_Rows.Rows(m_iPosition)
        End Function

        ''' <summary>
        ''' Source must be SQL text, not a Command object. ActiveConnection must be a Connection
        ''' object, not a string. CursorType, LockType and Options are ignored, so a table name is
        ''' not turned into a query. Opening a recordset that is already open just replaces its
        ''' rows, where ADO raises an error.
        ''' </summary>
        Public Sub Open(Optional ByVal Source As Object = Nothing, Optional ByVal ActiveConnection As Object = Nothing, Optional ByVal CursorType As CursorTypeEnum = CursorTypeEnum.adOpenForwardOnly, Optional ByVal LockType As LockTypeEnum = LockTypeEnum.adLockReadOnly, Optional ByVal Options As Integer = -1)
            If ActiveConnection IsNot Nothing Then m_Connection = CType(ActiveConnection, Connection)
            If m_Connection Is Nothing Then Throw New InvalidOperationException("The recordset has no active connection.")
            SetRows(JetProvider.ExecuteQuery(m_Connection.OpenConnection(), CStr(Source)))
        End Sub

        Public ReadOnly Property State As Integer
            Get
                If m_Rows Is Nothing Then Return ObjectStateEnum.adStateClosed
                Return ObjectStateEnum.adStateOpen
            End Get
        End Property

        Public ReadOnly Property Fields As Fields
            Get
                Return New Fields(Me)
            End Get
        End Property

        Public ReadOnly Property EOF As Boolean
            Get
                Return m_iPosition >= Rows.Rows.Count
            End Get
        End Property

        Public ReadOnly Property BOF As Boolean
            Get
                Return Rows.Rows.Count = 0 OrElse m_iPosition < 0
            End Get
        End Property

        Public ReadOnly Property RecordCount As Integer
            Get
                Return Rows.Rows.Count
            End Get
        End Property

        Public Sub MoveFirst()
            m_iPosition = 0
        End Sub

        Public Sub MoveNext()
            If EOF Then Throw New InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted.")
            m_iPosition += 1
        End Sub

        ''' <summary>
        ''' Closing a recordset that is already closed does nothing here, while ADO raises an error
        ''' for it.
        ''' </summary>
        Public Sub Close()
            m_Rows = Nothing
        End Sub
    End Class

End Namespace
