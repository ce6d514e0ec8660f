' Stand-in for ADOX (ADO Extensions for DDL and Security) with the Jet provider, which can't be had here: only the
' members that 017_HWDatabase calls. Catalog.Create makes an SQLite file (see the ADODB stand-in); a table
' appended to the catalog is written to the file as soon as it has a column, and written again (while it is
' still empty) whenever a column or key is appended, with its primary key, cascading foreign keys and the
' Jet column types mapped to SQLite declared types that Mono.Data.Sqlite reads back as the same .NET types.
Namespace ADOX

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

    Public Enum KeyTypeEnum
        adKeyPrimary = 1
        adKeyForeign = 2
        adKeyUnique = 3
    End Enum

    Public Enum RuleEnum
        adRINone = 0
        adRICascade = 1
        adRISetNull = 2
        adRISetDefault = 3
    End Enum

    Public Enum ColumnAttributesEnum
        adColFixed = 1
        adColNullable = 2
    End Enum

    Public Class [Property]
        Public Property Name As String
        Public Property Value As Object
    End Class

    Public Class Properties
        Private ReadOnly m_lstItems As New List(Of [Property])

        Default Public ReadOnly Property Item(ByVal Index As Object) As [Property]
            Get
                Dim sName As String = CStr(Index)
                Dim p As [Property] = m_lstItems.Find(Function(x) String.Equals(x.Name, sName, StringComparison.OrdinalIgnoreCase))
                ' Any name yields a property, made on first use with no value. In ADOX a column's
                ' Properties hold only the names the provider knows, so an unknown name raises an
                ' error.
                If p Is Nothing Then
                    p = New [Property] With {.Name = sName}
                    m_lstItems.Add(p)
                End If
                Return p
            End Get
        End Property

        Friend Function IsTrue(ByVal sName As String) As Boolean
            Dim p As [Property] = m_lstItems.Find(Function(x) String.Equals(x.Name, sName, StringComparison.OrdinalIgnoreCase))
            Return p IsNot Nothing AndAlso p.Value IsNot Nothing AndAlso CBool(p.Value)
        End Function
    End Class

    Public Class Column
        Public Property Name As String = ""
        Public Property Type As DataTypeEnum = DataTypeEnum.adVarWChar
        Public Property DefinedSize As Integer
        Public Property Attributes As ColumnAttributesEnum
        Public Property RelatedColumn As String = ""
        ''' <summary>
        ''' ParentCatalog is stored but never read here. In ADOX, setting it is what gives a new
        ''' column its provider properties such as Autoincrement.
        ''' </summary>
        Public Property ParentCatalog As Catalog
        Public ReadOnly Property Properties As New Properties
    End Class

    Public Class Columns
        Implements IEnumerable

        Private ReadOnly m_lstItems As New List(Of Column)
        Friend Changed As Action

        ''' <summary>Appends a Column, or a new column of the given name, type and size.</summary>
        Public Sub Append(ByVal Item As Object, Optional ByVal Type As DataTypeEnum = DataTypeEnum.adVarWChar, Optional ByVal DefinedSize As Integer = 0)
            Dim col As Column = TryCast(Item, Column)
            If col Is Nothing Then col = New Column With {.Name = CStr(Item), .Type = Type, .DefinedSize = DefinedSize}
            If m_lstItems.Exists(Function(c) String.Equals(c.Name, col.Name, StringComparison.OrdinalIgnoreCase)) Then
                Throw New ArgumentException("The column already exists: " & col.Name)
            End If
            m_lstItems.Add(col)
            If Changed IsNot Nothing Then Changed()
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Object) As Column
            Get
                If TypeOf Index Is String Then
                    Dim col As Column = m_lstItems.Find(Function(c) String.Equals(c.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                    If col Is Nothing Then Throw New IndexOutOfRangeException("Item cannot be found in the collection: " & CStr(Index))
                    Return col
                End If
                Return m_lstItems(CInt(Index))
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return m_lstItems.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_lstItems.GetEnumerator()
        End Function
    End Class

    Public Class Key
        Public Property Name As String = ""
        Public Property Type As KeyTypeEnum = KeyTypeEnum.adKeyPrimary
        Public Property RelatedTable As String = ""
        Public Property UpdateRule As RuleEnum = RuleEnum.adRINone
        Public Property DeleteRule As RuleEnum = RuleEnum.adRINone
        Public ReadOnly Property Columns As New Columns
    End Class

    Public Class Keys
        Implements IEnumerable

        Private ReadOnly m_lstItems As New List(Of Key)
        Friend Changed As Action

        ''' <summary>
        ''' Item must be a Key object, and the Type argument is ignored in favor of the key's own
        ''' Type. ADOX also takes a key name, with the type, column and related table as further
        ''' arguments.
        ''' </summary>
        Public Sub Append(ByVal Item As Object, Optional ByVal Type As KeyTypeEnum = KeyTypeEnum.adKeyPrimary)
            Dim k As Key = CType(Item, Key)
            If k.Columns.Count = 0 Then Throw New ArgumentException("The key has no columns: " & k.Name)
            m_lstItems.Add(k)
            If Changed IsNot Nothing Then Changed()
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_lstItems.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_lstItems.GetEnumerator()
        End Function
    End Class

    Public Class Table
        Public Property Name As String = ""
        Public ReadOnly Property Columns As New Columns
        Public ReadOnly Property Keys As New Keys
        Friend Catalog As Catalog

        Public Sub New()
            Columns.Changed = AddressOf Write
            Keys.Changed = AddressOf Write
        End Sub

        Private Sub Write()
            If Catalog IsNot Nothing Then Catalog.WriteTable(Me)
        End Sub

        Private Shared Function Quote(ByVal sName As String) As String
            Return "[" & sName & "]"
        End Function

        ''' <summary>The SQLite CREATE TABLE statement for the table as it stands.</summary>
        Friend Function CreateStatement() As String
            Dim lstPrimary As New List(Of String)
            For Each k As Key In Keys
                If k.Type = KeyTypeEnum.adKeyPrimary Then
                    For Each c As Column In k.Columns
                        lstPrimary.Add(c.Name)
                    Next
                End If
            Next
            Dim lstParts As New List(Of String)
            Dim bInlineKey As Boolean = False
            For Each col As Column In Columns
                Dim sDef As String
                Dim bKey As Boolean = lstPrimary.Count = 1 AndAlso String.Equals(lstPrimary(0), col.Name, StringComparison.OrdinalIgnoreCase)
                ' Autoincrement takes effect only on an integer column that is the table's sole
                ' primary-key column. Elsewhere it is dropped and the column becomes a plain INT,
                ' whereas Jet makes any long integer column with Autoincrement an AutoNumber.
                If col.Type = DataTypeEnum.adInteger AndAlso col.Properties.IsTrue("Autoincrement") AndAlso bKey Then
                    sDef = "INTEGER PRIMARY KEY AUTOINCREMENT"
                    bInlineKey = True
                Else
                    Select Case col.Type
                        Case DataTypeEnum.adSmallInt : sDef = "SMALLINT"
                        Case DataTypeEnum.adInteger : sDef = "INT"
                        Case DataTypeEnum.adDouble : sDef = "DOUBLE"
                        Case DataTypeEnum.adDate : sDef = "DATETIME"
                        Case DataTypeEnum.adBoolean : sDef = "BIT DEFAULT 0"
                        Case DataTypeEnum.adVarWChar : sDef = "NVARCHAR(" & If(col.DefinedSize > 0, col.DefinedSize, 255).ToString() & ")"
                        Case DataTypeEnum.adLongVarWChar : sDef = "NTEXT"
                        Case DataTypeEnum.adLongVarBinary : sDef = "BLOB"
                        Case Else : Throw New NotSupportedException("Column type " & col.Type.ToString() & " of " & col.Name)
                    End Select
                    If (col.Attributes And ColumnAttributesEnum.adColNullable) = 0 Then sDef &= " NOT NULL"
                End If
                lstParts.Add(Quote(col.Name) & " " & sDef)
            Next
            If lstPrimary.Count > 0 AndAlso Not bInlineKey Then
                lstParts.Add("PRIMARY KEY (" & String.Join(", ", lstPrimary.ConvertAll(AddressOf Quote)) & ")")
            End If
            For Each k As Key In Keys
                If k.Type = KeyTypeEnum.adKeyForeign Then
                    Dim lstOwn As New List(Of String)
                    Dim lstRelated As New List(Of String)
                    For Each c As Column In k.Columns
                        lstOwn.Add(Quote(c.Name))
                        lstRelated.Add(Quote(If(c.RelatedColumn <> "", c.RelatedColumn, c.Name)))
                    Next
                    Dim sKey As String = "FOREIGN KEY (" & String.Join(", ", lstOwn) & ") REFERENCES " & Quote(k.RelatedTable) & " (" & String.Join(", ", lstRelated) & ")"
                    If k.UpdateRule = RuleEnum.adRICascade Then sKey &= " ON UPDATE CASCADE"
                    If k.DeleteRule = RuleEnum.adRICascade Then sKey &= " ON DELETE CASCADE"
                    lstParts.Add(sKey)
                ElseIf k.Type = KeyTypeEnum.adKeyUnique Then
                    Dim lstOwn As New List(Of String)
                    For Each c As Column In k.Columns
                        lstOwn.Add(Quote(c.Name))
                    Next
                    lstParts.Add("UNIQUE (" & String.Join(", ", lstOwn) & ")")
                End If
            Next
            Return "CREATE TABLE " & Quote(Name) & " (" & String.Join(", ", lstParts) & ")"
        End Function
    End Class

    Public Class Tables
        Implements IEnumerable

        Private ReadOnly m_Catalog As Catalog
        Private ReadOnly m_lstItems As New List(Of Table)

        Friend Sub New(ByVal cat As Catalog)
            m_Catalog = cat
        End Sub

        ''' <summary>Adds the table to the catalog; it is written to the file once it has a column.</summary>
        Public Sub Append(ByVal Item As Object)
            Dim tbl As Table = CType(Item, Table)
            If tbl.Name = "" Then Throw New ArgumentException("The table has no name.")
            If m_lstItems.Exists(Function(t) String.Equals(t.Name, tbl.Name, StringComparison.OrdinalIgnoreCase)) OrElse m_Catalog.TableExists(tbl.Name) Then
                Throw New ArgumentException("The table already exists: " & tbl.Name)
            End If
            tbl.Catalog = m_Catalog
            m_lstItems.Add(tbl)
            If tbl.Columns.Count > 0 Then m_Catalog.WriteTable(tbl)
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Object) As Table
            Get
                If TypeOf Index Is String Then
                    Dim tbl As Table = m_lstItems.Find(Function(t) String.Equals(t.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                    If tbl Is Nothing Then Throw New IndexOutOfRangeException("Item cannot be found in the collection: " & CStr(Index))
                    Return tbl
                End If
                Return m_lstItems(CInt(Index))
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return m_lstItems.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_lstItems.GetEnumerator()
        End Function
    End Class

    Public Class Catalog
        Private m_Connection As ADODB.Connection
        Private m_Tables As Tables

        Public Sub New()
            m_Tables = New Tables(Me)
        End Sub

        ''' <summary>Creates the database file the connection string names (it must not exist) and opens it.</summary>
        Public Function Create(ByVal ConnectString As String) As Object
            ADODB.JetProvider.OpenDatabase(ConnectString, True).Close()
            m_Connection = New ADODB.Connection()
            m_Connection.Open(ConnectString)
            m_Tables = New Tables(Me)
            Return m_Connection
        End Function

        Public Property ActiveConnection As Object
            Get
                Return m_Connection
            End Get
            Set(ByVal value As Object)
                If TypeOf value Is String Then
                    m_Connection = New ADODB.Connection()
                    m_Connection.Open(CStr(value))
                Else
                    m_Connection = CType(value, ADODB.Connection)
                End If
                ' Tables starts empty and lists only the tables appended through this catalog,
                ' while ADOX fills Catalog.Tables with the tables already in the database.
                m_Tables = New Tables(Me)
            End Set
        End Property

        Public ReadOnly Property Tables As Tables
            Get
                Return m_Tables
            End Get
        End Property

        Private Function OpenConnection() As SqliteConnection
            If m_Connection Is Nothing OrElse m_Connection.SqliteConnection Is Nothing Then
                Throw New InvalidOperationException("The catalog has no active connection.")
            End If
            Return m_Connection.SqliteConnection
        End Function

        Friend Function TableExists(ByVal sName As String) As Boolean
            Using cmd As New SqliteCommand("SELECT COUNT(*) FROM sqlite_master WHERE type = 'table' AND name = @t COLLATE NOCASE", OpenConnection())
                cmd.Parameters.Add(New SqliteParameter("@t", sName))
                Return Convert.ToInt64(cmd.ExecuteScalar()) > 0
            End Using
        End Function

        ''' <summary>
        ''' Writes the table's definition to the file. A table being built holds no rows, so its
        ''' earlier form is dropped and created again; a table with rows can't be changed this way.
        ''' </summary>
        Friend Sub WriteTable(ByVal tbl As Table)
            Dim conn As SqliteConnection = OpenConnection()
            If TableExists(tbl.Name) Then
                Using cmd As New SqliteCommand("SELECT COUNT(*) FROM [" & tbl.Name & "]", conn)
                    ' ADOX adds a column or key to a table that already holds rows in place, while
                    ' here any change to such a table stops with this error.
                    If Convert.ToInt64(cmd.ExecuteScalar()) > 0 Then Throw New InvalidOperationException("The table holds rows: " & tbl.Name)
                End Using
                Using cmd As New SqliteCommand("PRAGMA foreign_keys = OFF; DROP TABLE [" & tbl.Name & "]; PRAGMA foreign_keys = ON;", conn)
                    cmd.ExecuteNonQuery()
                End Using
            End If
            Using cmd As New SqliteCommand(tbl.CreateStatement(), conn)
                cmd.ExecuteNonQuery()
            End Using
        End Sub
    End Class

End Namespace
