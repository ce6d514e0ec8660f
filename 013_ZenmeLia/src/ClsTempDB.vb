Option Explicit On
Option Strict On

''' <summary>
''' Makes a fresh copy of Template.HWDB under the path the caller gives, opens it, and fills it with
''' rows read from the working database. Each destination table gets one ClsBase over the copy. The
''' large constructor copies parent tables before their children. It keeps two-row arrays that pair
''' each parent's old key with its new one, and uses them to rewrite each child's foreign-key column
''' so the child points at the renumbered parent. The three-argument constructor copies ranges and
''' range externals as they are. GetDataTable and GetRowCount look tables up by name in the fields
''' the constructor set, and Close disposes them all.
''' </summary>
Public Class ClsTempDB

#Region " Variable Declarations "

    'Database Object
    Private m_TempDatabase As HWVDBDatabase.HWDatabase

    'Table Objects
    Private clsBoard As ClsBase
    ''' <summary>
    ''' Each field wraps one table of the temp database. A constructor creates the field even when
    ''' the source query for that table is empty, so the name lookups below find an object with no
    ''' rows rather than Nothing. A field stays Nothing when a constructor stops before reaching it,
    ''' for example after a failed Open or an exception part way through. It also stays Nothing when
    ''' the range-only constructor is used, since that one sets only clsRange and clsRangeExternal.
    ''' </summary>
    Private clsSequence As ClsBase
    Private clsSeqAlignments As ClsBase
    Private clsSeqButtons As ClsBase
    Private clsSeqExternal As ClsBase
    Private clsSeqFiles As ClsBase
    Private clsSeqInstructions As ClsBase
    Private clsSeqPictures As ClsBase
    Private clsSeqScans As ClsBase
    Private clsSeqScanArchives As ClsBase
    Private clsSeqScanLists As ClsBase
    Private clsSeqStimuli As ClsBase
    Private clsSeqStimulusFiles As ClsBase
    Private clsSeqStimulusInstructions As ClsBase
    Private clsComponent As ClsBase
    Private clsCompButtons As ClsBase
    Private clsCompExternal As ClsBase
    Private clsCompInstructions As ClsBase
    Private clsCompPictures As ClsBase
    Private clsCompScanArchives As ClsBase
    Private clsCompScans As ClsBase
    Private clsPin As ClsBase
    Private clsPinExternal As ClsBase
    Private clsPinInstructions As ClsBase
    Private clsPinPictures As ClsBase
    Private clsRange As ClsBase
    Private clsRangeExternal As ClsBase
    ''' <summary>
    ''' clsScan, not clsCompScans, holds the ComponentScans table: GetDataTable and GetRowCount
    ''' answer the name "ComponentScans" from clsScan.
    ''' </summary>
    Private clsScan As ClsBase
    Private clsSignature As ClsBase
    Private clsSignatureArchives As ClsBase

#End Region

