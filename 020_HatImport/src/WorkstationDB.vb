''' <summary>
''' Holds one HWDatabase connection plus cached copies of the Boards, Sequences, Components, Pins
''' and Ranges tables. OpenDatabase must succeed before the database methods are called, because
''' most of them use m_Database or the cached tables without a null check. Failures are mostly shown
''' in message boxes and reported through return values and m_LastDatabaseError rather than thrown.
''' </summary>
Public Class WorkstationDB
    Private m_DatabaseName As String
    Private m_DataSet As DataSet
    Private m_BoardDataTable As DataTable
    Private m_BoardDataView As DataView
    Private m_SequenceDataTable As DataTable
    Private m_SequenceDataView As DataView
    Private m_ComponentDataTable As DataTable
    Private m_ComponentDataView As DataView
    Private m_PinDataTable As DataTable
    Private m_PinDataView As DataView
    Private m_RangeDataTable As DataTable
    Private m_RangeDataView As DataView
    ''' <summary>
    ''' Used only as the first part of message box captions.
    ''' </summary>
    Private m_TableName As String
    Private m_Name As String
    Private m_ID As String
    Private m_bDatabaseCreated As Boolean = False
    ''' <summary>
    ''' Last error code from an HWDatabase call; GetDatabaseErrorMessage turns it into text.
    ''' SetCCFile and SetXMLFile reset it to ERROR_SUCCESS when they fail for a reason other than
    ''' the database, so a False result paired with ERROR_SUCCESS means no database error occurred.
    ''' </summary>
    Private m_LastDatabaseError As HWVDBDatabase.HWDatabase.enumErrorCode

    Public m_Database As HWVDBDatabase.HWDatabase
    ''' <summary>
    ''' After a successful open this refers to the same object as m_Database, typed as Object.
    ''' </summary>
    Public m_DatabaseObject As Object

    ''' <summary>
    ''' Needs m_Database, so it can only be called after OpenDatabase has created the connection.
    ''' </summary>
    Public Function GetDatabaseErrorMessage() As String
        Return m_Database.ErrorMessage(m_LastDatabaseError)
    End Function
    ''' <summary>
    ''' Opens the database, then loads the five tables in a fixed order, each into its own DataTable
    ''' with an editable DataView. The first failing query shows its error and SQL text and returns
    ''' False, so tables loaded before it stay loaded and later ones stay Nothing. Only the
    ''' exception path resets every cached field.
    ''' </summary>
    Public Function OpenDatabase(ByVal DbName As String) As Boolean
        Try
            Dim sqlString As String

            m_DatabaseName = DbName
            m_Database = New HWVDBDatabase.HWDatabase
            ' HWDatabase reports failures as enumErrorCode values, not exceptions, so each step
            ' checks the returned code.
            Dim error_value As HWVDBDatabase.HWDatabase.enumErrorCode = m_Database.Open(m_DatabaseName)

            If error_value = HWVDBDatabase.HWDatabase.enumErrorCode.ERROR_SUCCESS Then
                ' Set only after the open succeeds, so it stays Nothing when the open fails.
                m_DatabaseObject = m_Database
                m_DataSet = New DataSet
                sqlString = "SELECT * FROM Boards"
                m_BoardDataTable = New DataTable("Boards")
                error_value = m_Database.ExecuteQuery(sqlString, m_BoardDataTable)
                If error_value = HWVDBDatabase.HWDatabase.enumErrorCode.ERROR_SUCCESS Then
                    m_BoardDataView = New DataView(m_BoardDataTable)
                    m_BoardDataView.AllowNew = True
                    m_BoardDataView.AllowDelete = True
                    m_BoardDataView.AllowEdit = True
                Else
                    MsgBox("Database Error:" & vbCrLf & m_Database.ErrorMessage(error_value), MsgBoxStyle.OkOnly, "Set Data Table")
                    ' A second box shows the exact query that failed.
                    MsgBox("SQL: " & sqlString)
                    Return False
                End If

                sqlString = "select * from Sequences"
                m_SequenceDataTable = New DataTable("Sequences")
                error_value = m_Database.ExecuteQuery(sqlString, m_SequenceDataTable)
                If error_value = HWVDBDatabase.HWDatabase.enumErrorCode.ERROR_SUCCESS Then
                    m_SequenceDataView = New DataView(m_SequenceDataTable)
                    m_SequenceDataView.AllowNew = True
                    m_SequenceDataView.AllowDelete = True
                    m_SequenceDataView.AllowEdit = True
                Else
                    MsgBox("Database Error:" & vbCrLf & m_Database.ErrorMessage(error_value), MsgBoxStyle.OkOnly, "Set Data Table")
                    MsgBox("SQL: " & sqlString)
                    Return False
                End If

                sqlString = "select * from Components"
                m_ComponentDataTable = New DataTable("Components")
                error_value = m_Database.ExecuteQuery(sqlString, m_ComponentDataTable)
                If error_value = HWVDBDatabase.HWDatabase.enumErrorCode.ERROR_SUCCESS Then
                    m_ComponentDataView = New DataView(m_ComponentDataTable)
                    m_ComponentDataView.AllowNew = True
                    m_ComponentDataView.AllowDelete = True
                    m_ComponentDataView.AllowEdit = True
                Else
                    MsgBox("Database Error:" & vbCrLf & m_Database.ErrorMessage(error_value), MsgBoxStyle.OkOnly, "Set Data Table")
                    MsgBox("SQL: " & sqlString)
                    Return False
                End If

                sqlString = "select * from Pins"
                m_PinDataTable = New DataTable("Pins")
                error_value = m_Database.ExecuteQuery(sqlString, m_PinDataTable)
                If error_value = HWVDBDatabase.HWDatabase.enumErrorCode.ERROR_SUCCESS Then
                    m_PinDataView = New DataView(m_PinDataTable)
                    m_PinDataView.AllowNew = True
                    m_PinDataView.AllowDelete = True
                    m_PinDataView.AllowEdit = True
                Else
                    MsgBox("Database Error:" & vbCrLf & m_Database.ErrorMessage(error_value), MsgBoxStyle.OkOnly, "Set Data Table")
                    MsgBox("SQL: " & sqlString)
                    Return False
                End If

                sqlString = "select * from Ranges"
                m_RangeDataTable = New DataTable("Ranges")
                error_value = m_Database.ExecuteQuery(sqlString, m_RangeDataTable)
                If error_value = HWVDBDatabase.HWDatabase.enumErrorCode.ERROR_SUCCESS Then
                    m_RangeDataView = New DataView(m_RangeDataTable)
                    m_RangeDataView.AllowNew = True
                    m_RangeDataView.AllowDelete = True
                    m_RangeDataView.AllowEdit = True
                Else
                    MsgBox("Database Error:" & vbCrLf & m_Database.ErrorMessage(error_value), MsgBoxStyle.OkOnly, "Set Data Table")
                    MsgBox("SQL: " & sqlString)
                    Return False
                End If
                Return True
            Else
                ' When the open itself fails, no tables are loaded and m_Database is left
                ' assigned.
                MsgBox("Database Error:" & vbCrLf & m_Database.ErrorMessage(error_value), MsgBoxStyle.OkOnly, "Set Data Table")
                Return False
            End If

        Catch exception_object As Exception
            MsgBox(exception_object.Message & vbCrLf & m_DatabaseName & vbCrLf & exception_object.StackTrace, _
                MsgBoxStyle.Critical, m_TableName & " - Open Database")

            ' Disposing and clearing every field means later calls find Nothing rather than a
            ' half-loaded set of tables.
            If m_Database IsNot Nothing Then

                m_Database.Dispose()
                m_Database = Nothing
            End If
            m_DataSet = Nothing
            m_BoardDataTable = Nothing
            m_BoardDataView = Nothing
            m_SequenceDataTable = Nothing
            m_SequenceDataView = Nothing
            m_ComponentDataTable = Nothing
            m_ComponentDataView = Nothing
            m_PinDataTable = Nothing
            m_PinDataView = Nothing
            m_RangeDataTable = Nothing
            m_RangeDataView = Nothing
            m_bDatabaseCreated = False
        End Try
        Return False
    End Function

    Public Function GetUOM() As String
        ' Reads column 7 of the first Boards row from the snapshot taken by OpenDatabase. There is
        ' no Try here, so an empty Boards table raises its exception to the caller.
        Return m_BoardDataView.Table.Rows(0)(7)
    End Function

    ''' <summary>
    ''' Stores the whole file as bytes in BoardCCFiles for the first board, flagged with ExtraBit
    ''' False; SetXMLFile uses the same table with ExtraBit True. An existing row is updated,
    ''' otherwise a new one is added. An empty path returns False with no error recorded.
    ''' </summary>
    Public Function SetCCFile(ByVal sFilePath As String) As Boolean
        Try
            If sFilePath = "" Then
                m_LastDatabaseError = HWVDBDatabase.HWDatabase.enumErrorCode.ERROR_SUCCESS
                Return False
            End If
            Dim br As System.IO.BinaryReader = New System.IO.BinaryReader(System.IO.File.OpenRead(sFilePath))
            ' BaseStream.Length is a Long narrowed to Integer for ReadBytes, so a file larger than
            ' Integer.MaxValue bytes raises an overflow that ends in the catch below.
            Dim bBytes() As Byte = br.ReadBytes(br.BaseStream.Length)
            br.Close()

            ' Rows(0) raises an exception on an empty Boards table, which ends in the catch, so
            ' only the first board ever receives the file.
            Dim drRow As DataRow = m_BoardDataTable.Rows(0)
            If drRow Is Nothing Then
                Return False
            End If

            Dim bFound As Boolean
            Dim dt As DataTable
            Dim dr As DataRow
            Dim sCmd As String
            Dim success As HWVDBDatabase.HWDatabase.enumErrorCode
            Dim iInsertId As Integer
            Dim iUpdateId As Integer

            dt = New DataTable("BoardCCFiles")
            sCmd = "SELECT * FROM BoardCCFiles WHERE BoardId = " & (drRow("BoardId")).ToString
            ' Rows with ExtraBit False hold the CC file, as opposed to the XML file rows that
            ' SetXMLFile writes with ExtraBit True.
            sCmd = sCmd & " AND (ExtraBit = False OR ExtraBit IS NULL)"
            success = m_Database.ExecuteQuery(sCmd, dt)
            If success <> HWVDBDatabase.HWDatabase.enumErrorCode.ERROR_SUCCESS Then
                m_LastDatabaseError = success
                Return False
            End If
            If dt IsNot Nothing Then
                bFound = False
                Dim vaTemp() As Object = Nothing
                ' Keeps only the last matching row's values, so if several rows match, only that
                ' row is updated.
                For Each dr In dt.Rows
                    bFound = True
                    vaTemp = dr.ItemArray()
                Next dr
                If bFound = True Then
                    ' The row is filled by position: 1 is the board key, 2 the file bytes and 3
                    ' the ExtraBit flag. A change in BoardCCFiles column order would break this.
                    vaTemp(1) = drRow("BoardId")
                    vaTemp(2) = bBytes
                    vaTemp(3) = False
                    ' vaTemp(0) is the existing FileId, which selects the row to overwrite.
                    success = m_Database.UpdateRecord("BoardCCFiles", vaTemp, vaTemp(0).ToString, "FileId", iUpdateId)
                Else
                    ' A fresh array sized to the table's columns. Index 0, the FileId, is left
                    ' Nothing for the insert.
                    ReDim vaTemp(dt.Columns.Count - 1)
                    dr = dt.NewRow
                    vaTemp(1) = drRow("BoardId")
                    vaTemp(2) = bBytes
                    vaTemp(3) = False
                    success = m_Database.AddRecord("BoardCCFiles", "FileId", vaTemp, iInsertId)
                End If
            End If
            If success <> HWVDBDatabase.HWDatabase.enumErrorCode.ERROR_SUCCESS Then
                m_LastDatabaseError = success
                Return False
            End If
            Return True
        Catch exception_object As Exception

            MsgBox(exception_object.Message & vbCrLf & m_DatabaseName & vbCrLf & exception_object.StackTrace, _
                MsgBoxStyle.Critical, m_TableName & " - Set CC File")
        End Try
        ' Reached only after a caught exception, because every path inside the Try returns.
        ' Clearing the code keeps a stale database error from being reported for a file or data
        ' fault.
        m_LastDatabaseError = HWVDBDatabase.HWDatabase.enumErrorCode.ERROR_SUCCESS
        Return False
    End Function

    ''' <summary>
    ''' Same steps as SetCCFile, except that it matches and writes rows with ExtraBit True.
    ''' </summary>
    Public Function SetXMLFile(ByVal sFilePath As String) As Boolean
        Try
            If sFilePath = "" Then
                m_LastDatabaseError = HWVDBDatabase.HWDatabase.enumErrorCode.ERROR_SUCCESS
                Return False
            End If
            Dim br As System.IO.BinaryReader = New System.IO.BinaryReader(System.IO.File.OpenRead(sFilePath))
            Dim bBytes() As Byte = br.ReadBytes(br.BaseStream.Length)
            br.Close()

            Dim drRow As DataRow = m_BoardDataTable.Rows(0)
            If drRow Is Nothing Then
                Return False
            End If

            Dim bFound As Boolean
            Dim dt As DataTable
            Dim dr As DataRow
            Dim sCmd As String
            Dim success As HWVDBDatabase.HWDatabase.enumErrorCode
            Dim iInsertId As Integer
            Dim iUpdateId As Integer

            dt = New DataTable("BoardCCFiles")
            sCmd = "SELECT * FROM BoardCCFiles WHERE BoardId = " & (drRow("BoardId")).ToString
            sCmd = sCmd & " AND ExtraBit = TRUE"
            m_Database.ExecuteQuery(sCmd, dt)
            If dt IsNot Nothing Then
                bFound = False
                Dim vaTemp() As Object = Nothing
                For Each dr In dt.Rows
                    bFound = True
                    vaTemp = dr.ItemArray()
                Next dr
                If bFound = True Then
                    vaTemp(1) = drRow("BoardId")
                    vaTemp(2) = bBytes
                    vaTemp(3) = True
                    success = m_Database.UpdateRecord("BoardCCFiles", vaTemp, vaTemp(0).ToString, "FileId", iUpdateId)
                Else
                    ReDim vaTemp(dt.Columns.Count - 1)
                    dr = dt.NewRow

                    vaTemp(1) = drRow("BoardId")
                    vaTemp(2) = bBytes
                    vaTemp(3) = True
                    success = m_Database.AddRecord("BoardCCFiles", "FileId", vaTemp, iInsertId)
                End If
            End If
            If success <> HWVDBDatabase.HWDatabase.enumErrorCode.ERROR_SUCCESS Then
                m_LastDatabaseError = success
                Return False
            End If
            Return True
        Catch exception_object As Exception

            MsgBox(exception_object.Message & vbCrLf & m_DatabaseName & vbCrLf & exception_object.StackTrace, _
                MsgBoxStyle.Critical, m_TableName & " - Set XML File")

        End Try
        m_LastDatabaseError = HWVDBDatabase.HWDatabase.enumErrorCode.ERROR_SUCCESS
        Return False
    End Function

    ' Add seq Row
    Public Function AddSequence(ByVal v() As Object, ByRef iNewId As Integer) As Integer
        Try
            m_LastDatabaseError = m_Database.AddRecord("Sequences", "SeqId", v, iNewId)
            If m_LastDatabaseError <> HWVDBDatabase.HWDatabase.enumErrorCode.ERROR_SUCCESS Then
                Return m_LastDatabaseError
            End If

            Dim sCmd As String = "select * from Sequences"
            m_SequenceDataTable = New DataTable("Sequences")
            m_LastDatabaseError = m_Database.ExecuteQuery(sCmd, m_SequenceDataTable)
            If m_LastDatabaseError = HWVDBDatabase.HWDatabase.enumErrorCode.ERROR_SUCCESS Then
                m_SequenceDataView = New DataView(m_SequenceDataTable)
                m_SequenceDataView.AllowNew = True
                m_SequenceDataView.AllowDelete = True
                m_SequenceDataView.AllowEdit = True
            End If
            Return m_LastDatabaseError
        Catch exception_object As Exception

            MsgBox(exception_object.Message & vbCrLf & m_DatabaseName & vbCrLf & exception_object.StackTrace, _
                MsgBoxStyle.Critical, m_TableName & " - Add Sequence Data Row")

        End Try
        Return -1
    End Function

    ' Add seq instructions row
    Public Function AddSequenceInstructions(ByVal v() As Object, ByRef iNewId As Integer) As Integer
        Try
            m_LastDatabaseError = m_Database.AddRecord("SequenceInstructions", "InstId", v, iNewId)
            Return m_LastDatabaseError
        Catch exception_object As Exception

            MsgBox(exception_object.Message & vbCrLf & m_DatabaseName & vbCrLf & exception_object.StackTrace, _
                MsgBoxStyle.Critical, m_TableName & " - Add Sequence Instructions Data Row")

        End Try
        Return -1
    End Function

    ' Add seq alignment row
    Public Function AddSequenceAlignment(ByVal v() As Object, ByRef iNewId As Integer) As Integer
        Try
            m_LastDatabaseError = m_Database.AddRecord("SequenceAlignments", "AlignId", v, iNewId)
            Return m_LastDatabaseError
        Catch exception_object As Exception

            MsgBox(exception_object.Message & vbCrLf & m_DatabaseName & vbCrLf & exception_object.StackTrace, _
                MsgBoxStyle.Critical, m_TableName & " - Add Sequence Alignment Data Row")

        End Try
        Return -1
    End Function

    ' Add comp Row
    Public Function AddComponent(ByVal v() As Object, ByRef iNewId As Integer) As Integer
        Try
            m_LastDatabaseError = m_Database.AddRecord("Components", "CompNetId", v, iNewId)
            Return m_LastDatabaseError
        Catch exception_object As Exception

            MsgBox(exception_object.Message & vbCrLf & m_DatabaseName & vbCrLf & exception_object.StackTrace, _
                MsgBoxStyle.Critical, m_TableName & " - Add Component/Net Data Row")

        End Try
        Return -1
    End Function

    ' Update comp Row
    Public Function UpdateComponent(ByVal sComponentId As String, ByVal iNumberOfPins As Integer) As Boolean
        Try
            Dim sCmd As String = "select * from Components"
            Dim dcKeys(0) As System.Data.DataColumn
            ' Discards the cached rows before the reload, so the reload starts from an empty
            ' table.
            m_ComponentDataTable.Clear()
            m_LastDatabaseError = m_Database.ExecuteQuery(sCmd, m_ComponentDataTable)
            If m_LastDatabaseError <> HWVDBDatabase.HWDatabase.enumErrorCode.ERROR_SUCCESS Then
                MsgBox("Database Error:" & vbCrLf & m_Database.ErrorMessage(m_LastDatabaseError), MsgBoxStyle.OkOnly, "Set Data Table")
                MsgBox("SQL: " & sCmd)
                Return False
            End If

            dcKeys(0) = m_ComponentDataTable.Columns("CompNetId")
            ' Rows.Find needs a primary key and raises MissingPrimaryKeyException without one, so
            ' the key is set again after each reload.
            m_ComponentDataTable.PrimaryKey = dcKeys
            Dim row As System.Data.DataRow
            row = m_ComponentDataTable.Rows.Find(sComponentId)

            Dim v() As Object = row.ItemArray()
            v(10) = iNumberOfPins
            Dim iUpdatedId As Integer
            m_LastDatabaseError = m_Database.UpdateRecord("Components", v, v(0).ToString, "CompNetId", iUpdatedId)
            If m_LastDatabaseError = HWVDBDatabase.HWDatabase.enumErrorCode.ERROR_SUCCESS Then
                Return True
            End If

        Catch oleException As OleDb.OleDbException
            MsgBox(oleException.Message & vbCrLf & m_DatabaseName & vbCrLf & oleException.StackTrace, _
                MsgBoxStyle.Critical, m_TableName & " - Update Component/Net Data Row")

        Catch exception_object As Exception

            MsgBox(exception_object.Message & vbCrLf & m_DatabaseName & vbCrLf & exception_object.StackTrace, _
                MsgBoxStyle.Critical, m_TableName & " - Update Component/Net Data Row")

        End Try
        Return False
    End Function
    ''' <summary>
    ''' Copies an existing component row as a new Components record, replacing column 2 with NewName
    ''' and column 24 with iOrderNumber. The other values, including index 0, are taken as they are
    ''' from the source row. The result is the AddRecord error code, or -1 after a failed reload or
    ''' an exception.
    ''' </summary>
    Public Function RepeatComponent(ByVal sComponentId As String, ByVal NewName As String, ByVal iOrderNumber As Integer, ByRef iNewId As Integer) As Integer
        Try
            Dim sCmd As String = "select * from Components"
            Dim dcKeys(0) As System.Data.DataColumn
            m_ComponentDataTable.Clear()
            m_LastDatabaseError = m_Database.ExecuteQuery(sCmd, m_ComponentDataTable)
            If m_LastDatabaseError <> HWVDBDatabase.HWDatabase.enumErrorCode.ERROR_SUCCESS Then
                MsgBox("Database Error:" & vbCrLf & m_Database.ErrorMessage(m_LastDatabaseError), MsgBoxStyle.OkOnly, "Set Data Table")
                MsgBox("SQL: " & sCmd)
                Return -1
            End If

            dcKeys(0) = m_ComponentDataTable.Columns("CompNetId")
            m_ComponentDataTable.PrimaryKey = dcKeys
            Dim row As System.Data.DataRow
            row = m_ComponentDataTable.Rows.Find(sComponentId)

            Dim v() As Object = row.ItemArray()
            v(2) = NewName
            v(24) = iOrderNumber
            m_LastDatabaseError = m_Database.AddRecord("Components", "CompNetId", v, iNewId)
            Return m_LastDatabaseError

        Catch exception_object As Exception

            MsgBox(exception_object.Message & vbCrLf & m_DatabaseName & vbCrLf & exception_object.StackTrace, _
                MsgBoxStyle.Critical, m_TableName & " - Add Component/Net Data Row")

        Catch exception_object As Exception

            MsgBox(exception_object.Message & vbCrLf & m_DatabaseName & vbCrLf & exception_object.StackTrace, _
                MsgBoxStyle.Critical, m_TableName & " - Update Component/Net Data Row")

        End Try
        Return -1
    End Function
    ' Add pin Row
    Public Function AddPin(ByVal v() As Object, ByRef iNewId As Integer) As Integer
        Try
            m_LastDatabaseError = m_Database.AddRecord("Pins", "PinId", v, iNewId)
            Return m_LastDatabaseError
        Catch exception_object As Exception

            MsgBox(exception_object.Message & vbCrLf & m_DatabaseName & vbCrLf & exception_object.StackTrace, _
                MsgBoxStyle.Critical, m_TableName & " - Add Pin Data Row")

        End Try
        Return -1
    End Function

    ' Add range Row
    Public Function AddRange(ByVal v() As Object, ByRef iNewId As Integer) As Integer
        Try
            m_LastDatabaseError = m_Database.AddRecord("Ranges", "RangeId", v, iNewId)
            Return m_LastDatabaseError
        Catch exception_object As Exception

            MsgBox(exception_object.Message & vbCrLf & m_DatabaseName & vbCrLf & exception_object.StackTrace, _
                MsgBoxStyle.Critical, m_TableName & " - Add Range Data Row")

        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Reads value sValue from the workstation's subkey sKey under HKEY_CURRENT_USER\Software.
    ''' Returns "" when the key or the value is missing. CStr turns non-string values into text, so
    ''' a DWORD of 5 comes back as "5".
    ''' </summary>
    Public Function GetRegistrySetting(ByVal sKey As String, ByVal sValue As String) As String
        'Returns the Registry Key Value
        Dim reg As Microsoft.Win32.RegistryKey
        Dim hw_reg As Microsoft.Win32.RegistryKey
        reg = Microsoft.Win32.Registry.CurrentUser
        ' This open sits outside the Try, so an exception it raises reaches the caller without a
        ' message box.
        hw_reg = reg.OpenSubKey("Software", True)
        Dim hatsim_reg As Microsoft.Win32.RegistryKey = Nothing
        Try
            Dim sSubKey As String = "Dorrovel\Workstation 4.3\"
            sSubKey = sSubKey & sKey
            hatsim_reg = hw_reg.OpenSubKey(sSubKey)

            If hatsim_reg Is Nothing Then
                Return ""
            Else
                Dim s As String = CStr(hatsim_reg.GetValue(sValue))
                ' CStr(Nothing) gives Nothing when the value does not exist, which is the case
                ' this check covers.
                If s Is Nothing Then
                    Return ""
                Else
                    Return s
                End If
            End If
        Catch exception_object As Exception

            MsgBox(exception_object.Message & vbCrLf & m_DatabaseName & vbCrLf & exception_object.StackTrace, _
                   MsgBoxStyle.Critical, m_TableName & " - Get Registry Settings")
        Finally
            If hatsim_reg IsNot Nothing Then hatsim_reg.Close()
            If hw_reg IsNot Nothing Then hw_reg.Close()
        End Try
        Return ""
    End Function

    ' Sets a registry setting
    Public Sub SetRegistrySetting(ByVal sKey As String, ByVal sName As String, ByVal sValue As String)
        Dim reg As Microsoft.Win32.RegistryKey
        Dim hw_reg As Microsoft.Win32.RegistryKey
        reg = Microsoft.Win32.Registry.CurrentUser
        hw_reg = reg.OpenSubKey("Software", True)
        Try
            Dim sSubKey As String = "Dorrovel\Workstation 4.3\"
            sSubKey = sSubKey & sKey
            Dim hatsim_reg As Microsoft.Win32.RegistryKey = hw_reg.OpenSubKey(sSubKey, True)
            If hatsim_reg Is Nothing Then
                Exit Sub
            Else
                hatsim_reg.SetValue(sName, sValue)
            End If
        Catch exception_object As Exception

            MsgBox(exception_object.Message & vbCrLf & m_DatabaseName & vbCrLf & exception_object.StackTrace, _
                   MsgBoxStyle.Critical, m_TableName & " - Set Registry Settings")
        End Try
    End Sub

    ''' <summary>
    ''' Finds a net's id in the Component table by name within one sequence. Returns the first
    ''' column of the last matching row as text, "-1" if no row matches, and "0" on a query error or
    ''' OleDbException. Other exceptions reach the caller.
    ''' </summary>
    Public Function GetNetID(ByVal sSequenceID As String, ByVal sNetName As String) As String
        Dim sSqlCmd As String
        Dim DataTable_Component As DataTable
        Dim NetID As String

        GetNetID = "-1"
        Try
            ' Quotes are doubled so a name like O'Brien becomes 'O''Brien'. Val turns a
            ' non-numeric sequence id into 0, and "12abc" into 12.
            sSqlCmd = "select * from Component where Name = '" & Replace(sNetName, "'", "''") & "' and SeqId = " & Val(sSequenceID)
            DataTable_Component = New DataTable
            m_LastDatabaseError = m_Database.ExecuteQuery(sSqlCmd, DataTable_Component)


            If m_LastDatabaseError = HWVDBDatabase.HWDatabase.enumErrorCode.ERROR_SUCCESS Then
                ' Since we specified the SeqId, there should be only one row

                For Each dr As DataRow In DataTable_Component.Rows
                    NetID = CStr(dr.Item(0))
                    GetNetID = NetID
                Next
                DataTable_Component.Dispose()
                DataTable_Component = Nothing
                Return GetNetID
            End If
            Return "0"

        Catch exception_object As OleDb.OleDbException

            MsgBox(exception_object.Message & vbCrLf & m_DatabaseName & vbCrLf & exception_object.StackTrace, _
                   MsgBoxStyle.Critical, m_TableName & " - Get Net Id")
        End Try
        Return "0"
    End Function

    ''' <summary>
    ''' Rebuilds the cached Components table and view from the database. Any primary key set earlier
    ''' is lost with the old table object, which is why the lookup methods set CompNetId as the key
    ''' again before calling Find.
    ''' </summary>
    Public Function UpdateComponentTable() As Boolean
        Try
            If Not m_ComponentDataTable Is Nothing Then
                ' A new DataTable is built only when one already exists. When OpenDatabase never
                ' loaded Components, the field stays Nothing and the message below is shown.
                m_ComponentDataTable = New DataTable("Components")
            End If

            If Not m_ComponentDataTable Is Nothing Then
                Dim sCmd As String = "select * from Components"
                Dim error_value As HWVDBDatabase.HWDatabase.enumErrorCode
                error_value = m_Database.ExecuteQuery(sCmd, m_ComponentDataTable)
                If error_value = HWVDBDatabase.HWDatabase.enumErrorCode.ERROR_SUCCESS Then
                    m_ComponentDataView = New DataView(m_ComponentDataTable)
                    m_ComponentDataView.AllowNew = True
                    m_ComponentDataView.AllowDelete = True
                    m_ComponentDataView.AllowEdit = True
                    Return True
                Else
                    MsgBox("Database Error:" & vbCrLf & m_Database.ErrorMessage(error_value), MsgBoxStyle.OkOnly, "Set Data Table")
                    MsgBox("SQL: " & sCmd)
                    Return False
                End If
            Else
                MsgBox("Components Table not Available", MsgBoxStyle.OkOnly, m_TableName & " - Set Number Of Pins")
            End If

        Catch exception_object As Exception

            MsgBox(exception_object.Message & vbCrLf & m_DatabaseName & vbCrLf & exception_object.StackTrace, _
                   MsgBoxStyle.Critical, m_TableName & " - Set Number Of Pins")

        End Try
        Return False
    End Function
    ' Sets the NumberOfPins of a net (On the Component Table)
    Public Function SetNetNumberOfPins(ByVal sNetId As String, ByVal iNumberOfPins As Int16) As Boolean
        Try
            Dim cols(0) As System.Data.DataColumn
            If Not m_ComponentDataTable Is Nothing Then
                If Not m_ComponentDataTable.Rows Is Nothing Then
                    cols(0) = m_ComponentDataTable.Columns("CompNetId")
                    m_ComponentDataTable.PrimaryKey = cols
                    Dim dr As DataRow = m_ComponentDataTable.Rows.Find(sNetId)
                    If Not dr Is Nothing Then
                        ' Component previously added, now update
                        Dim vaInputValues() As Object = dr.ItemArray
                        ' Column 10 holds the pin count, as in UpdateComponent. An Int16 limits
                        ' the value to 32767.
                        vaInputValues(10) = iNumberOfPins
                        Dim iUpdatedId As Integer
                        m_LastDatabaseError = m_Database.UpdateRecord("Components", vaInputValues, vaInputValues(0).ToString, "CompNetId", iUpdatedId)
                        Return m_LastDatabaseError = HWVDBDatabase.HWDatabase.enumErrorCode.ERROR_SUCCESS
                    Else
                        MsgBox("Data Row Not Available", MsgBoxStyle.OkOnly, m_TableName & " - Set Number Of Pins")
                    End If
                Else
                    MsgBox("Components Rows not Available", MsgBoxStyle.OkOnly, m_TableName & " - Set Number Of Pins")
                End If
            Else
                MsgBox("Components Table not Available", MsgBoxStyle.OkOnly, m_TableName & " - Set Number Of Pins")
            End If

        Catch exception_object As Exception

            MsgBox(exception_object.Message & vbCrLf & m_DatabaseName & vbCrLf & exception_object.StackTrace, _
                   MsgBoxStyle.Critical, m_TableName & " - Set Number Of Pins")

        End Try
        Return False
    End Function

    ' Gets the Next Available Sequence Order Number for a new Sequence
    Public Function GetNextSequenceOrderNumber() As Long
        Try
            Dim row As DataRow
            Dim iFarthestOrderNumberSoFar As Long = 0
            For Each row In m_SequenceDataTable.Rows
                If Not row("OrderNumber") Is System.DBNull.Value Then
                    ' Val compares the numbers numerically, so "10" ranks above "9".
                    If Val(row("OrderNumber")) > iFarthestOrderNumberSoFar Then
                        iFarthestOrderNumberSoFar = CLng(row("OrderNumber"))
                    End If
                End If
            Next
            Return iFarthestOrderNumberSoFar + 1
        Catch exception_object As Exception

            MsgBox(exception_object.Message & vbCrLf & m_DatabaseName & vbCrLf & exception_object.StackTrace, _
                   MsgBoxStyle.Critical, m_TableName & " - Get Next Sequence Order Number")
        End Try
        Return 999
    End Function

    ' Gets the CAMCAD installation directory
    Public Function GetCAMCADPath() As String
        Dim reg As Microsoft.Win32.RegistryKey
        Dim hw_reg As Microsoft.Win32.RegistryKey

        reg = Microsoft.Win32.Registry.LocalMachine
        ' As in GetRegistrySetting, this open is outside the Try.
        hw_reg = reg.OpenSubKey("Software")
        Try
            Dim sSubKey As String = "Router Solutions\CAMCAD\Settings"
            Dim hatsim_reg As Microsoft.Win32.RegistryKey
            hatsim_reg = hw_reg.OpenSubKey(sSubKey)
            If hatsim_reg Is Nothing Then
                Return ""
            Else
                Dim s As String
                s = CStr(hatsim_reg.GetValue("Directory"))
                If s Is Nothing Then
                    Return ""
                Else
                    Return s
                End If
            End If
        Catch exception_object As Exception

            MsgBox(exception_object.Message & vbCrLf & m_DatabaseName & vbCrLf & exception_object.StackTrace, _
                    MsgBoxStyle.Critical, m_TableName & " - Get CAMCAD Path")

        End Try
        Return ""
    End Function
    ''' <summary>
    ''' Asks HWDatabase for the column count of sTableName. Returns -1 on an error code or an
    ''' exception, so callers can tell failure apart from a real count.
    ''' </summary>
    Public Function GetColumnCount(ByVal sTableName As String) As Integer
        Dim iColumnCount As Integer
        Try
            m_LastDatabaseError = m_Database.GetColumnCount(sTableName, iColumnCount)
            If m_LastDatabaseError = HWVDBDatabase.HWDatabase.enumErrorCode.ERROR_SUCCESS Then
                Return iColumnCount
            End If
        Catch exception_object As Exception

            MsgBox(exception_object.Message & vbCrLf & m_DatabaseName & vbCrLf & exception_object.StackTrace, _
                   MsgBoxStyle.Critical, m_TableName & " - Get Column Count")
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Renumbers the pins of one net so that pins whose Name starts with an earlier prefix in
    ''' saRefDesPrefixOrder come first. Within one prefix, pins keep their query row order, and pins
    ''' matching no prefix come last. The new number is written into columns 3 and 13 of each Pins
    ''' row, starting at 1.
    ''' </summary>
    Public Function SortNetPins(ByVal sNetId As String, ByVal saRefDesPrefixOrder() As String) As Boolean

        Try
            Dim cols(0) As System.Data.DataColumn
            Dim dr As DataRow
            Dim dt As DataTable
            Dim saPrefixes() As String = saRefDesPrefixOrder
            Dim ii, i, i4, count, iPrefixCount, iSort, iStartSort, iEndSort As Integer
            Dim saPinList(,) As String
            ' Four rows (PinId, PinNumber, Name, sort key) and no columns yet. ReDim Preserve can
            ' only grow the last dimension, so each pin is a column.
            ReDim saPinList(3, -1)
            Dim bPrefixFound As Boolean
            Dim sCmd As String
            Dim v() As Object
            Dim success As Int32

            dt = New DataTable("Pins")
            ' Val turns a non-numeric net id into 0.
            sCmd = "SELECT * FROM Pins WHERE CompNetId = " & Val(sNetId)
            m_LastDatabaseError = m_Database.ExecuteQuery(sCmd, dt)
            If m_LastDatabaseError <> HWVDBDatabase.HWDatabase.enumErrorCode.ERROR_SUCCESS Then
                Return False
            End If
            If dt IsNot Nothing Then

                ' Fill the array, getting the type and representation
                count = 0
                iStartSort = 999999
                iEndSort = -1
                For Each dr In dt.Rows
                    count = count + 1
                    ReDim Preserve saPinList(saPinList.GetUpperBound(0), count - 1)
                    saPinList(0, (count - 1)) = dr("PinId").ToString
                    saPinList(1, (count - 1)) = dr("PinNumber").ToString
                    saPinList(2, (count - 1)) = dr("Name").ToString

                    ' Set the sort order: the index of the matching reference designator
                    ' prefix times the number of pins, plus the position of the pin
                    bPrefixFound = False
                    For iPrefixCount = 0 To saPrefixes.Length - 1
                        ' Ordinal StartsWith is case-sensitive, and an empty prefix matches every
                        ' name. The loop does not stop at the first match, so a name matching
                        ' several prefixes takes the key of the last one.
                        If saPinList(2, count - 1).StartsWith(saPrefixes(iPrefixCount), StringComparison.Ordinal) Then
                            ' The key is rowCount × prefixIndex + position, which keeps each
                            ' prefix's pins in a separate block. Example: three pins R1, U5, C2
                            ' with prefixes {"U","R"}: U5 gets 3×0+2=2 and R1 gets 3×1+1=4, while
                            ' C2 matches nothing and gets 99999.
                            iSort = dt.Rows.Count * iPrefixCount + count
                            If iSort < iStartSort Then iStartSort = iSort
                            If iSort > iEndSort Then iEndSort = iSort
                            saPinList(3, (count - 1)) = iSort.ToString
                            bPrefixFound = True
                        End If
                    Next
                    If bPrefixFound = False Then
                        ' Prefix not found. Set for high value (bottom of the list)
                        iSort = 99999
                        saPinList(3, (count - 1)) = iSort.ToString
                        If iSort < iStartSort Then iStartSort = iSort
                        If iSort > iEndSort Then iEndSort = iSort
                    End If
                Next
                ' Each pass numbers every pin whose key equals iStartSort and records the smallest
                ' higher key as the next target. Continuing the example: the pass for 2 numbers U5
                ' as 1, the pass for 4 numbers R1 as 2, and the pass for 99999 numbers C2 as 3.
                ' The loop then ends because iSort stays 999999, which exceeds iEndSort.
                ii = 1
                Do
                    iSort = 999999
                    For i = 0 To count - 1
                        i4 = CInt(Val(saPinList(3, i)))
                        If i4 = iStartSort Then
                            ' Found the next pin to renumber
                            v = dt.Rows(i).ItemArray
                            v(3) = ii
                            v(13) = ii
                            ' Each pin is written on its own. A failed write does not stop the
                            ' loop, and only the last pin's code remains in m_LastDatabaseError.
                            m_LastDatabaseError = m_Database.UpdateRecord("Pins", v, v(0).ToString, "PinId", success)
                            ii = ii + 1
                        ElseIf i4 > iStartSort And i4 < iSort Then
                            ' Use the next higher pin sort number found
                            iSort = i4
                        End If
                    Next
                    ' For an empty net, the single pass finds nothing, iSort stays 999999, which
                    ' is above iEndSort of -1, and the method returns True without writing
                    ' anything.
                    iStartSort = iSort
                Loop While iSort <= iEndSort
                dt.Clear()
                dt.Dispose()
                dt = Nothing
                Return True
            Else
                MsgBox("Pins Rows not Available", MsgBoxStyle.OkOnly, m_TableName & " - Sort Net Pins")
            End If

        Catch exception_object As Exception
            MsgBox(exception_object.Message & vbCrLf & m_DatabaseName & vbCrLf & exception_object.StackTrace, _
                   MsgBoxStyle.Critical, m_TableName & " - Sort Net Pins")

        Catch exception_object As Exception

            MsgBox(exception_object.Message & vbCrLf & m_DatabaseName & vbCrLf & exception_object.StackTrace, _
                   MsgBoxStyle.Critical, m_TableName & " - Sort Net Pins")

        End Try
        Return False
    End Function


    ''' <summary>
    ''' Translates any error code, such as one returned by the Add methods, into its message. Needs
    ''' m_Database to exist.
    ''' </summary>
    Public Function ErrorMessage(ByVal iErrorNumber As Integer) As String
        Return m_Database.ErrorMessage(iErrorNumber)
    End Function
End Class