#Region " New() Methods "

    ''' <summary>
    ''' Each sql argument is a complete query against the working database, and an empty string
    ''' skips that table. The ...Id arguments pair with the button and instruction queries: they
    ''' list the keys to copy, and the paired query is rerun once per key with an " AND
    ''' &lt;table&gt;.&lt;key&gt; = n" clause appended, so it must already end in a WHERE condition.
    ''' iSeqId is written into column 1 of every sequence-level row, so all copied sequence data
    ''' hangs off that one sequence.
    ''' </summary>
    Sub New(ByVal DbName As String, ByVal sqlSequence As String, ByVal sqlSeqExternal As String, _
            ByVal sqlSeqAlignments As String, ByVal sqlSeqButtons As String, ByVal sqlSeqFiles As String, _
            ByVal sqlSeqInstructions As String, ByVal sqlSeqPictures As String, ByVal sqlSeqScans As String, _
            ByVal sqlSeqScanArchives As String, ByVal sqlSeqScanLists As String, ByVal sqlSeqStimuli As String, _
            ByVal sqlSeqStimulusFiles As String, ByVal sqlSeqStimulusInstructions As String, ByVal sqlComponent As String, _
            ByVal sqlCompExternal As String, ByVal sqlCompButtons As String, ByVal sqlCompInstructions As String, _
            ByVal sqlCompPictures As String, ByVal sqlCompScanArchives As String, ByVal sqlPin As String, _
            ByVal sqlPinExternal As String, ByVal sqlPinInstructions As String, ByVal sqlPinPictures As String, _
            ByVal sqlRange As String, ByVal sqlRangeExternal As String, ByVal sqlScan As String, _
            ByVal sqlSignatureArchives As String, ByVal sqlSignature As String, ByVal sqlSeqInstructionsId As String, _
            ByVal sqlSeqStimulusInstructionsId As String, ByVal sqlCompInstructionsId As String, _
            ByVal sqlPinInstructionsId As String, ByVal sqlSeqButtonsId As String, ByVal sqlCompButtonsId As String, _
            ByVal iSeqId As Integer, ByVal bCompOnly As Boolean)

        ' Any exception lands in the single Catch at the end: from a file operation, a query, a
        ' CInt cast or an index into an empty result. DisplayException reports it, and the
        ' constructor then returns normally. The object keeps whatever tables were filled before
        ' the failure, while the fields for later steps stay Nothing.
        Try

            'Variable declarations
            Dim blnShowInstructions As Boolean
            ' Counter is the column index into whichever old-to-new mapping array is being filled.
            ' It is reset to 0 before each mapping loop, so the nth source row always lands in
            ' column n - 1.
            Dim Counter As Integer = 0
            ' iRowId is passed to every AddDataRow and read straight afterwards as the key the new
            ' row received in the temp database. The mapping arrays store that value next to the
            ' row's original key taken from column 0.
            Dim iRowId As Integer = 0

            ' blnShowInstructions is set to False here and never changed. Every "If
            ' blnShowInstructions" below therefore takes the SetDataTable branch.
            blnShowInstructions = False

            '------------------------------------------------------------------------
            'Create the database object
            '------------------------------------------------------------------------
            m_TempDatabase = New HWVDBDatabase.HWDatabase
            If (m_TempDatabase Is Nothing) Then Exit Sub

            '------------------------------------------------------------------------
            'Delete the existing clone database if it exists
            '------------------------------------------------------------------------
            If System.IO.File.Exists(DbName) Then
                ' Deleting the old file first means the copy starts from the template alone, so no
                ' rows left at this path by an earlier run survive into the new database.
                System.IO.File.Delete(DbName)
            End If

            '------------------------------------------------------------------------
            'Copy the template database
            '------------------------------------------------------------------------
            System.IO.File.Copy(Application.StartupPath & "\Template.HWDB", DbName, True)

            '------------------------------------------------------------------------
            'Open the temp database
            '------------------------------------------------------------------------
            Dim iRet As HWVDBDatabase.HWDatabase.enumErrorCode
            ' Open works on the fresh copy. Any result other than AccessSuccess ends the
            ' constructor without a message. m_TempDatabase is then set but every table field is
            ' still Nothing, so GetRowCount reports 0 for each known table name.
            iRet = m_TempDatabase.Open(DbName)
            If iRet <> HWVDBDatabase.HWDatabase.enumErrorCode.AccessSuccess Then
                Exit Sub
            End If

            '------------------------------------------------------------------------
            'Define an SQL Query and Table Object for Boards
            '------------------------------------------------------------------------
            Dim strQuery As String
            Dim dt As System.Data.DataTable
            Dim row As System.Data.DataRow
            Dim dtTempData As System.Data.DataTable
            Dim TempData As ClsBase
            Dim obj As Object

            ' obj, the temp database passed as Object, goes to every ClsBase that writes into the
            ' copy. The short-lived readers get ModGlobal.gDatabaseObject instead. Swapping the
            ' two would make a step read from, or add rows to, the wrong database.
            obj = m_TempDatabase
            strQuery = "SELECT * FROM Boards"

            ' Boards are copied whole, with no filter. No mapping array is kept for them, because
            ' no later step rewrites any column through a board key.
            clsBoard = New ClsBase(obj, "Boards", "BoardId")

            '------------------------------------------------------------------------
            'Copy data from the Boards Table
            '------------------------------------------------------------------------
            dtTempData = New System.Data.DataTable
            ModGlobal.g_Board.ExecuteQuery(strQuery, dtTempData)

            For Each row In dtTempData.Rows
                clsBoard.AddDataRow(row.ItemArray, iRowId)
            Next

            ' SetDataTable is called once per table, only after every row has been added, and is
            ' given a query over the whole temp table. The same order holds for every table below.
            clsBoard.SetDataTable("SELECT * FROM Boards")

            dtTempData.Clear()
            dtTempData.Dispose()
            dtTempData = Nothing
            dt = Nothing
            TempData = Nothing
            row = Nothing

            ' The Sequences object is created even when sqlSequence is empty, so lookups by the
            ' name "Sequences" still find it.
            clsSequence = New ClsBase(obj, "Sequences", "SeqId")

            '------------------------------------------------------------------------
            'Copy data from the Sequence Table
            '------------------------------------------------------------------------
            If sqlSequence <> "" Then
                ModGlobal.g_Dorrovel.SetStatusMessage("Copying Sequences...", False)
                dtTempData = New System.Data.DataTable
                ModGlobal.g_Sequence.ExecuteQuery(sqlSequence, dtTempData)

                For Each row In dtTempData.Rows
                    ' Sequence rows are added with iSeqId in the iRowId position, and no mapping
                    ' array is built. Every sequence-level child below sets its column 1 to iSeqId
                    ' directly instead of looking up an old key.
                    clsSequence.AddDataRow(row.ItemArray, iSeqId)
                Next

                clsSequence.SetDataTable("SELECT * FROM Sequences")

                dtTempData.Clear()
                dtTempData.Dispose()
                dtTempData = Nothing

            End If


            '------------------------------------------------------------------------
            'Get the Sequence External Data
            '------------------------------------------------------------------------
            clsSeqExternal = New ClsBase(obj, "SequenceExternals", "ExtId")

            ' Sequence externals follow the simplest copy pattern, which later simple steps
            ' repeat: run the source query, overwrite column 1 with iSeqId, add the row, then call
            ' SetDataTable. The original parent key is discarded. For example, a source row (ExtId
            ' 8, SeqId 31, ...) is stored with SeqId replaced by iSeqId, and the temp database
            ' assigns its own ExtId.
            If sqlSeqExternal <> "" Then
                ModGlobal.g_Dorrovel.SetStatusMessage("Copying Sequence Externals...", False)
                dtTempData = New System.Data.DataTable
                ModGlobal.g_SeqExternal.ExecuteQuery(sqlSeqExternal, dtTempData)

                If dtTempData IsNot Nothing Then

                    For Each row In dtTempData.Rows
                        ' Column 1 is changed on the source DataRow before ItemArray is read, so
                        ' the value array handed to AddDataRow already carries iSeqId.
                        row(1) = iSeqId
                        clsSeqExternal.AddDataRow(row.ItemArray, iRowId)
                    Next

                    If blnShowInstructions Then
                        clsSeqExternal.Dispose(True, False)
                    Else
                        clsSeqExternal.SetDataTable("SELECT * FROM SequenceExternals")

                    End If
                    dtTempData.Clear()
                    dtTempData.Dispose()
                    dtTempData = Nothing

                End If

            End If


            '------------------------------------------------------------------------
            'Get the Sequence Alignment Data
            '------------------------------------------------------------------------
            clsSeqAlignments = New ClsBase(obj, "SequenceAlignments", "AlignId")

            If sqlSeqAlignments <> "" Then
                ModGlobal.g_Dorrovel.SetStatusMessage("Copying Sequence Alignments...", False)
                ' Tables that have no ModGlobal reader are read through a ClsBase created over
                ' gDatabaseObject for this step alone. That reader is disposed with Dispose(True,
                ' False) once its rows have been copied.
                TempData = New ClsBase(ModGlobal.gDatabaseObject, "SequenceAlignments", "AlignId")
                If TempData IsNot Nothing Then
                    dtTempData = New System.Data.DataTable
                    TempData.ExecuteQuery(sqlSeqAlignments, dtTempData)

                    If dtTempData IsNot Nothing Then

                        For Each row In dtTempData.Rows
                            row(1) = iSeqId
                            clsSeqAlignments.AddDataRow(row.ItemArray, iRowId)
                        Next

                        If blnShowInstructions Then
                            clsSeqAlignments.Dispose(True, False)
                        Else
                            clsSeqAlignments.SetDataTable("SELECT * FROM SequenceAlignments")

                        End If
                        dtTempData.Clear()
                        dtTempData.Dispose()
                        dtTempData = Nothing

                    End If
                    TempData.Dispose(True, False)
                End If
            End If

            '------------------------------------------------------------------------
            'Get the Sequence Buttons Data
            '------------------------------------------------------------------------
            clsSeqButtons = New ClsBase(obj, "SequenceButtons", "ButtonId")

            ' Buttons are copied one key at a time. sqlSeqButtonsId returns the ButtonIds, and for
            ' each one sqlSeqButtons is rerun with an extra AND on ButtonId. Both strings must be
            ' non-empty; if either is empty, nothing is copied and the table object stays empty.
            If sqlSeqButtons <> "" And sqlSeqButtonsId <> "" Then
                ModGlobal.g_Dorrovel.SetStatusMessage("Copying Sequence Buttons...", False)
                TempData = New ClsBase(ModGlobal.gDatabaseObject, "SequenceButtons", "ButtonId")
                If TempData IsNot Nothing Then
                    dt = New System.Data.DataTable
                    ' Any table left from an earlier step is disposed. TempData2.GetDataTable then
                    ' hands back the table that receives every per-key query. dtTempData must be
                    ' passed by reference there, since it is Nothing before the call and used
                    ' afterwards.
                    If dtTempData IsNot Nothing Then dtTempData.Dispose()
                    dtTempData = Nothing
                    Dim TempData2 As New ClsBase(ModGlobal.gDatabaseObject, "SequenceButtons", "ButtonId")
                    TempData2.GetDataTable(dtTempData)

                    ' BeginLoadData suspends notifications, index upkeep and constraint checks on
                    ' dt while the key list is loaded. EndLoadData after the loop turns them back
                    ' on.
                    dt.BeginLoadData()
                    TempData.ExecuteQuery(sqlSeqButtonsId, dt)

                    If dt IsNot Nothing Then
                        For Each row In dt.Rows
                            dtTempData.BeginLoadData()
                            ' The key is concatenated into the SQL as text. For example, if
                            ' sqlSeqButtons ends in "WHERE SequenceButtons.SeqId = 12" and row(0)
                            ' holds 40, the query becomes "... WHERE SequenceButtons.SeqId = 12
                            ' AND SequenceButtons.ButtonId = 40". row(0) must therefore hold a
                            ' plain number.
                            TempData2.ExecuteQuery(sqlSeqButtons & " AND SequenceButtons.ButtonId = " & row(0).ToString, dtTempData)
                            ' Only the first result row is used, so each listed key must match at
                            ' least one detail row. If a query returns nothing, Rows(0) raises
                            ' IndexOutOfRangeException, the outer Catch reports it, and every
                            ' later step is skipped.
                            dtTempData.Rows(0).Item(1) = iSeqId
                            clsSeqButtons.AddDataRow(dtTempData.Rows(0).ItemArray, iRowId)
                            ' Clear followed by AcceptChanges empties dtTempData before the next
                            ' key. As a result, Rows(0) on the next pass is always the row just
                            ' queried, never one left over from this pass.
                            dtTempData.Clear()
                            dtTempData.AcceptChanges()
                            dtTempData.EndLoadData()

                        Next

                        If blnShowInstructions Then
                            clsSeqButtons.Dispose(True, False)
                        Else
                            clsSeqButtons.SetDataTable("SELECT * FROM SequenceButtons")
                        End If

                        ' The key list in dt is no longer needed once every key has been copied,
                        ' so it is committed, released from load mode and disposed here.
                        dt.AcceptChanges()
                        dt.EndLoadData()

                        dt.Clear()
                        dt.Dispose()
                        dt = Nothing

                    End If
                    TempData2.Dispose(True, False)
                    TempData.Dispose(True, False)
                End If
            End If

            '------------------------------------------------------------------------
            'Get the Sequence Files Data
            '------------------------------------------------------------------------
            clsSeqFiles = New ClsBase(obj, "SequenceFiles", "FileId")
            ' Sequence files use the simple pattern: each row's column 1 becomes iSeqId, and the
            ' files table keeps no mapping because nothing later refers to file keys.
            If sqlSeqFiles <> "" Then
                ModGlobal.g_Dorrovel.SetStatusMessage("Copying Sequence Files...", False)
                TempData = New ClsBase(ModGlobal.gDatabaseObject, "SequenceFiles", "FileId")
                If TempData IsNot Nothing Then
                    dtTempData = New System.Data.DataTable
                    TempData.ExecuteQuery(sqlSeqFiles, dtTempData)

                    If dtTempData IsNot Nothing Then

                        For Each row In dtTempData.Rows
                            row(1) = iSeqId
                            clsSeqFiles.AddDataRow(row.ItemArray, iRowId)
                        Next

                        If blnShowInstructions Then
                            clsSeqFiles.Dispose(True, False)
                        Else
                            clsSeqFiles.SetDataTable("SELECT * FROM SequenceFiles")

                        End If

                        dtTempData.Clear()
                        dtTempData.Dispose()
                        dtTempData = Nothing

                    End If

                    TempData.Dispose(True, False)
                End If
            End If

            '------------------------------------------------------------------------
            'Get the Sequence Instructions Data
            '------------------------------------------------------------------------
            clsSeqInstructions = New ClsBase(obj, "SequenceInstructions", "InstId")

            ' Sequence instructions use the same one-key-at-a-time copy as the sequence buttons,
            ' keyed on InstId. Both sqlSeqInstructions and sqlSeqInstructionsId must be non-empty,
            ' and each listed InstId must return at least one row.
            If sqlSeqInstructions <> "" And sqlSeqInstructionsId <> "" Then
                ModGlobal.g_Dorrovel.SetStatusMessage("Copying Sequence Instructions...", False)
                TempData = New ClsBase(ModGlobal.gDatabaseObject, "SequenceInstructions", "InstId")
                If TempData IsNot Nothing Then
                    dt = New System.Data.DataTable
                    If dtTempData IsNot Nothing Then dtTempData.Dispose()
                    dtTempData = Nothing
                    Dim TempData2 As New ClsBase(ModGlobal.gDatabaseObject, "SequenceInstructions", "InstId")
                    TempData2.GetDataTable(dtTempData)

                    dt.BeginLoadData()
                    TempData.ExecuteQuery(sqlSeqInstructionsId, dt)

                    If dt IsNot Nothing Then
                        For Each row In dt.Rows
                            dtTempData.BeginLoadData()
                            TempData2.ExecuteQuery(sqlSeqInstructions & " AND SequenceInstructions.InstId = " & row(0).ToString, dtTempData)
                            ' Column 1 of the single fetched row is set to iSeqId before
                            ' AddDataRow reads its values. The row's other columns, including the
                            ' instruction text, are copied unchanged.
                            dtTempData.Rows(0).Item(1) = iSeqId
                            clsSeqInstructions.AddDataRow(dtTempData.Rows(0).ItemArray, iRowId)
                            dtTempData.Clear()
                            dtTempData.AcceptChanges()
                            dtTempData.EndLoadData()

                        Next

                        If blnShowInstructions Then
                            clsSeqInstructions.Dispose(True, False)
                        Else
                            clsSeqInstructions.SetDataTable("SELECT * FROM SequenceInstructions")

                        End If

                        dtTempData.Dispose()
                        dtTempData = Nothing
                        dt.AcceptChanges()
                        dt.EndLoadData()

                        dt.Clear()
                        dt.Dispose()
                        dt = Nothing

                    End If
                    TempData2.Dispose(True, False)
                    TempData.Dispose(True, False)
                End If
            End If

            '------------------------------------------------------------------------
            'Get the Sequence Pictures Data
            '------------------------------------------------------------------------
            clsSeqPictures = New ClsBase(obj, "SequencePictures", "PictureId")

            ' Sequence pictures follow the simple pattern, with each row's column 1 replaced by
            ' iSeqId.
            If sqlSeqPictures <> "" Then
                ModGlobal.g_Dorrovel.SetStatusMessage("Copying Sequence Pictures...", False)
                TempData = New ClsBase(ModGlobal.gDatabaseObject, "SequencePictures", "PictureId")
                If TempData IsNot Nothing Then
                    dtTempData = New System.Data.DataTable
                    TempData.ExecuteQuery(sqlSeqPictures, dtTempData)

                    If dtTempData IsNot Nothing Then
                        For Each row In dtTempData.Rows
                            row(1) = iSeqId
                            clsSeqPictures.AddDataRow(row.ItemArray, iRowId)
                        Next

                        If blnShowInstructions Then
                            clsSeqPictures.Dispose(True, False)
                        Else
                            clsSeqPictures.SetDataTable("SELECT * FROM SequencePictures")

                        End If
                        dtTempData.Clear()
                        dtTempData.Dispose()
                        dtTempData = Nothing

                    End If

                    TempData.Dispose(True, False)
                End If
            End If

            '------------------------------------------------------------------------
            'Get the Sequence Scan Archives Data
            '------------------------------------------------------------------------
            Dim SeqScans As Integer(,) = Nothing

            clsSeqScanArchives = New ClsBase(obj, "SequenceScanArchives", "SeqScanId")

            If sqlSeqScanArchives <> "" Then
                ModGlobal.g_Dorrovel.SetStatusMessage("Copying Sequence Scan Archives...", False)
                TempData = New ClsBase(ModGlobal.gDatabaseObject, "SequenceScanArchives", "SeqScanId")
                If TempData IsNot Nothing Then
                    dtTempData = New System.Data.DataTable
                    TempData.ExecuteQuery(sqlSeqScanArchives, dtTempData)

                    If dtTempData IsNot Nothing Then

                        Counter = 0
                        ' SeqScans is sized 2 x N for the N archive rows: row 0 holds each
                        ' archive's original SeqScanId and row 1 holds its new key. For example, 3
                        ' source rows give SeqScans(1, 2). With 0 rows, the upper bound is -1 and
                        ' the second dimension is empty, so the loop simply does not run.
                        ReDim SeqScans(1, dtTempData.Rows.Count - 1)

                        For Each row In dtTempData.Rows
                            ' CInt needs column 0 to hold the integer key. A DBNull there raises
                            ' InvalidCastException, which ends the copy through the outer Catch.
                            SeqScans(0, Counter) = CInt(row(0))

                            row(1) = iSeqId
                            ' The archive's own key is still recorded in SeqScans, but its link to
                            ' a scan is dropped rather than remapped. Every copied sequence scan
                            ' archive therefore stores 0 in column 2.
                            row(2) = 0  'Force the Scan Id to be null
                            clsSeqScanArchives.AddDataRow(row.ItemArray, iRowId)
                            SeqScans(1, Counter) = iRowId
                            Counter += 1

                        Next
                        clsSeqScanArchives.SetDataTable("SELECT * FROM SequenceScanArchives")
                        dtTempData.Clear()
                        dtTempData.Dispose()
                        dtTempData = Nothing

                    End If

                    TempData.Dispose(True, False)
                End If
            End If


            '------------------------------------------------------------------------
            'Get the Sequence Scan List Data
            '------------------------------------------------------------------------
            clsSeqScanLists = New ClsBase(obj, "SequenceScanLists", "SeqScanlistId")

            ' Sequence scan lists follow the simple pattern and keep no mapping, so nothing later
            ' can be pointed at their new keys.
            If sqlSeqScanLists <> "" Then
                ModGlobal.g_Dorrovel.SetStatusMessage("Copying Sequence Scan Lists...", False)
                TempData = New ClsBase(ModGlobal.gDatabaseObject, "SequenceScanLists", "SeqScanListId")
                If TempData IsNot Nothing Then

                    dtTempData = New System.Data.DataTable
                    TempData.ExecuteQuery(sqlSeqScanLists, dtTempData)

                    If dtTempData IsNot Nothing Then

                        For Each row In dtTempData.Rows
                            row(1) = iSeqId
                            clsSeqScanLists.AddDataRow(row.ItemArray, iRowId)
                        Next
                        If blnShowInstructions Then
                            clsSeqScanLists.Dispose(True, False)
                        Else
                            clsSeqScanLists.SetDataTable("SELECT * FROM SequenceScanLists")

                        End If
                        dtTempData.Clear()
                        dtTempData.Dispose()
                        dtTempData = Nothing

                    End If

                    TempData.Dispose(True, False)
                End If
            End If


            '------------------------------------------------------------------------
            'Get the Sequence Scan Data
            '------------------------------------------------------------------------
            Dim SeqStimuli As Integer(,) = Nothing

            clsSeqScans = New ClsBase(obj, "SequenceScans", "StimulusId")

            If sqlSeqScans <> "" Then
                ModGlobal.g_Dorrovel.SetStatusMessage("Copying Sequence Scans...", False)
                TempData = New ClsBase(ModGlobal.gDatabaseObject, "SequenceScans", "SeqScanId")
                If TempData IsNot Nothing Then
                    dtTempData = New System.Data.DataTable
                    TempData.ExecuteQuery(sqlSeqScans, dtTempData)

                    If dtTempData IsNot Nothing Then

                        Counter = 0
                        ' SeqStimuli pairs each copied SequenceScans row's original key (row 0)
                        ' with its new key (row 1). The ComponentScans step reads it to rewrite
                        ' column 2. This block must therefore run before that one, and SeqStimuli
                        ' stays Nothing when sqlSeqScans is empty.
                        ReDim SeqStimuli(1, dtTempData.Rows.Count - 1)

                        For Each row In dtTempData.Rows
                            SeqStimuli(0, Counter) = CInt(row(0))
                            row(1) = iSeqId
                            clsSeqScans.AddDataRow(row.ItemArray, iRowId)
                            ' The new key is read back from iRowId right after AddDataRow, so it
                            ' is stored in the same column as the old key read at the top of the
                            ' loop.
                            SeqStimuli(1, Counter) = iRowId
                            Counter += 1
                        Next
                        clsSeqScans.SetDataTable("SELECT * FROM SequenceScans")
                        dtTempData.Clear()
                        dtTempData.Dispose()
                        dtTempData = Nothing

                    End If

                    TempData.Dispose(True, False)
                End If
            End If

            '------------------------------------------------------------------------
            'Get the Stimuli Data
            '------------------------------------------------------------------------
            clsSeqStimuli = New ClsBase(obj, "SequenceStimuli", "StimulusId")
            ' Stimuli follow the simple pattern: each row's column 1 becomes iSeqId. StimMap keeps
            ' each source StimulusId's new key for the stimulus files and instructions.
            Dim StimMap As New Dictionary(Of Integer, Integer)
            If sqlSeqStimuli <> "" Then
                ModGlobal.g_Dorrovel.SetStatusMessage("Copying Sequence Stimuli...", False)
                TempData = New ClsBase(ModGlobal.gDatabaseObject, "SequenceStimuli", "StimulusId")
                If TempData IsNot Nothing Then

                    dtTempData = New System.Data.DataTable
                    TempData.ExecuteQuery(sqlSeqStimuli, dtTempData)

                    If dtTempData IsNot Nothing Then
                        For Each row In dtTempData.Rows
                            row(1) = iSeqId
                            clsSeqStimuli.AddDataRow(row.ItemArray, iRowId)
                            StimMap(CInt(row(0))) = iRowId
                        Next
                        If blnShowInstructions Then
                            clsSeqStimuli.Dispose(True, False)
                        Else
                            clsSeqStimuli.SetDataTable("SELECT * FROM SequenceStimuli")

                        End If

                        dtTempData.Clear()
                        dtTempData.Dispose()
                        dtTempData = Nothing

                    End If

                    TempData.Dispose(True, False)
                End If
            End If


            '------------------------------------------------------------------------
            'Get the Stimulus Files Data
            '------------------------------------------------------------------------
            clsSeqStimulusFiles = New ClsBase(obj, "SequenceStimulusFiles", "FileId")

            ' Stimulus files follow the simple pattern too, with column 1, the StimulusId, set to
            ' its stimulus's new key.
            If sqlSeqStimulusFiles <> "" Then
                ModGlobal.g_Dorrovel.SetStatusMessage("Copying Sequence Stimulus Files...", False)
                TempData = New ClsBase(ModGlobal.gDatabaseObject, "SequenceStimulusFiles", "FileId")
                If TempData IsNot Nothing Then
                    dtTempData = New System.Data.DataTable
                    TempData.ExecuteQuery(sqlSeqStimulusFiles, dtTempData)

                    If dtTempData IsNot Nothing Then
                        For Each row In dtTempData.Rows
                            row(1) = StimMap(CInt(row(1)))
                            clsSeqStimulusFiles.AddDataRow(row.ItemArray, iRowId)
                        Next

                        If blnShowInstructions Then
                            clsSeqStimulusFiles.Dispose(True, False)
                        Else
                            clsSeqStimulusFiles.SetDataTable("SELECT * FROM SequenceStimulusFiles")

                        End If

                        dtTempData.Clear()
                        dtTempData.Dispose()
                        dtTempData = Nothing

                    End If

                    TempData.Dispose(True, False)
                End If
            End If

            '------------------------------------------------------------------------
            'Get the Sequence Stimulus Instructions Data
            '------------------------------------------------------------------------
            clsSeqStimulusInstructions = New ClsBase(obj, "SequenceStimulusInstructions", "InstId")

            ' Stimulus instructions use the per-key copy keyed on InstId. Both SQL strings must be
            ' non-empty, and every listed key must return a row.
            If sqlSeqStimulusInstructions <> "" And sqlSeqStimulusInstructionsId <> "" Then
                ModGlobal.g_Dorrovel.SetStatusMessage("Copying Sequence Stimulus Instructions...", False)
                TempData = New ClsBase(ModGlobal.gDatabaseObject, "SequenceStimulusInstructions", "InstId")
                If TempData IsNot Nothing Then
                    dt = New System.Data.DataTable
                    If dtTempData IsNot Nothing Then dtTempData.Dispose()
                    dtTempData = Nothing
                    Dim TempData2 As New ClsBase(ModGlobal.gDatabaseObject, "SequenceStimulusInstructions", "InstId")
                    TempData2.GetDataTable(dtTempData)

                    dt.BeginLoadData()
                    TempData.ExecuteQuery(sqlSeqStimulusInstructionsId, dt)

                    If dt IsNot Nothing Then
                        For Each row In dt.Rows
                            dtTempData.BeginLoadData()
                            TempData2.ExecuteQuery(sqlSeqStimulusInstructions & " AND SequenceStimulusInstructions.InstId = " & row(0).ToString, dtTempData)
                            ' Only column 1, the StimulusId, is rewritten to its stimulus's new key.
                            dtTempData.Rows(0).Item(1) = StimMap(CInt(dtTempData.Rows(0).Item(1)))
                            clsSeqStimulusInstructions.AddDataRow(dtTempData.Rows(0).ItemArray, iRowId)
                            dtTempData.Clear()
                            dtTempData.AcceptChanges()
                            dtTempData.EndLoadData()

                        Next

                        If blnShowInstructions Then
                            clsSeqStimulusInstructions.Dispose(True, False)
                        Else
                            clsSeqStimulusInstructions.SetDataTable("SELECT * FROM SequenceStimulusInstructions")

                        End If

                        dtTempData.Dispose()
                        dtTempData = Nothing
                        dt.AcceptChanges()
                        dt.EndLoadData()

                        dt.Clear()
                        dt.Dispose()
                        dt = Nothing

                    End If
                    TempData2.Dispose(True, False)
                    TempData.Dispose(True, False)
                End If
            End If

            '------------------------------------------------------------------------
            'Get the Component Net Data
            '------------------------------------------------------------------------
            Dim CompNet As Integer(,) = Nothing

            ' CompNet is the central map for the component-level tables. Component externals,
            ' buttons, instructions, pictures, scan archives, pins and component scans all look up
            ' their column 1 in it. It is filled only here, when sqlComponent is non-empty, so
            ' sqlComponent must be given whenever any of those tables is copied.
            clsComponent = New ClsBase(obj, "Components", "CompNetId")
            If sqlComponent <> "" Then
                ModGlobal.g_Dorrovel.SetStatusMessage("Copying Components...", False)
                dtTempData = New System.Data.DataTable
                ModGlobal.g_Component.ExecuteQuery(sqlComponent, dtTempData)
                ' There is one column per component row: row 0 holds the source CompNetId and row
                ' 1 holds the new key. With zero components the second dimension is empty, and
                ' every lookup into CompNet finds no match.
                ReDim CompNet(1, dtTempData.Rows.Count - 1)

                Counter = 0
                For Each row In dtTempData.Rows
                    CompNet(0, Counter) = CInt(row(0))
                    ' Components themselves hang off the sequence, so their column 1 becomes
                    ' iSeqId, as with the sequence-level tables.
                    row(1) = iSeqId
                    clsComponent.AddDataRow(row.ItemArray, iRowId)
                    ' For example, a component whose source CompNetId is 57 and that the temp
                    ' database stores as 3 leaves CompNet(0, k) = 57 and CompNet(1, k) = 3. Every
                    ' child whose column 1 holds 57 is later stored with 3.
                    CompNet(1, Counter) = iRowId
                    Counter += 1
                Next

                clsComponent.SetDataTable("SELECT * FROM Components")
                dtTempData.Clear()
                dtTempData.Dispose()
                dtTempData = Nothing

            End If


            '------------------------------------------------------------------------
            'Get the Component External Data
            '------------------------------------------------------------------------
            clsCompExternal = New ClsBase(obj, "ComponentExternals", "ExtId")
            If sqlCompExternal <> "" Then
                ModGlobal.g_Dorrovel.SetStatusMessage("Copying Component Externals...", False)
                dtTempData = New System.Data.DataTable
                ModGlobal.g_CompExternal.ExecuteQuery(sqlCompExternal, dtTempData)

                For Each row In dtTempData.Rows
                    ' The lookup is a linear search through CompNet that stops at the first column
                    ' whose old key equals the row's column 1. For example, with CompNet(0, 0) =
                    ' 57 and CompNet(1, 0) = 3, a row holding 57 is stored with 3. A key with no
                    ' match is left unchanged, so such a row keeps its source value.
                    For i As Integer = 0 To CompNet.GetLength(1) - 1
                        If ModGlobal.ConvertToInteger(row(1)) = CompNet(0, i) Then
                            row(1) = CompNet(1, i)
                            Exit For
                        End If
                    Next
                    ' AddDataRow receives the row after its parent key has been replaced, so the
                    ' copied external points at the renumbered component.
                    clsCompExternal.AddDataRow(row.ItemArray, iRowId)
                Next

                If blnShowInstructions Then
                    clsCompExternal.Dispose(True, False)
                Else
                    clsCompExternal.SetDataTable("SELECT * FROM ComponentExternals")

                End If
                dtTempData.Clear()
                dtTempData.Dispose()
                dtTempData = Nothing

            End If

            '------------------------------------------------------------------------
            'Get the Component Buttons Data
            '------------------------------------------------------------------------
            clsCompButtons = New ClsBase(obj, "ComponentButtons", "ButtonId")

            ' Component buttons use the per-key copy keyed on ButtonId. Each fetched row's column
            ' 1 is also mapped through CompNet instead of being set to iSeqId.
            If sqlCompButtons <> "" And sqlCompButtonsId <> "" Then
                ModGlobal.g_Dorrovel.SetStatusMessage("Copying Component Buttons...", False)
                TempData = New ClsBase(ModGlobal.gDatabaseObject, "ComponentButtons", "ButtonId")
                If TempData IsNot Nothing Then
                    dt = New System.Data.DataTable
                    If dtTempData IsNot Nothing Then dtTempData.Dispose()
                    dtTempData = Nothing
                    Dim TempData2 As New ClsBase(ModGlobal.gDatabaseObject, "ComponentButtons", "ButtonId")
                    TempData2.GetDataTable(dtTempData)

                    dt.BeginLoadData()
                    TempData.ExecuteQuery(sqlCompButtonsId, dt)

                    If dt IsNot Nothing Then
                        For Each rowx As System.Data.DataRow In dt.Rows
                            dtTempData.BeginLoadData()
                            ' The loop variable is rowx rather than the shared row. The appended
                            ' clause names ComponentButtons.ButtonId, so sqlCompButtons must
                            ' select from that table under that name and end in a WHERE condition.
                            TempData2.ExecuteQuery(sqlCompButtons & " AND ComponentButtons.ButtonId = " & rowx(0).ToString, dtTempData)

                            'Replace the old CompNetId with the new one
                            For i As Integer = 0 To CompNet.GetLength(1) - 1
                                If ModGlobal.ConvertToInteger(dtTempData.Rows(0).Item(1)) = CompNet(0, i) Then
                                    dtTempData.Rows(0).Item(1) = CompNet(1, i)
                                    Exit For
                                End If
                            Next

                            ' The values handed to AddDataRow already carry the new CompNetId from
                            ' the lookup just above. An unmatched button keeps its source key.
                            clsCompButtons.AddDataRow(dtTempData.Rows(0).ItemArray, iRowId)

                            Counter += 1
                            dtTempData.Clear()
                            dtTempData.AcceptChanges()
                            dtTempData.EndLoadData()

                        Next

                        If blnShowInstructions Then
                            clsCompButtons.Dispose(True, False)
                        Else
                            clsCompButtons.SetDataTable("SELECT * FROM ComponentButtons")
                        End If

                        dtTempData.Dispose()
                        dtTempData = Nothing
                        dt.AcceptChanges()
                        dt.EndLoadData()

                        dt.Clear()
                        dt.Dispose()
                        dt = Nothing

                    End If
                    TempData2.Dispose(True, False)
                    TempData.Dispose(True, False)
                End If
            End If

            '------------------------------------------------------------------------
            'Get the Component Instructions Data
            '------------------------------------------------------------------------
            clsCompInstructions = New ClsBase(obj, "ComponentInstructions", "InstId")

            ' Component instructions use the per-key copy on InstId, with column 1 mapped through
            ' CompNet. Both SQL strings must be non-empty, and every listed key must return a row.
            If sqlCompInstructions <> "" And sqlCompInstructionsId <> "" Then
                ModGlobal.g_Dorrovel.SetStatusMessage("Copying Component Instructions...", False)
                TempData = New ClsBase(ModGlobal.gDatabaseObject, "ComponentInstructions", "InstId")
                If TempData IsNot Nothing Then
                    dt = New System.Data.DataTable
                    If dtTempData IsNot Nothing Then dtTempData.Dispose()
                    dtTempData = Nothing
                    Dim TempData2 As New ClsBase(ModGlobal.gDatabaseObject, "ComponentInstructions", "InstId")
                    TempData2.GetDataTable(dtTempData)

                    dt.BeginLoadData()
                    TempData.ExecuteQuery(sqlCompInstructionsId, dt)

                    If dt IsNot Nothing Then
                        For Each rowx As System.Data.DataRow In dt.Rows
                            dtTempData.BeginLoadData()
                            TempData2.ExecuteQuery(sqlCompInstructions & " AND ComponentInstructions.InstId = " & rowx(0).ToString, dtTempData)

                            'Replace the old CompNetId with the new one
                            For i As Integer = 0 To CompNet.GetLength(1) - 1
                                If ModGlobal.ConvertToInteger(dtTempData.Rows(0).Item(1)) = CompNet(0, i) Then
                                    dtTempData.Rows(0).Item(1) = CompNet(1, i)
                                    Exit For
                                End If
                            Next

                            ' As with the buttons, the value array is read only after the CompNet
                            ' lookup has rewritten column 1 of Rows(0).
                            clsCompInstructions.AddDataRow(dtTempData.Rows(0).ItemArray, iRowId)

                            dtTempData.Clear()
                            dtTempData.AcceptChanges()
                            dtTempData.EndLoadData()

                        Next

                        If blnShowInstructions Then
                            clsCompInstructions.Dispose(True, False)
                        Else
                            clsCompInstructions.SetDataTable("SELECT * FROM ComponentInstructions")

                        End If

                        dtTempData.Dispose()
                        dtTempData = Nothing
                        dt.AcceptChanges()
                        dt.EndLoadData()

                        dt.Clear()
                        dt.Dispose()
                        dt = Nothing

                    End If

                    TempData2.Dispose(True, False)
                    TempData.Dispose(True, False)

                End If
            End If

            '------------------------------------------------------------------------
            'Get the Component Pictures Data
            '------------------------------------------------------------------------
            clsCompPictures = New ClsBase(obj, "ComponentPictures", "PictureId")
            ' Component pictures are read in one query. Each row's column 1 is mapped through
            ' CompNet before it is added, and no mapping of picture keys is kept.
            If sqlCompPictures <> "" Then
                ModGlobal.g_Dorrovel.SetStatusMessage("Copying Component Pictures...", False)
                TempData = New ClsBase(ModGlobal.gDatabaseObject, "ComponentPictures", "PictureId")
                If TempData IsNot Nothing Then
                    dtTempData = New System.Data.DataTable
                    TempData.ExecuteQuery(sqlCompPictures, dtTempData)

                    If dtTempData IsNot Nothing Then

                        For Each row In dtTempData.Rows
                            'Replace the old CompNetId with the new one
                            For i As Integer = 0 To CompNet.GetLength(1) - 1
                                If ModGlobal.ConvertToInteger(row(1)) = CompNet(0, i) Then
                                    row(1) = CompNet(1, i)
                                    Exit For
                                End If
                            Next

                            clsCompPictures.AddDataRow(row.ItemArray, iRowId)

                        Next

                        If blnShowInstructions Then
                            clsCompPictures.Dispose(True, False)
                        Else
                            clsCompPictures.SetDataTable("SELECT * FROM ComponentPictures")

                        End If

                        dtTempData.Clear()
                        dtTempData.Dispose()
                        dtTempData = Nothing

                    End If

                    TempData.Dispose(True, False)
                End If
            End If

            '------------------------------------------------------------------------
            'Get the Component ScanArchives
            '------------------------------------------------------------------------
            Dim CompScans As Integer(,) = Nothing

            clsCompScanArchives = New ClsBase(obj, "ComponentScanArchives", "CompScanId")
            If sqlCompScanArchives <> "" Then
                ModGlobal.g_Dorrovel.SetStatusMessage("Copying Component Scan Archives...", False)
                TempData = New ClsBase(ModGlobal.gDatabaseObject, "ComponentScanArchives", "CompScanId")
                If TempData IsNot Nothing Then
                    dtTempData = New System.Data.DataTable
                    TempData.ExecuteQuery(sqlCompScanArchives, dtTempData)

                    If dtTempData IsNot Nothing Then

                        Counter = 0
                        ReDim CompScans(1, dtTempData.Rows.Count - 1)

                        For Each row In dtTempData.Rows
                            CompScans(0, Counter) = CInt(row(0))

                            'Replace the old CompNetId with the new one
                            For i As Integer = 0 To CompNet.GetLength(1) - 1
                                If ModGlobal.ConvertToInteger(row(1)) = CompNet(0, i) Then
                                    row(1) = CompNet(1, i)
                                    Exit For
                                End If
                            Next

                            clsCompScanArchives.AddDataRow(row.ItemArray, iRowId)
                            CompScans(1, Counter) = iRowId
                            Counter += 1

                        Next

                        clsCompScanArchives.SetDataTable("SELECT * FROM ComponentScanArchives")
                        dtTempData.Clear()
                        dtTempData.Dispose()
                        dtTempData = Nothing

                    End If

                    TempData.Dispose(True, False)
                End If
            End If

            If sqlCompScanArchives <> "" AndAlso CompScans Is Nothing Then
                ModGlobal.g_Dorrovel.SetStatusMessage("Copying Component Scan Archives...", False)
                TempData = New ClsBase(ModGlobal.gDatabaseObject, "ComponentScanArchives", "CompScanId")
                If TempData IsNot Nothing Then
                    dtTempData = New System.Data.DataTable
                    TempData.ExecuteQuery(sqlCompScanArchives, dtTempData)

                    If dtTempData IsNot Nothing Then

                        Counter = 0
                        ' CompScans pairs each component scan archive's source CompScanId with its
                        ' new key. The SignatureArchives step reads it to rewrite column 1, so
                        ' this block must run before that one.
                        ReDim CompScans(1, dtTempData.Rows.Count - 1)

                        For Each row In dtTempData.Rows
                            CompScans(0, Counter) = CInt(row(0))

                            'Replace the old CompNetId with the new one
                            For i As Integer = 0 To CompNet.GetLength(1) - 1
                                If ModGlobal.ConvertToInteger(row(1)) = CompNet(0, i) Then
                                    row(1) = CompNet(1, i)
                                    Exit For
                                End If
                            Next

                            ' Column 1 has already been mapped to the new component key here, and
                            ' the archive's own new key is recorded in CompScans just after.
                            clsCompScanArchives.AddDataRow(row.ItemArray, iRowId)
                            CompScans(1, Counter) = iRowId
                            Counter += 1

                        Next

                        clsCompScanArchives.SetDataTable("SELECT * FROM ComponentScanArchives")
                        dtTempData.Clear()
                        dtTempData.Dispose()
                        dtTempData = Nothing

                    End If

                    TempData.Dispose(True, False)
                End If
            End If


            '------------------------------------------------------------------------
            'Get the Pin Reference Data
            '------------------------------------------------------------------------
            Dim PinRef As Integer(,) = Nothing

            clsPin = New ClsBase(obj, "Pins", "PinId")
            If sqlPin <> "" Then
                ModGlobal.g_Dorrovel.SetStatusMessage("Copying Pins...", False)
                dtTempData = New System.Data.DataTable
                ModGlobal.g_Pin.ExecuteQuery(sqlPin, dtTempData)
                ' PinRef, mapping old PinId to new, feeds the pin externals, pin instructions, pin
                ' pictures and ranges. Like CompNet, it is filled only when its query, here
                ' sqlPin, is non-empty, and it is sized from the row count with an empty dimension
                ' for zero rows.
                ReDim PinRef(1, dtTempData.Rows.Count - 1)

                Counter = 0
                For Each row In dtTempData.Rows
                    PinRef(0, Counter) = CInt(row(0))

                    'Replace the old CompNetId with the new one
                    For i As Integer = 0 To CompNet.GetLength(1) - 1
                        ' Pins hang off components, so column 1 is looked up in CompNet. A pin
                        ' whose component was not copied keeps its source key.
                        If ModGlobal.ConvertToInteger(row(1)) = CompNet(0, i) Then
                            row(1) = CompNet(1, i)
                            Exit For
                        End If
                    Next

                    clsPin.AddDataRow(row.ItemArray, iRowId)
                    ' The pin's new key is recorded in the same column as its old key, which keeps
                    ' the two rows of PinRef aligned.
                    PinRef(1, Counter) = iRowId
                    Counter += 1
                Next

                clsPin.SetDataTable("SELECT * FROM Pins")
                dtTempData.Clear()
                dtTempData.Dispose()
                dtTempData = Nothing

            End If


            '------------------------------------------------------------------------
            'Get the Pin External Data
            '------------------------------------------------------------------------
            clsPinExternal = New ClsBase(obj, "PinExternals", "ExtId")

            If sqlPinExternal <> "" Then
                ModGlobal.g_Dorrovel.SetStatusMessage("Copying Pin Externals...", False)
                dtTempData = New System.Data.DataTable
                ModGlobal.g_PinExternal.ExecuteQuery(sqlPinExternal, dtTempData)

                If dtTempData IsNot Nothing Then

                    For Each row In dtTempData.Rows
                        ' Pin externals are remapped through PinRef by the same first-match linear
                        ' search. An external whose pin is not in PinRef keeps its source key.
                        For i As Integer = 0 To PinRef.GetLength(1) - 1
                            If ModGlobal.ConvertToInteger(row(1)) = PinRef(0, i) Then
                                row(1) = PinRef(1, i)
                                Exit For
                            End If
                        Next
                        clsPinExternal.AddDataRow(row.ItemArray, iRowId)
                    Next

                    If blnShowInstructions Then
                        clsPinExternal.Dispose(True, False)
                    Else
                        clsPinExternal.SetDataTable("SELECT * FROM PinExternals")

                    End If
                    dtTempData.Clear()
                    dtTempData.Dispose()
                    dtTempData = Nothing

                End If

            End If

            '------------------------------------------------------------------------
            'Get the Pin Instructions Data
            '------------------------------------------------------------------------
            clsPinInstructions = New ClsBase(obj, "PinInstructions", "InstId")

            ' Pin instructions use the per-key copy on InstId, with column 1 mapped through
            ' PinRef. Both sqlPinInstructions and sqlPinInstructionsId must be non-empty.
            If sqlPinInstructions <> "" And sqlPinInstructionsId <> "" Then
                ModGlobal.g_Dorrovel.SetStatusMessage("Copying Pin Instructions...", False)
                TempData = New ClsBase(ModGlobal.gDatabaseObject, "PinInstructions", "InstId")
                If TempData IsNot Nothing Then
                    dt = New System.Data.DataTable
                    If dtTempData IsNot Nothing Then dtTempData.Dispose()
                    dtTempData = Nothing
                    Dim TempData2 As New ClsBase(ModGlobal.gDatabaseObject, "PinInstructions", "InstId")
                    TempData2.GetDataTable(dtTempData)

                    dt.BeginLoadData()
                    TempData.ExecuteQuery(sqlPinInstructionsId, dt)

                    If dt IsNot Nothing Then
                        For Each row In dt.Rows
                            dtTempData.BeginLoadData()
                            TempData2.ExecuteQuery(sqlPinInstructions & " AND PinInstructions.InstId = " & row(0).ToString, dtTempData)

                            'Replace the old PinId with the new one
                            For i As Integer = 0 To PinRef.GetLength(1) - 1
                                If ModGlobal.ConvertToInteger(dtTempData.Rows(0).Item(1)) = PinRef(0, i) Then
                                    dtTempData.Rows(0).Item(1) = PinRef(1, i)
                                    Exit For
                                End If
                            Next

                            ' The instruction is added only after its pin key has been rewritten,
                            ' so it points at the copied pin.
                            clsPinInstructions.AddDataRow(dtTempData.Rows(0).ItemArray, iRowId)

                            dtTempData.Clear()
                            dtTempData.AcceptChanges()
                            dtTempData.EndLoadData()

                        Next

                        If blnShowInstructions Then
                            clsPinInstructions.Dispose(True, False)
                        Else
                            clsPinInstructions.SetDataTable("SELECT * FROM PinInstructions")
                        End If

                        dtTempData.Dispose()
                        dtTempData = Nothing
                        dt.AcceptChanges()
                        dt.EndLoadData()

                        dt.Clear()
                        dt.Dispose()
                        dt = Nothing

                    End If
                    TempData2.Dispose(True, False)
                    TempData.Dispose(True, False)
                End If
            End If

            '------------------------------------------------------------------------
            'Get the Pin Pictures Data
            '------------------------------------------------------------------------
            clsPinPictures = New ClsBase(obj, "PinPictures", "PictureId")
            If sqlPinPictures <> "" Then
                ModGlobal.g_Dorrovel.SetStatusMessage("Copying Pin Pictures...", False)
                TempData = New ClsBase(ModGlobal.gDatabaseObject, "PinPictures", "PictureId")
                If TempData IsNot Nothing Then
                    dtTempData = New System.Data.DataTable
                    TempData.ExecuteQuery(sqlPinPictures, dtTempData)

                    If dtTempData IsNot Nothing Then

                        ' Pin pictures are remapped through PinRef one row at a time, and their
                        ' own keys are not recorded.
                        For Each row In dtTempData.Rows
                            For i As Integer = 0 To PinRef.GetLength(1) - 1
                                If ModGlobal.ConvertToInteger(row(1)) = PinRef(0, i) Then
                                    row(1) = PinRef(1, i)
                                    Exit For
                                End If
                            Next

                            clsPinPictures.AddDataRow(row.ItemArray, iRowId)

                        Next

                        If blnShowInstructions Then
                            clsPinPictures.Dispose(True, False)
                        Else
                            clsPinPictures.SetDataTable("SELECT * FROM PinPictures")

                        End If

                        dtTempData.Clear()
                        dtTempData.Dispose()
                        dtTempData = Nothing

                    End If

                    TempData.Dispose(True, False)
                End If
            End If

            '------------------------------------------------------------------------
            'Get the Range Data
            '------------------------------------------------------------------------
            Dim RangeId As Integer(,) = Nothing

            clsRange = New ClsBase(obj, "Ranges", "RangeId")
            If sqlRange <> "" Then
                ModGlobal.g_Dorrovel.SetStatusMessage("Copying Ranges...", False)
                dtTempData = New System.Data.DataTable
                ModGlobal.g_Range.ExecuteQuery(sqlRange, dtTempData)
                ' RangeId pairs source and new range keys. Range externals, signatures and
                ' signature archives all read it, so ranges must be copied before any of those
                ' three.
                ReDim RangeId(1, dtTempData.Rows.Count - 1)

                Counter = 0
                For Each row In dtTempData.Rows
                    RangeId(0, Counter) = CInt(row(0))

                    'Replace the old PinId with the new one
                    For i As Integer = 0 To PinRef.GetLength(1) - 1
                        ' Ranges hang off pins: column 1 is looked up in PinRef. For example, a
                        ' range on source pin 210 that was stored as pin 6 is added with 6.
                        If ModGlobal.ConvertToInteger(row(1)) = PinRef(0, i) Then
                            row(1) = PinRef(1, i)
                            Exit For
                        End If
                    Next
                    clsRange.AddDataRow(row.ItemArray, iRowId)
                    RangeId(1, Counter) = iRowId
                    Counter += 1
                Next

                clsRange.SetDataTable("SELECT * FROM Ranges")
                dtTempData.Clear()
                dtTempData.Dispose()
                dtTempData = Nothing

            End If

            '------------------------------------------------------------------------
            'Get the Range External Data
            '------------------------------------------------------------------------
            clsRangeExternal = New ClsBase(obj, "RangeExternals", "ExtId")
            ModGlobal.g_Dorrovel.SetStatusMessage("Copying Range Externals...", False)

            ' The RangeExternals step runs without checking sqlRangeExternal for an empty string,
            ' unlike the other steps. Its status message is therefore always shown.
            TempData = New ClsBase(ModGlobal.gDatabaseObject, "RangeExternals", "ExtId")
            If TempData IsNot Nothing Then
                dtTempData = New System.Data.DataTable
                TempData.ExecuteQuery(sqlRangeExternal, dtTempData)

                If dtTempData IsNot Nothing Then
                    For Each row In dtTempData.Rows

                        ' Each range external's column 1 is mapped through RangeId. The first
                        ' matching column wins, and an unmatched key is kept as read.
                        For i As Integer = 0 To RangeId.GetLength(1) - 1
                            If ModGlobal.ConvertToInteger(row(1)) = RangeId(0, i) Then
                                row(1) = RangeId(1, i)
                                Exit For
                            End If
                        Next

                        clsRangeExternal.AddDataRow(row.ItemArray, iRowId)

                    Next

                    If blnShowInstructions Then
                        clsRangeExternal.Dispose(True, False)
                    Else
                        clsRangeExternal.SetDataTable("SELECT * FROM RangeExternals")

                    End If

                    dtTempData.Clear()
                    dtTempData.Dispose()
                    dtTempData = Nothing
                End If

                TempData.Dispose(True, False)
            End If


            '------------------------------------------------------------------------
            'Get the Scan Data
            '------------------------------------------------------------------------
            Dim SeqScanId As Integer(,) = Nothing

            clsScan = New ClsBase(obj, "ComponentScans", "CompScanId")
            If sqlScan <> "" Then
                ModGlobal.g_Dorrovel.SetStatusMessage("Copying Component Scans...", False)
                dtTempData = New System.Data.DataTable
                ModGlobal.g_Scan.ExecuteQuery(sqlScan, dtTempData)

                If dtTempData IsNot Nothing Then

                    Counter = 0
                    ' SeqScanId pairs each ComponentScans row's source key with its new key. The
                    ' Signatures step reads it to rewrite column 1, so scans must be copied before
                    ' signatures.
                    ReDim SeqScanId(1, dtTempData.Rows.Count - 1)

                    For Each row In dtTempData.Rows
                        SeqScanId(0, Counter) = CInt(row(0))

                        'Replace the old CompNetId with the new one
                        For i As Integer = 0 To CompNet.GetLength(1) - 1
                            ' Component scans carry two parents: column 1 is the component, mapped
                            ' through CompNet, and column 2 is the stimulus, handled just below.
                            If ModGlobal.ConvertToInteger(row(1)) = CompNet(0, i) Then
                                row(1) = CompNet(1, i)
                                Exit For
                            End If
                        Next

                        'Replace the old SeqStimulusId with the new one
                        If SeqStimuli Is Nothing Or CInt(row(2)) = 0 Then
                            ' Or evaluates both sides, so CInt(row(2)) runs on every row even when
                            ' SeqStimuli is Nothing. Column 2 must therefore hold a value CInt
                            ' accepts. A zero link stays zero, and no SequenceScans copy also
                            ' forces zero.
                            row(2) = 0
                        Else
                            ' When both a map and a non-zero link exist, the link is replaced by
                            ' the new key from SeqStimuli. A key not found there is left
                            ' unchanged.
                            For i As Integer = 0 To SeqStimuli.GetLength(1) - 1
                                If ModGlobal.ConvertToInteger(row(2)) = SeqStimuli(0, i) Then
                                    row(2) = SeqStimuli(1, i)
                                    Exit For
                                End If
                            Next

                        End If
                        clsScan.AddDataRow(row.ItemArray, iRowId)
                        ' For example, a scan whose source key is 200 and that the temp database
                        ' stores as 14 leaves SeqScanId(0, k) = 200 and SeqScanId(1, k) = 14,
                        ' which the signature lookup then uses.
                        SeqScanId(1, Counter) = iRowId
                        Counter += 1
                    Next

                    clsScan.SetDataTable("SELECT * FROM ComponentScans")
                    dtTempData.Clear()
                    dtTempData.Dispose()
                    dtTempData = Nothing

                End If
            End If

            '------------------------------------------------------------------------
            'Get the Signature Data
            '------------------------------------------------------------------------
            clsSignature = New ClsBase(obj, "Signatures", "SigId")
            If sqlSignature <> "" Then
                ModGlobal.g_Dorrovel.SetStatusMessage("Copying Signatures...", False)
                dtTempData = New System.Data.DataTable
                ModGlobal.g_Signature.ExecuteQuery(sqlSignature, dtTempData)

                If dtTempData IsNot Nothing Then
                    For Each row In dtTempData.Rows
                        ' Signatures carry two parents. Column 1, the scan, goes through
                        ' SeqScanId, and column 2, the range, goes through RangeId. For example, a
                        ' signature with scan 200 and range 9, where those were stored as 14 and
                        ' 2, is added with 14 and 2.
                        For i As Integer = 0 To SeqScanId.GetLength(1) - 1
                            If ModGlobal.ConvertToInteger(row(1)) = SeqScanId(0, i) Then
                                row(1) = SeqScanId(1, i)
                                Exit For
                            End If
                        Next

                        For i As Integer = 0 To RangeId.GetLength(1) - 1
                            If ModGlobal.ConvertToInteger(row(2)) = RangeId(0, i) Then
                                row(2) = RangeId(1, i)
                                Exit For
                            End If
                        Next

                        clsSignature.AddDataRow(row.ItemArray, iRowId)
                    Next


                    If blnShowInstructions Then
                        clsSignature.Dispose(True, False)
                    Else
                        clsSignature.SetDataTable("SELECT * FROM Signatures")

                    End If

                    dtTempData.Clear()
                    dtTempData.Dispose()
                    dtTempData = Nothing

                End If

            End If


            '------------------------------------------------------------------------
            'Get the Signature Archive Data
            '------------------------------------------------------------------------
            clsSignatureArchives = New ClsBase(obj, "SignatureArchives", "SigId")

            If sqlSignatureArchives <> "" Then
                ModGlobal.g_Dorrovel.SetStatusMessage("Copying Signature Archives...", False)
                TempData = New ClsBase(ModGlobal.gDatabaseObject, "SignatureArchives", "SigId")
                If TempData IsNot Nothing Then
                    dtTempData = New System.Data.DataTable
                    TempData.ExecuteQuery(sqlSignatureArchives, dtTempData)

                    If dtTempData IsNot Nothing Then

                        For Each row In dtTempData.Rows
                            ' Signature archives mirror signatures. Column 1 points at a component
                            ' scan archive, so it goes through CompScans rather than SeqScanId,
                            ' and column 2 goes through RangeId. Either key is kept unchanged when
                            ' no match is found.
                            For i As Integer = 0 To CompScans.GetLength(1) - 1
                                If ModGlobal.ConvertToInteger(row(1)) = CompScans(0, i) Then
                                    row(1) = CompScans(1, i)
                                    Exit For
                                End If
                            Next
                            For i As Integer = 0 To RangeId.GetLength(1) - 1
                                If ModGlobal.ConvertToInteger(row(2)) = RangeId(0, i) Then
                                    row(2) = RangeId(1, i)
                                    Exit For
                                End If
                            Next
                            clsSignatureArchives.AddDataRow(row.ItemArray, iRowId)
                        Next

                        If blnShowInstructions Then
                            clsSignatureArchives.Dispose(True, False)
                        Else
                            clsSignatureArchives.SetDataTable("SELECT * FROM SignatureArchives")

                        End If

                        dtTempData.Clear()
                        dtTempData.Dispose()
                        dtTempData = Nothing
                    End If
                End If
                TempData.Dispose(True, False)

            End If

            ' Each step disposes and clears dtTempData itself. This final check covers a step that
            ' left a table in place.
            If dtTempData IsNot Nothing Then
                dtTempData.Dispose()
            End If

            dtTempData = Nothing
            ' The status message is cleared only on this success path. After an exception, the
            ' message from the step that failed stays on screen.
            ModGlobal.g_Dorrovel.SetStatusMessage("", False)

        Catch ex As Exception
            ' DisplayException reports the failure. The constructor returns normally, and the
            ' object can still be queried for the tables it did fill.
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' The range-only variant starts from a fresh template copy, like the full constructor. It then
    ''' hands the query results to FillTable as read, so ranges and range externals keep their
    ''' source keys and no mapping arrays are built. Only clsRange and clsRangeExternal are set, so
    ''' for every other name GetRowCount reports 0 and GetDataTable leaves the caller's table as
    ''' passed.
    ''' </summary>
    Sub New(ByVal DbName As String, ByVal sqlRange As String, ByVal sqlRangeExternal As String)

        Try

            '------------------------------------------------------------------------
            'Create the database object
            '------------------------------------------------------------------------
            m_TempDatabase = New HWVDBDatabase.HWDatabase
            ' The delete, copy and open sequence matches the full constructor. A failed Open ends
            ' it here, leaving clsRange and clsRangeExternal Nothing.
            If (m_TempDatabase Is Nothing) Then Exit Sub

            '------------------------------------------------------------------------
            'Delete the existing clone database if it exists
            '------------------------------------------------------------------------
            If System.IO.File.Exists(DbName) Then
                System.IO.File.Delete(DbName)
            End If

            '------------------------------------------------------------------------
            'Copy the template database
            '------------------------------------------------------------------------
            System.IO.File.Copy(Application.StartupPath & "\Template.HWDB", DbName, True)

            '------------------------------------------------------------------------
            'Open the temp database
            '------------------------------------------------------------------------
            Dim dtTempData As System.Data.DataTable
            Dim iRet As HWVDBDatabase.HWDatabase.enumErrorCode
            iRet = m_TempDatabase.Open(DbName)
            If iRet <> HWVDBDatabase.HWDatabase.enumErrorCode.AccessSuccess Then
                Exit Sub
            End If

            Dim obj As Object

            obj = m_TempDatabase

            '------------------------------------------------------------------------
            'Get the Range Data
            '------------------------------------------------------------------------
            If clsRange Is Nothing Then
                clsRange = New ClsBase(obj, "Ranges", "RangeId")
            End If
            dtTempData = New System.Data.DataTable
            ModGlobal.g_Range.ExecuteQuery(sqlRange, dtTempData)
            ' FillTable receives the rows exactly as read, column 1 included. The full
            ' constructor, by contrast, rewrites that column through PinRef before adding each
            ' range.
            clsRange.FillTable(dtTempData)
            dtTempData.Clone()
            dtTempData.Dispose()
            dtTempData = Nothing


            '------------------------------------------------------------------------
            'Get the Range External Data
            '------------------------------------------------------------------------

            Dim tblRangeExt As New ClsBase(ModGlobal.gDatabaseObject, "RangeExternals", "ExtId")
            If tblRangeExt IsNot Nothing Then
                dtTempData = New System.Data.DataTable
                ' The source rows are read through a reader over gDatabaseObject, the same source
                ' the full constructor uses for this table, and that reader is disposed once the
                ' rows have been copied.
                tblRangeExt.ExecuteQuery(sqlRangeExternal, dtTempData)
                If dtTempData IsNot Nothing Then
                    ' Range externals are copied only when clsRangeExternal has no object yet. If
                    ' one already exists, the fetched rows are not used and are left for the
                    ' reader's disposal.
                    If clsRangeExternal Is Nothing Then
                        clsRangeExternal = New ClsBase(obj, "RangeExternals", "ExtId")
                        If clsRangeExternal IsNot Nothing Then clsRangeExternal.FillTable(dtTempData)
                        dtTempData.Clear()
                        dtTempData.Dispose()
                        dtTempData = Nothing
                    Else
                        'Dont need to copy this table again- just make sure that it is in the memory database

                    End If
                End If
                tblRangeExt.Dispose(True, False)
            End If

            '------------------------------------------------------------------------
            'Close and dispose of the database
            '------------------------------------------------------------------------
            m_TempDatabase.Dispose()

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Copies nothing itself: it passes dtTable to the GetDataTable of the table object whose name
    ''' matches sName. It returns True on every path that does not throw. An unknown name sets
    ''' dtTable to Nothing. A known name whose object is Nothing leaves dtTable as the caller passed
    ''' it. After an exception, the function falls off its end and returns False.
    ''' </summary>
    Public Function GetDataTable(ByRef dtTable As System.Data.DataTable, ByVal sName As String) As Boolean

        Try
            Select Case sName

                Case "Boards"
                    If clsBoard IsNot Nothing Then clsBoard.GetDataTable(dtTable)
                Case "Sequences"
                    If clsSequence IsNot Nothing Then clsSequence.GetDataTable(dtTable)
                Case "SequenceExternals"
                    If clsSeqExternal IsNot Nothing Then clsSeqExternal.GetDataTable(dtTable)
                Case "SequenceAlignments"
                    If clsSeqAlignments IsNot Nothing Then clsSeqAlignments.GetDataTable(dtTable)
                Case "SequenceButtons"
                    If clsSeqButtons IsNot Nothing Then clsSeqButtons.GetDataTable(dtTable)
                Case "SequenceFiles"
                    If clsSeqFiles IsNot Nothing Then clsSeqFiles.GetDataTable(dtTable)
                Case "SequenceInstructions"
                    If clsSeqInstructions IsNot Nothing Then clsSeqInstructions.GetDataTable(dtTable)
                Case "SequencePictures"
                    If clsSeqPictures IsNot Nothing Then clsSeqPictures.GetDataTable(dtTable)
                Case "SequenceScanArchives"
                    If clsSeqScanArchives IsNot Nothing Then clsSeqScanArchives.GetDataTable(dtTable)
                Case "SequenceScanLists"
                    If clsSeqScanLists IsNot Nothing Then clsSeqScanLists.GetDataTable(dtTable)
                Case "SequenceScans"
                    If clsSeqScans IsNot Nothing Then clsSeqScans.GetDataTable(dtTable)
                Case "SequenceStimulusFiles"
                    If clsSeqStimulusFiles IsNot Nothing Then clsSeqStimulusFiles.GetDataTable(dtTable)
                Case "SequenceStimulusInstructions"
                    If clsSeqStimulusInstructions IsNot Nothing Then clsSeqStimulusInstructions.GetDataTable(dtTable)
                Case "SequenceStimuli"
                    If clsSeqStimuli IsNot Nothing Then clsSeqStimuli.GetDataTable(dtTable)
                Case "Components"
                    If clsComponent IsNot Nothing Then clsComponent.GetDataTable(dtTable)
                Case "ComponentExternals"
                    If clsCompExternal IsNot Nothing Then clsCompExternal.GetDataTable(dtTable)
                Case "ComponentButtons"
                    If clsCompButtons IsNot Nothing Then clsCompButtons.GetDataTable(dtTable)
                Case "ComponentInstructions"
                    If clsCompInstructions IsNot Nothing Then clsCompInstructions.GetDataTable(dtTable)
                Case "ComponentPictures"
                    If clsCompPictures IsNot Nothing Then clsCompPictures.GetDataTable(dtTable)
                Case "ComponentScanArchives"
                    If clsCompScanArchives IsNot Nothing Then clsCompScanArchives.GetDataTable(dtTable)
                Case "Pins"
                    If clsPin IsNot Nothing Then clsPin.GetDataTable(dtTable)
                Case "PinExternals"
                    If clsPinExternal IsNot Nothing Then clsPinExternal.GetDataTable(dtTable)
                Case "PinInstructions"
                    If clsPinInstructions IsNot Nothing Then clsPinInstructions.GetDataTable(dtTable)
                Case "PinPictures"
                    If clsPinPictures IsNot Nothing Then clsPinPictures.GetDataTable(dtTable)
                Case "Ranges"
                    If clsRange IsNot Nothing Then clsRange.GetDataTable(dtTable)
                Case "RangeExternals"
                    If clsRangeExternal IsNot Nothing Then clsRangeExternal.GetDataTable(dtTable)
                Case "ComponentScans"
                    If clsScan IsNot Nothing Then clsScan.GetDataTable(dtTable)
                Case "Signatures"
                    If clsSignature IsNot Nothing Then clsSignature.GetDataTable(dtTable)
                Case "SignatureArchives"
                    If clsSignatureArchives IsNot Nothing Then clsSignatureArchives.GetDataTable(dtTable)
                Case Else
                    ' A name not in the list above clears the caller's table rather than leaving
                    ' stale data in it.
                    dtTable = Nothing
            End Select

            Return True

        Catch ex As Exception
            DisplayException(ex)

        End Try
    End Function

    ''' <summary>
    ''' Returns the named table's row count as its object reports it. The result is 0 when the
    ''' object was never created, and -1 for an unknown name or any exception. The count is held as
    ''' a Long, filled through ClsBase.GetRowCount, and narrowed with CInt on return. A count above
    ''' Int32.MaxValue would therefore raise OverflowException and come back as -1.
    ''' </summary>
    Public Function GetRowCount(ByVal TableName As String) As Integer

        'Variable Declarations
        Dim lRowCount As Long = -1

        Try

            Select Case TableName

                Case "Boards"
                    If clsBoard Is Nothing Then
                        lRowCount = 0
                    Else
                        clsBoard.GetRowCount(lRowCount)
                    End If

                Case "Sequences"
                    If clsSequence Is Nothing Then
                        lRowCount = 0
                    Else
                        clsSequence.GetRowCount(lRowCount)
                    End If

                Case "SequenceExternals"
                    If clsSeqExternal Is Nothing Then
                        lRowCount = 0
                    Else
                        clsSeqExternal.GetRowCount(lRowCount)
                    End If

                Case "SequenceAlignments"
                    If clsSeqAlignments Is Nothing Then
                        lRowCount = 0
                    Else
                        clsSeqAlignments.GetRowCount(lRowCount)
                    End If

                Case "SequenceButtons"
                    If clsSeqButtons Is Nothing Then
                        lRowCount = 0
                    Else
                        clsSeqButtons.GetRowCount(lRowCount)
                    End If

                Case "SequenceFiles"
                    If clsSeqFiles Is Nothing Then
                        lRowCount = 0
                    Else
                        clsSeqFiles.GetRowCount(lRowCount)
                    End If

                Case "SequenceInstructions"
                    If clsSeqInstructions Is Nothing Then
                        lRowCount = 0
                    Else
                        clsSeqInstructions.GetRowCount(lRowCount)
                    End If

                Case "SequencePictures"
                    If clsSeqPictures Is Nothing Then
                        lRowCount = 0
                    Else
                        clsSeqPictures.GetRowCount(lRowCount)
                    End If

                Case "SequenceScanArchives"
                    If clsSeqScanArchives Is Nothing Then
                        lRowCount = 0
                    Else
                        clsSeqScanArchives.GetRowCount(lRowCount)
                    End If

                Case "SequenceScanLists"
                    If clsSeqScanLists Is Nothing Then
                        lRowCount = 0
                    Else
                        clsSeqScanLists.GetRowCount(lRowCount)
                    End If

                Case "SequenceScans"
                    If clsSeqScans Is Nothing Then
                        lRowCount = 0
                    Else
                        clsSeqScans.GetRowCount(lRowCount)
                    End If

                Case "SequenceStimulusFiles"
                    If clsSeqStimulusFiles Is Nothing Then
                        lRowCount = 0
                    Else
                        clsSeqStimulusFiles.GetRowCount(lRowCount)
                    End If

                Case "SequenceStimulusInstructions"
                    If clsSeqStimulusInstructions Is Nothing Then
                        lRowCount = 0
                    Else
                        clsSeqStimulusInstructions.GetRowCount(lRowCount)
                    End If

                Case "SequenceStimuli"
                    If clsSeqStimuli Is Nothing Then
                        lRowCount = 0
                    Else
                        clsSeqStimuli.GetRowCount(lRowCount)
                    End If

                Case "Components"
                    If clsComponent Is Nothing Then
                        lRowCount = 0
                    Else
                        clsComponent.GetRowCount(lRowCount)
                    End If

                Case "ComponentExternals"
                    If clsCompExternal Is Nothing Then
                        lRowCount = 0
                    Else
                        clsCompExternal.GetRowCount(lRowCount)
                    End If

                Case "ComponentButtons"
                    If clsCompButtons Is Nothing Then
                        lRowCount = 0
                    Else
                        clsCompButtons.GetRowCount(lRowCount)
                    End If

                Case "ComponentInstructions"
                    If clsCompInstructions Is Nothing Then
                        lRowCount = 0
                    Else
                        clsCompInstructions.GetRowCount(lRowCount)
                    End If

                Case "ComponentPictures"
                    If clsCompPictures Is Nothing Then
                        lRowCount = 0
                    Else
                        clsCompPictures.GetRowCount(lRowCount)
                    End If

                Case "ComponentScanArchives"
                    If clsCompScanArchives Is Nothing Then
                        lRowCount = 0
                    Else
                        clsCompScanArchives.GetRowCount(lRowCount)
                    End If

                Case "Pins"
                    If clsPin Is Nothing Then
                        lRowCount = 0
                    Else
                        clsPin.GetRowCount(lRowCount)
                    End If

                Case "PinExternals"
                    If clsPinExternal Is Nothing Then
                        lRowCount = 0
                    Else
                        clsPinExternal.GetRowCount(lRowCount)
                    End If

                Case "PinInstructions"
                    If clsPinInstructions Is Nothing Then
                        lRowCount = 0
                    Else
                        clsPinInstructions.GetRowCount(lRowCount)
                    End If

                Case "PinPictures"
                    If clsPinPictures Is Nothing Then
                        lRowCount = 0
                    Else
                        clsPinPictures.GetRowCount(lRowCount)
                    End If

                Case "Ranges"
                    If clsRange Is Nothing Then
                        lRowCount = 0
                    Else
                        clsRange.GetRowCount(lRowCount)
                    End If

                Case "RangeExternals"
                    If clsRangeExternal Is Nothing Then
                        lRowCount = 0
                    Else
                        clsRangeExternal.GetRowCount(lRowCount)
                    End If

                Case "ComponentScans"
                    If clsScan Is Nothing Then
                        lRowCount = 0
                    Else
                        clsScan.GetRowCount(lRowCount)
                    End If

                Case "ComponentScanArchives"
                    If clsCompScanArchives Is Nothing Then
                        lRowCount = 0
                    Else
                        clsCompScanArchives.GetRowCount(lRowCount)
                    End If

                Case "Signatures"
                    If clsSignature Is Nothing Then
                        lRowCount = 0
                    Else
                        clsSignature.GetRowCount(lRowCount)
                    End If

                Case "SignatureArchives"
                    If clsSignatureArchives Is Nothing Then
                        lRowCount = 0
                    Else
                        clsSignatureArchives.GetRowCount(lRowCount)
                    End If

                Case Else
                    'Table Not Found
                    lRowCount = -1

            End Select
            ' CInt narrows the Long count. Values from -1 up to Int32.MaxValue pass through
            ' unchanged.
            Return CInt(lRowCount)

        Catch ex As Exception
            DisplayException(ex)
            Return -1

        End Try
    End Function

    ''' <summary>
    ''' True only means the database object was constructed; it does not show whether Open succeeded
    ''' or any table was copied. It returns False only after Close has run, because Close sets
    ''' m_TempDatabase to Nothing.
    ''' </summary>
    Public Function GetStatus() As Boolean

        If m_TempDatabase Is Nothing Then Return False
        Return True

    End Function

    ''' <summary>
    ''' Disposes every table object with Dispose(True, True), unlike the Dispose(True, False) used
    ''' for the short-lived source readers. Each field is then set to Nothing, so calling Close a
    ''' second time skips them, and later lookups report 0 rows. The database is disposed last,
    ''' after every object that was built over it.
    ''' </summary>
    Public Sub Close()
        Try

            '------------------------------------------------------------------------
            'Dispose all table objects
            '------------------------------------------------------------------------

            If clsBoard IsNot Nothing Then
                clsBoard.Dispose(True, True)
                clsBoard = Nothing
            End If

            If clsSequence IsNot Nothing Then
                clsSequence.Dispose(True, True)
                clsSequence = Nothing
            End If

            If clsSeqExternal IsNot Nothing Then
                clsSeqExternal.Dispose(True, True)
                clsSeqExternal = Nothing
            End If

            If clsSeqAlignments IsNot Nothing Then
                clsSeqAlignments.Dispose(True, True)
                clsSeqAlignments = Nothing
            End If

            If clsSeqButtons IsNot Nothing Then
                clsSeqButtons.Dispose(True, True)
                clsSeqButtons = Nothing
            End If

            If clsSeqFiles IsNot Nothing Then
                clsSeqFiles.Dispose(True, True)
                clsSeqFiles = Nothing
            End If

            If clsSeqInstructions IsNot Nothing Then
                clsSeqInstructions.Dispose(True, True)
                clsSeqInstructions = Nothing
            End If

            If clsSeqPictures IsNot Nothing Then
                clsSeqPictures.Dispose(True, True)
                clsSeqPictures = Nothing
            End If

            If clsSeqScanArchives IsNot Nothing Then
                clsSeqScanArchives.Dispose(True, True)
                clsSeqScanArchives = Nothing
            End If

            If clsSeqScanLists IsNot Nothing Then
                clsSeqScanLists.Dispose(True, True)
                clsSeqScanLists = Nothing
            End If

            If clsSeqScans IsNot Nothing Then
                clsSeqScans.Dispose(True, True)
                clsSeqScans = Nothing
            End If

            If clsSeqStimuli IsNot Nothing Then
                clsSeqStimuli.Dispose(True, True)
                clsSeqStimuli = Nothing
            End If

            If clsSeqStimulusFiles IsNot Nothing Then
                clsSeqStimulusFiles.Dispose(True, True)
                clsSeqStimulusFiles = Nothing
            End If

            If clsSeqStimulusInstructions IsNot Nothing Then
                clsSeqStimulusInstructions.Dispose(True, True)
                clsSeqStimulusInstructions = Nothing
            End If

            If clsComponent IsNot Nothing Then
                clsComponent.Dispose(True, True)
                clsComponent = Nothing
            End If

            If clsCompExternal IsNot Nothing Then
                clsCompExternal.Dispose(True, True)
                clsCompExternal = Nothing
            End If

            If clsCompButtons IsNot Nothing Then
                clsCompButtons.Dispose(True, True)
                clsCompButtons = Nothing
            End If

            If clsCompInstructions IsNot Nothing Then
                clsCompInstructions.Dispose(True, True)
                clsCompInstructions = Nothing
            End If

            If clsCompPictures IsNot Nothing Then
                clsCompPictures.Dispose(True, True)
                clsCompPictures = Nothing
            End If

            If clsCompScanArchives IsNot Nothing Then
                clsCompScanArchives.Dispose(True, True)
                clsCompScanArchives = Nothing
            End If

            If clsPin IsNot Nothing Then
                clsPin.Dispose(True, True)
                clsPin = Nothing
            End If

            If clsPinExternal IsNot Nothing Then
                clsPinExternal.Dispose(True, True)
                clsPinExternal = Nothing
            End If

            If clsPinInstructions IsNot Nothing Then
                clsPinInstructions.Dispose(True, True)
                clsPinInstructions = Nothing
            End If

            If clsPinPictures IsNot Nothing Then
                clsPinPictures.Dispose(True, True)
                clsPinPictures = Nothing
            End If

            If clsRange IsNot Nothing Then
                clsRange.Dispose(True, True)
                clsRange = Nothing
            End If

            If clsRangeExternal IsNot Nothing Then
                clsRangeExternal.Dispose(True, True)
                clsRangeExternal = Nothing
            End If

            If clsScan IsNot Nothing Then
                clsScan.Dispose(True, True)
                clsScan = Nothing
            End If

            If clsSignature IsNot Nothing Then
                clsSignature.Dispose(True, True)
                clsSignature = Nothing
            End If

            If clsSignatureArchives IsNot Nothing Then
                clsSignatureArchives.Dispose(True, True)
                clsSignatureArchives = Nothing
            End If

            '------------------------------------------------------------------------
            'Close and dispose of the database
            '------------------------------------------------------------------------
            If m_TempDatabase IsNot Nothing Then
                ' The database is disposed only after every table object built on it has been
                ' disposed. Setting m_TempDatabase to Nothing makes GetStatus return False from
                ' now on.
                m_TempDatabase.Dispose()
                m_TempDatabase = Nothing
            End If
            ' The first Collect queues finalizers for unreachable objects,
            ' WaitForPendingFinalizers lets them run, and the second Collect reclaims the objects
            ' those finalizers released.
            System.GC.Collect()
            System.GC.WaitForPendingFinalizers()
            System.GC.Collect()

        Catch ex As Exception
            ' A failure while disposing stops the sequence at that point. The remaining fields
            ' keep their objects, and the exception is only reported.
            DisplayException(ex)

        End Try
    End Sub


End Class
