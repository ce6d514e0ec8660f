Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.IO
Imports HWVDBDatabase
Imports HWVDBDatabase.HWDatabase
Imports HWVDBDatabase.CDatabase
Imports HWVDBDatabase.Alignments
Imports HWVDBDatabase.ControlCodes
Imports HWVDBDatabase.vbUtility.NewUtil
Imports HWVDBDatabase.vbUtility

Partial Public Class HWVDBConvert
    ''' <summary>
    ''' Converts the MDB at sMDBFilePath into the VDB at sVDBFilePath in a fixed order. It repairs
    ''' and updates the MDB, then creates or copies the VDB and opens it. Next it writes the board
    ''' and its children, then every sequence, then each sequence's components with their pins,
    ''' ranges and signatures. Last come the signature updates, the sequence scans, the repair and
    ''' the pack. A failing step returns its code at once. Otherwise the result reports whether
    ''' high-only pins or non-zero delays were seen. tempFile is read only when bUseTempDatabase is
    ''' True, and sGoldDiskNumber goes only to CreateVDBBoard.
    ''' </summary>
    Public Function ProcessMDBTree(ByVal sMDBFilePath As String,
                              ByVal sVDBFilePath As String,
                              Optional ByRef rtfStatus As RichTextBox = Nothing,
                              Optional ByRef logFile As FileStream = Nothing,
                              Optional ByRef tempFile As String = "",
                              Optional ByVal bLogOnlyErrors As Boolean = True,
                              Optional ByVal bLogDetail As Boolean = False,
                              Optional ByVal sGoldDiskNumber As String = "",
                              Optional ByVal bUseTempDatabase As Boolean = False,
                              Optional ByRef logFileHighOnly As FileStream = Nothing,
                              Optional ByRef logFileDelayNotZero As FileStream = Nothing) As enumErrorCode

        ' used to check for high ranges
        Dim bHighRange As Boolean
        ' previous delay value of the range
        Dim dOldDelay As Double
        ' The Try covers the whole conversion, so an exception from any step below, such as an
        ' ADO.NET or file error, ends in the Catch and returns ecException instead of propagating
        ' to the caller.
        Try

            ' The flags come in three scopes. The Pin flags are reset for each pin. The Component
            ' flags are reset for each component and decide whether UpdateComponentInstructions
            ' runs. The Any flags last for the whole run and choose the return code at the end. A
            ' non-zero delay or a high-only pin sets all three levels at once.
            Dim bComponentDelayNotZero As Boolean
            Dim bPinDelayNotZero As Boolean
            Dim bPinHighRange As Boolean
            Dim bComponentHighRange As Boolean
            Dim bAnyDelayNotZero As Boolean
            Dim bAnyHighRange As Boolean
            Dim bDelayNotZero As Boolean
            ' Both run-wide flags start False, so the final return reports only what this call
            ' found.
            bAnyHighRange = False
            bAnyDelayNotZero = False
            ' hwdVBDDatabase is a class field, not a local. It is replaced with new instances
            ' several times below, and every early return disposes whatever instance it holds at
            ' that moment.
            hwdVBDDatabase = New HWDatabase


            ' tDataSet, tDataTable and dRow are shared by every level of the walk. Each inner
            ' block overwrites them, so after an inner loop none of them still refers to an outer
            ' level's data.
            Dim tDataSet As DataSet
            Dim tDataTable As DataTable
            Dim dRow As DataRow
            Dim dComponentRow As DataRow
            Dim dPinRow As DataRow

            ' There are two kinds of error code. enumTempError holds codes from the HWDatabase
            ' layer. enumErrorCode holds this class's own codes, which are what the function
            ' returns.
            Dim enumTempError As HWVDBDatabase.HWDatabase.enumErrorCode
            Dim enumErrorCode As enumErrorCode

            If hwdVBDDatabase Is Nothing Then
                Return enumErrorCode.ecInvalidDatabase
            End If

            ' The MDB is repaired before anything reads it. A failed repair is reported as
            ' ecFileDoesNotExist, and nothing has been written to sVDBFilePath at that point.
            ModGlobal.LogStatus("Repair MDB file " & sMDBFilePath & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
            If Not ModGlobal.RepairMDB(sMDBFilePath) Then
                ModGlobal.LogStatus("Unable to Repair MDB file " & sMDBFilePath & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
                hwdVBDDatabase.Dispose()
                Return enumErrorCode.ecFileDoesNotExist
            End If
            ' There are two ways to get the VDB file: copy the prepared file in tempFile over
            ' sVDBFilePath, or create a new database there. Both paths end with the same Open
            ' below.
            If bUseTempDatabase = True Then
                ModGlobal.LogStatus("Copy Temp Database " & sVDBFilePath & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
                ' The overwrite flag replaces any existing file at sVDBFilePath. A missing
                ' tempFile makes File.Copy throw, which lands in the Catch and gives ecException,
                ' not ecFileDoesNotExist. The Exists test only covers a copy that returns without
                ' producing the file.
                File.Copy(tempFile, sVDBFilePath, True)
                If File.Exists(sVDBFilePath) = False Then
                    ModGlobal.LogStatus("Temp Database Not Copied" & tempFile & " to: " & sVDBFilePath & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
                    hwdVBDDatabase.Dispose()
                    Return enumErrorCode.ecFileDoesNotExist
                End If
            Else
                ModGlobal.LogStatus("Create Database " & sVDBFilePath & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
                ' Create only makes the file; the database still has to be opened below before
                ' anything can be written to it.
                enumTempError = hwdVBDDatabase.Create(sVDBFilePath)
                If Not (enumTempError = HWVDBDatabase.HWDatabase.enumErrorCode.ecNone) Then
                    ' The database layer's own code is kept in ecLastHWVDBDatabaseError because
                    ' the function can only return the generic ecHWDError. Callers read the field
                    ' for the detail, and every later Open failure follows the same pattern.
                    ecLastHWVDBDatabaseError = enumTempError
                    hwdVBDDatabase.Dispose()
                    Return enumErrorCode.ecHWDError
                End If
            End If


            ModGlobal.LogStatus("Open Database " & sVDBFilePath & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
            ' This first handle serves the board and sequence writes. It is disposed after the
            ' sequence pass, then reopened once per sequence and once more for the final steps.
            enumTempError = hwdVBDDatabase.Open(sVDBFilePath)
            If Not (enumTempError = HWVDBDatabase.HWDatabase.enumErrorCode.ecNone) Then
                ecLastHWVDBDatabaseError = enumTempError
                hwdVBDDatabase.Dispose()
                Return enumErrorCode.ecHWDError
            End If


            ModGlobal.LogStatus("Create MDB Tables " & sMDBFilePath & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
            ' A code other than ecSuccess from CreateMDBTables is returned unchanged to the
            ' caller.
            enumErrorCode = CreateMDBTables(sMDBFilePath)

            If Not (enumErrorCode = enumErrorCode.ecSuccess) Then
                hwdVBDDatabase.Dispose()
                Return enumErrorCode
            End If

            ModGlobal.LogStatus("Update MDB Database " & sMDBFilePath & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
            ' A False result from UpdateMDBDatabase is reported as ecInvalidDatabase. Its second
            ' argument is always False here.
            If Not UpdateMDBDatabase(sMDBFilePath, False, rtfStatus, logFile, bLogOnlyErrors, bLogDetail) Then
                hwdVBDDatabase.Dispose()
                Return enumErrorCode.ecInvalidDatabase
            End If
            'Create the MDB tables
            ModGlobal.LogStatus("Create MDB Tables " & sMDBFilePath & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
            ' This second CreateMDBTables call runs after UpdateMDBDatabase, so it works on the
            ' file as the update left it.
            enumErrorCode = CreateMDBTables(sMDBFilePath)

            If Not (enumErrorCode = enumErrorCode.ecSuccess) Then
                hwdVBDDatabase.Dispose()
                Return enumErrorCode
            End If

            Dim sSQLCommand As String
            ' Only row 0 of the Board table is used to name g_Board. If the table has no rows,
            ' Rows(0) throws and the run ends in the Catch with ecException.
            sSQLCommand = "SELECT * FROM Board"
            If g_Board.SetDataSet("Board", sSQLCommand) Then
                ' g_Board is given the fixed ID 1 before its name is stored.
                g_Board.SetID("1")
                tDataSet = g_Board.GetDataSet()
                If tDataSet IsNot Nothing Then
                    tDataTable = tDataSet.Tables("Board")
                    If tDataTable IsNot Nothing Then
                        g_Board.SetName(ModGlobal.ConvertToString(tDataTable.Rows(0).Item("Name")))
                        tDataTable = Nothing
                    End If
                    tDataSet = Nothing
                End If
            Else
                ' When the Board data set cannot be built, the function returns ecNoBoards without
                ' touching the sequences.
                hwdVBDDatabase.Dispose()
                Return enumErrorCode.ecNoBoards
            End If

            Dim iBoardNumber As Integer
            Dim iSequenceNumber As Integer
            Dim iComponentNumber As Integer
            Dim iCompNumber As Integer
            Dim iPinNumber As Integer
            Dim iPinIndex As Integer
            Dim iRangeNumber As Integer
            ' iCurrentRangeIndex and iOldRangeNumber, like dOldDelay above, are declared outside
            ' all loops. They keep the values from the previous range, even one on another pin or
            ' in another sequence, until CreateVDBRange is called for the next range.
            Dim iCurrentRangeIndex As Integer
            Dim iOldRangeNumber As Integer
            Dim iIndex As Integer


            Dim iSequenceCount As Integer
            Dim iSignatureCount As Integer


            ' This method never writes to iaSequenceToScanIndex. It passes the same array object
            ' to CreateVDBComponentScans for every component and to CreateVDBSignature for every
            ' range, so whatever one of those calls stores in it is seen by the others for the
            ' rest of the run.
            Dim iaSequenceToScanIndex As Integer()
            ' iSignatureIndices is handed to CreateVDBSignature for every range. After all
            ' sequences are done it goes to UpdateVDBSignature, so it gathers data across the
            ' whole conversion.
            Dim iSignatureIndices As Integer()
            Dim iSequenceIds As Integer()
            ' bSeqTops and bSeqComps run parallel to iSequenceIds. Slot i holds the TopSide and
            ' CompSeq values of the sequence whose id is in iSequenceIds(i), and the second pass
            ' reads them by that same index.
            Dim bSeqTops As Boolean()
            Dim bSeqComps As Boolean()

            Dim iSeqID As Integer
            Dim bCompSequence As Boolean
            ' LowComponentName holds the current component's name for the HIGH RANGE ONLY and
            ' DELAY NOT ZERO report lines written while its pins are processed.
            Dim LowComponentName As String

            dRow = g_Board.GetCurrentDataRow("Board")
            If dRow IsNot Nothing Then
                ModGlobal.LogStatus("Create Board " & dRow.Item("Name").ToString & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
                ' iBoardNumber starts at 0 and is passed to CreateVDBBoard. The same variable is
                ' then passed to the instructions, buttons and CC files calls that follow, which
                ' use it as the board key.
                enumErrorCode = CreateVDBBoard(dRow, iBoardNumber, sGoldDiskNumber)

                If Not (enumErrorCode = enumErrorCode.ecSuccess) Then
                    hwdVBDDatabase.Dispose()
                    Return enumErrorCode
                End If

                ' The board-level steps run in a fixed order: board, instructions, buttons, CC
                ' files, then scans. The first failing step ends the conversion.
                ModGlobal.LogStatus("Create Board " & dRow.Item("Name").ToString & " Instructions" & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
                enumErrorCode = CreateVDBBoardInstructions(dRow, iBoardNumber)

                If Not (enumErrorCode = enumErrorCode.ecSuccess) Then
                    hwdVBDDatabase.Dispose()
                    Return enumErrorCode
                End If

                ModGlobal.LogStatus("Create Board " & dRow.Item("Name").ToString & " Buttons" & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
                enumErrorCode = CreateVDBBoardButtons(dRow, iBoardNumber)
                If Not (enumErrorCode = enumErrorCode.ecSuccess) Then
                    hwdVBDDatabase.Dispose()
                    Return enumErrorCode
                End If
                ModGlobal.LogStatus("Create Board " & dRow.Item("Name").ToString & " CC Files" & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
                enumErrorCode = CreateVDBBoardCCFiles(dRow, iBoardNumber)
                If Not (enumErrorCode = enumErrorCode.ecSuccess) Then
                    hwdVBDDatabase.Dispose()
                    Return enumErrorCode
                End If

                ModGlobal.LogStatus("Create Board " & dRow.Item("Name").ToString & " Scans" & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
                ' Board scans are created before MAX(ScanId) is read below, so that query sees the
                ' Scan table after this call.
                enumErrorCode = CreateVDBBoardScans()
                If Not (enumErrorCode = enumErrorCode.ecSuccess) Then
                    hwdVBDDatabase.Dispose()
                    Return enumErrorCode
                End If

                ' get the count of scans in the database 
                ModGlobal.LogStatus("Get Board " & dRow.Item("Name").ToString & " Sequence Scan Count" & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
                ' MAX(ScanId) is used as an upper bound, not a count. ReDim with that value
                ' creates indices 0 through MAX, so any ScanId can be used directly as an index.
                ' For a maximum of 12 the array gets 13 slots, 0 to 12.
                sSQLCommand = "SELECT MAX(ScanId) FROM Scan"
                iSequenceCount = g_Scan.GetScalar(sSQLCommand)
                'dimension the array of sequence index to scan index
                ReDim iaSequenceToScanIndex(iSequenceCount)

                ' get the count of signatures in the MDB
                ModGlobal.LogStatus("Get Board " & dRow.Item("Name").ToString & " Signature Count" & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
                ' Signatures are sized the same way: for a MAX(SigId) of 40, iSignatureIndices
                ' gets slots 0 to 40, one for each possible SigId.
                sSQLCommand = "SELECT MAX(SigId) FROM Signature"
                iSignatureCount = g_Signature.GetScalar(sSQLCommand)
                'dimension the signature index
                ReDim iSignatureIndices(iSignatureCount)

                ' First pass: only the SeqId column is fetched here. Each sequence's full row is
                ' loaded below with its own query.
                sSQLCommand = "SELECT SeqId FROM Sequence"
                If g_Sequence.SetDataSet("Sequence", sSQLCommand) Then
                    ModGlobal.LogStatus("Get Board " & dRow.Item("Name").ToString & " Sequence Ids" & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
                    tDataSet = g_Sequence.GetDataSet()
                    If tDataSet IsNot Nothing Then
                        tDataTable = tDataSet.Tables("Sequence")
                        If tDataTable IsNot Nothing Then
                            ' The three arrays are sized from the row count, so each SeqId gets a
                            ' slot in the order the rows are read.
                            ReDim iSequenceIds(tDataTable.Rows.Count - 1)
                            ReDim bSeqTops(tDataTable.Rows.Count)
                            ReDim bSeqComps(tDataTable.Rows.Count)
                            iIndex = 0
                            ' dRow is reused as the loop variable here, so after this point it no
                            ' longer holds the Board row. Any later use of the board name must be
                            ' read before this loop.
                            For Each dRow In tDataTable.Rows
                                iSequenceIds(iIndex) = ModGlobal.ConvertToInteger(dRow.Item("SeqId"))
                                iIndex = iIndex + 1
                            Next
                            For iIndex = 0 To iSequenceIds.Count - 1
                                iSeqID = iSequenceIds(iIndex)

                                ' Each sequence is loaded again by its id, so GetCurrentDataRow
                                ' below returns the full row for that one sequence.
                                sSQLCommand = "SELECT * FROM Sequence WHERE SeqId = " & ModGlobal.ConvertToString(iSeqID)
                                If g_Sequence.SetDataSet("Sequence", sSQLCommand) Then
                                    ' SetID and SetName store this sequence's id and name on
                                    ' g_Sequence before its Create calls run.
                                    g_Sequence.SetID(ModGlobal.ConvertToString(iSeqID))
                                    dRow = g_Sequence.GetCurrentDataRow("Sequence")
                                    g_Sequence.SetName(ModGlobal.ConvertToString(dRow.Item("Name")))
                                    ' TopSide and CompSeq are saved now because the second pass
                                    ' runs after g_Sequence is disposed and does not read the
                                    ' Sequence table again.
                                    bSeqTops(iIndex) = ModGlobal.ConvertToBoolean(dRow.Item("TopSide"))
                                    bSeqComps(iIndex) = ModGlobal.ConvertToBoolean(dRow.Item("CompSeq"))
                                    ModGlobal.LogStatus("Create Sequence " & dRow.Item("Name").ToString & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
                                    ' CreateVDBSequence receives iSequenceNumber. That same
                                    ' variable, not iSeqID, is then passed as the sequence key to
                                    ' the externals, instructions, buttons, pictures, stimuli and
                                    ' alignments calls. Only CreateVDBSequenceExternals also gets
                                    ' iSeqID, the MDB id.
                                    enumErrorCode = CreateVDBSequence(dRow, iBoardNumber, iSequenceNumber)
                                    ' Every failure in this method follows the same pattern:
                                    ' dispose the VDB handle and return the callee's code
                                    ' unchanged. Whatever was already written stays in the VDB
                                    ' file.
                                    If Not (enumErrorCode = enumErrorCode.ecSuccess) Then
                                        hwdVBDDatabase.Dispose()
                                        Return enumErrorCode
                                    End If
                                    ' When bLogDetail is False, these sub-step messages are
                                    ' skipped, but the steps themselves still run.
                                    If bLogDetail = True Then
                                        ModGlobal.LogStatus("Create Sequence " & dRow.Item("Name").ToString & " Externals" & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
                                    End If
                                    enumErrorCode = CreateVDBSequenceExternals(iSequenceNumber, iSeqID)
                                    If Not (enumErrorCode = enumErrorCode.ecSuccess) Then
                                        hwdVBDDatabase.Dispose()
                                        Return enumErrorCode
                                    End If
                                    If bLogDetail = True Then
                                        ModGlobal.LogStatus("Create Sequence " & dRow.Item("Name").ToString & " Instructions" & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
                                    End If
                                    ' Instructions, buttons, pictures, stimuli and alignments are
                                    ' all read from the same sequence row and written under the
                                    ' same iSequenceNumber.
                                    enumErrorCode = CreateVDBSequenceInstructions(dRow, iSequenceNumber)
                                    If Not (enumErrorCode = enumErrorCode.ecSuccess) Then
                                        hwdVBDDatabase.Dispose()
                                        Return enumErrorCode
                                    End If


                                    If bLogDetail = True Then
                                        ModGlobal.LogStatus("Create Sequence " & dRow.Item("Name").ToString & " Buttons" & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
                                    End If
                                    enumErrorCode = CreateVDBSequenceButtons(dRow, iSequenceNumber)

                                    If Not (enumErrorCode = enumErrorCode.ecSuccess) Then
                                        hwdVBDDatabase.Dispose()
                                        Return enumErrorCode
                                    End If

                                    If bLogDetail = True Then
                                        ModGlobal.LogStatus("Create Sequence " & dRow.Item("Name").ToString & " Pictures" & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
                                    End If
                                    enumErrorCode = CreateVDBSequencePicutres(dRow, iSequenceNumber)
                                    If Not (enumErrorCode = enumErrorCode.ecSuccess) Then
                                        hwdVBDDatabase.Dispose()
                                        Return enumErrorCode
                                    End If
                                    If bLogDetail = True Then
                                        ModGlobal.LogStatus("Create Sequence " & dRow.Item("Name").ToString & " Stimuli" & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
                                    End If
                                    enumErrorCode = CreateVDBSequenceStimuli(dRow, iSequenceNumber)
                                    If Not (enumErrorCode = enumErrorCode.ecSuccess) Then
                                        hwdVBDDatabase.Dispose()
                                        Return enumErrorCode
                                    End If

                                    If bLogDetail = True Then
                                        ModGlobal.LogStatus("Create Sequence " & dRow.Item("Name").ToString & " Alignments" & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
                                    End If
                                    enumErrorCode = CreateVDBSequenceAlignments(dRow, iSequenceNumber)
                                    If Not (enumErrorCode = enumErrorCode.ecSuccess) Then
                                        hwdVBDDatabase.Dispose()
                                        Return enumErrorCode
                                    End If
                                    ' The sequence row is cleared before the next id is loaded.
                                    dRow = Nothing
                                End If
                            Next

                            ' Every sequence is written before any component. g_Sequence is not
                            ' used after this point, and the VDB handle is closed before the
                            ' second pass opens its own.
                            g_Sequence.Dispose()
                            hwdVBDDatabase.Dispose()

                            ' Second pass, over the sequences in the same order as the first. For
                            ' each one it opens the VDB, rebuilds the component objects, writes
                            ' every component with its pins and ranges, and closes the handle at
                            ' the end of the iteration.
                            For iIndex = 0 To iSequenceIds.Count - 1


                                ' A new HWDatabase is opened for each sequence and disposed at the
                                ' end of its iteration, so no handle is carried from one sequence
                                ' to the next.
                                hwdVBDDatabase = New HWDatabase
                                enumTempError = hwdVBDDatabase.Open(sVDBFilePath)
                                If Not (enumTempError = HWVDBDatabase.HWDatabase.enumErrorCode.ecNone) Then
                                    ecLastHWVDBDatabaseError = enumTempError
                                    hwdVBDDatabase.Dispose()
                                    Return enumErrorCode.ecHWDError
                                End If

                                'create the component object
                                If g_Component IsNot Nothing Then
                                    g_Component.Dispose()
                                End If
                                ' The component and component-external objects left from the
                                ' previous sequence are disposed and replaced, so each sequence
                                ' starts with new ones.
                                g_Component = New ClsComponent

                                'create the component externals object
                                If g_CompExternal IsNot Nothing Then
                                    g_CompExternal.Dispose()
                                End If
                                g_CompExternal = New ClsCompExternal

                                iSeqID = iSequenceIds(iIndex)

                                ' The CompSeq value of this sequence. It later decides which flags
                                ' UpdateComponentInstructions receives for the sequence's
                                ' components.
                                bCompSequence = bSeqComps(iIndex)

                                'Get the component ids for this sequence
                                sSQLCommand = "SELECT CompNetId FROM Component WHERE SeqId = " & iSeqID.ToString

                                ' If the Component data set cannot be built for this sequence, no
                                ' components are written, and the iteration goes straight to
                                ' disposing its handle.
                                If g_Component.SetDataSet("Component", sSQLCommand) Then
                                    ModGlobal.LogStatus("Get Component IDs" & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
                                    ' The array starts empty, so if the data set or table is
                                    ' missing, Count is 0 and the component loop does not run.
                                    Dim iComponentIds() As Integer = {}
                                    tDataSet = g_Component.GetDataSet()
                                    If tDataSet IsNot Nothing Then
                                        tDataTable = tDataSet.Tables("Component")
                                        If tDataTable IsNot Nothing Then
                                            'dimension the component ids array
                                            ReDim iComponentIds(tDataTable.Rows.Count)
                                            iCompNumber = 0
                                            For Each dRow In tDataTable.Rows
                                                iComponentIds(iCompNumber) = ModGlobal.ConvertToInteger(dRow.Item("CompNetId"))
                                                iCompNumber = iCompNumber + 1
                                            Next
                                            tDataTable = Nothing
                                        End If
                                        tDataSet = Nothing
                                    End If
                                    ' As with sequences, each component is loaded again by its
                                    ' CompNetId to get its full row.
                                    For iCompNumber = 0 To iComponentIds.Count - 1
                                        Dim iCompId As Integer = iComponentIds(iCompNumber)

                                        sSQLCommand = "SELECT * FROM Component WHERE CompNetId = " & iCompId.ToString
                                        ' The component flags are reset here so one component's
                                        ' findings never carry over to the next.
                                        bComponentHighRange = False
                                        bComponentDelayNotZero = False
                                        ' A component whose data set or row cannot be loaded is
                                        ' skipped without an error code.
                                        If g_Component.SetDataSet("Component", sSQLCommand) Then
                                            g_Component.SetID(iCompId.ToString)
                                            dComponentRow = g_Component.GetCurrentDataRow("Component")
                                            If dComponentRow IsNot Nothing Then
                                                g_Component.SetName(ModGlobal.ConvertToString(dComponentRow.Item("Name")))

                                                ' DoEvents lets the window handle pending messages,
                                                ' such as repainting rtfStatus, during this long
                                                ' loop. It also processes user input while the
                                                ' conversion is still running.
                                                System.Windows.Forms.Application.DoEvents()

                                                'Create the VDB component
                                                ModGlobal.LogStatus("SeqId:" & iSeqID.ToString & " Create Component " & dComponentRow.Item("Name").ToString & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
                                                ' The third argument is iIndex + 1, the one-based
                                                ' position of the sequence in the id list, not its
                                                ' SeqId. If the ids are read as 7, 3, 9, the
                                                ' components of sequence 3 get 2. iComponentNumber
                                                ' is then the key for the component calls below.
                                                enumErrorCode = CreateVDBComponent(dComponentRow, bSeqTops(iIndex), iIndex + 1, iComponentNumber)
                                                If Not (enumErrorCode = enumErrorCode.ecSuccess) Then
                                                    hwdVBDDatabase.Dispose()
                                                    Return enumErrorCode
                                                End If

                                                ' Component externals are created with both the VDB
                                                ' key iComponentNumber and the MDB id iCompId.
                                                If bLogDetail = True Then
                                                    ModGlobal.LogStatus("SeqId:" & iSeqID.ToString & " Create Component " & dComponentRow.Item("Name").ToString & " Externals" & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
                                                End If
                                                'Create the VDB component externals
                                                enumErrorCode = CreateVDBComponentExternals(iComponentNumber, iCompId)
                                                If Not (enumErrorCode = enumErrorCode.ecSuccess) Then
                                                    hwdVBDDatabase.Dispose()
                                                    Return enumErrorCode
                                                End If


                                                ' Instructions, buttons and pictures are all read
                                                ' from the same component row and keyed by
                                                ' iComponentNumber.
                                                If bLogDetail = True Then
                                                    ModGlobal.LogStatus("SeqId:" & iSeqID.ToString & " Create Component " & dComponentRow.Item("Name").ToString & " Instructions" & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
                                                End If
                                                'Create the VDB component instructions
                                                enumErrorCode = CreateVDBComponentInstructions(dComponentRow, iComponentNumber)
                                                If Not (enumErrorCode = enumErrorCode.ecSuccess) Then
                                                    hwdVBDDatabase.Dispose()
                                                    Return enumErrorCode
                                                End If

                                                If bLogDetail = True Then
                                                    ModGlobal.LogStatus("SeqId:" & iSeqID.ToString & " Create Component " & dComponentRow.Item("Name").ToString & " Buttons" & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
                                                End If
                                                enumErrorCode = CreateVDBComponentButtons(dComponentRow, iComponentNumber)
                                                If Not (enumErrorCode = enumErrorCode.ecSuccess) Then
                                                    hwdVBDDatabase.Dispose()
                                                    Return enumErrorCode
                                                End If

                                                If bLogDetail = True Then
                                                    ModGlobal.LogStatus("SeqId:" & iSeqID.ToString & " Create Component " & dComponentRow.Item("Name").ToString & " Pictures" & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
                                                End If
                                                enumErrorCode = CreateVDBComponentPicutres(dComponentRow, iComponentNumber)
                                                If Not (enumErrorCode = enumErrorCode.ecSuccess) Then
                                                    hwdVBDDatabase.Dispose()
                                                    Return enumErrorCode
                                                End If

                                                If bLogDetail = True Then
                                                    ModGlobal.LogStatus("SeqId:" & iSeqID.ToString & " Create Component " & dComponentRow.Item("Name").ToString & " Scans" & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
                                                End If
                                                LowComponentName = dComponentRow.Item("Name").ToString

                                                ' CreateVDBComponentScans gets the MDB sequence id
                                                ' and the shared scan map. It runs before this
                                                ' component's pins, so anything it stores in that
                                                ' array is already there when CreateVDBSignature
                                                ' receives the array for the ranges.
                                                enumErrorCode = CreateVDBComponentScans(dComponentRow, iComponentNumber, iSeqID, iaSequenceToScanIndex)
                                                If Not (enumErrorCode = enumErrorCode.ecSuccess) Then
                                                    hwdVBDDatabase.Dispose()
                                                    Return enumErrorCode
                                                End If
                                                'get the list of pin ids for this component
                                                sSQLCommand = "SELECT PinId FROM Pin WHERE CompNetId = " & ModGlobal.ConvertToInteger(dComponentRow.Item("CompNetId")).ToString
                                                ' The pins are selected by the CompNetId read from
                                                ' the component row, which is the same value as
                                                ' iCompId. If the Pin data set cannot be built, the
                                                ' component gets no pins and its flags stay False.
                                                If g_Pin.SetDataSet("Pin", sSQLCommand) Then
                                                    If bLogDetail = True Then
                                                        ModGlobal.LogStatus("Get Pin IDs" & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
                                                    End If
                                                    ' The array starts empty for the same reason as the
                                                    ' components: no data set means no pins.
                                                    Dim iPinIds() As Integer = {}
                                                    tDataSet = g_Pin.GetDataSet()
                                                    If tDataSet IsNot Nothing Then
                                                        tDataTable = tDataSet.Tables("Pin")
                                                        If tDataTable IsNot Nothing Then
                                                            'dimension the array of pins
                                                            ReDim iPinIds(tDataTable.Rows.Count)
                                                            iPinIndex = 0
                                                            For Each dRow In tDataTable.Rows
                                                                iPinIds(iPinIndex) = ModGlobal.ConvertToInteger(dRow.Item("PinId"))
                                                                iPinIndex = iPinIndex + 1
                                                            Next
                                                            tDataTable = Nothing
                                                        End If
                                                        tDataSet = Nothing
                                                    End If
                                                    ' Each pin is loaded again by PinId to get its full
                                                    ' row.
                                                    For iPinIndex = 0 To iPinIds.Count - 1
                                                        Dim iPinId As Integer = iPinIds(iPinIndex)
                                                        sSQLCommand = "SELECT * FROM Pin WHERE PinId = " & iPinId.ToString
                                                        ' The pin flags are reset for each pin.
                                                        bPinHighRange = False
                                                        bPinDelayNotZero = False
                                                        ' A pin whose data set or row cannot be loaded is
                                                        ' skipped without an error code.
                                                        If g_Pin.SetDataSet("Pin", sSQLCommand) Then
                                                            g_Pin.SetID(iPinId.ToString)
                                                            dPinRow = g_Pin.GetCurrentDataRow("Pin")
                                                            If dPinRow IsNot Nothing Then
                                                                g_Pin.SetName(ModGlobal.ConvertToString(dPinRow.Item("Name")))

                                                                If bLogDetail = True Then
                                                                    ModGlobal.LogStatus("SeqId:" & iSeqID.ToString & " CompId:" & iComponentNumber.ToString & " Create Pin " & dPinRow.Item("Name").ToString & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
                                                                End If

                                                                ' DoEvents is also called for each pin, so the
                                                                ' window keeps responding during the pin loop.
                                                                System.Windows.Forms.Application.DoEvents()

                                                                ' iPinNumber becomes the VDB key for this pin's
                                                                ' externals, instructions and pictures, and for each
                                                                ' of its ranges.
                                                                enumErrorCode = CreateVDBPin(dPinRow, iComponentNumber, iPinNumber)
                                                                If Not (enumErrorCode = enumErrorCode.ecSuccess) Then
                                                                    hwdVBDDatabase.Dispose()
                                                                    Return enumErrorCode
                                                                End If

                                                                If bLogDetail = True Then
                                                                    ModGlobal.LogStatus("SeqId:" & iSeqID.ToString & " CompId:" & iComponentNumber.ToString & " Create Pin " & dPinRow.Item("Name").ToString & " Externals" & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
                                                                End If

                                                                ' Pin externals are created with both the VDB key
                                                                ' iPinNumber and the MDB PinId.
                                                                enumErrorCode = CreateVDBPinExternals(iPinNumber, iPinId)
                                                                If Not (enumErrorCode = enumErrorCode.ecSuccess) Then
                                                                    hwdVBDDatabase.Dispose()
                                                                    Return enumErrorCode
                                                                End If

                                                                If bLogDetail = True Then
                                                                    ModGlobal.LogStatus("SeqId:" & iSeqID.ToString & " CompId:" & iComponentNumber.ToString & " Create Pin " & dPinRow.Item("Name").ToString & " Instructions" & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
                                                                End If
                                                                enumErrorCode = CreateVDBPinInstructions(dPinRow, iPinNumber)
                                                                If Not (enumErrorCode = enumErrorCode.ecSuccess) Then
                                                                    hwdVBDDatabase.Dispose()
                                                                    Return enumErrorCode
                                                                End If

                                                                If bLogDetail = True Then
                                                                    ModGlobal.LogStatus("SeqId:" & iSeqID.ToString & " CompId:" & iComponentNumber.ToString & " Create Pin " & dPinRow.Item("Name").ToString & " Pictures" & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
                                                                End If
                                                                enumErrorCode = CreateVDBPinPicutres(dPinRow, iPinNumber)
                                                                If Not (enumErrorCode = enumErrorCode.ecSuccess) Then
                                                                    hwdVBDDatabase.Dispose()
                                                                    Return enumErrorCode
                                                                End If

                                                                'Get the list of range ids for this pin
                                                                sSQLCommand = "SELECT RangeId FROM Range WHERE PinId = " & ModGlobal.ConvertToInteger(dPinRow.Item("PinId")).ToString
                                                                ' The range ids are selected by the PinId read from
                                                                ' the pin row. A pin whose Range data set cannot be
                                                                ' built gets no ranges written.
                                                                If g_Range.SetDataSet("Range", sSQLCommand) Then
                                                                    If bLogDetail = True Then
                                                                        ModGlobal.LogStatus("Get Range IDs" & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
                                                                    End If
                                                                    Dim iRangeIds() As Integer = {}
                                                                    tDataSet = g_Range.GetDataSet()
                                                                    If tDataSet IsNot Nothing Then
                                                                        tDataTable = tDataSet.Tables("Range")
                                                                        If tDataTable IsNot Nothing Then
                                                                            'dimension the array of ranges
                                                                            ReDim iRangeIds(tDataTable.Rows.Count)
                                                                            iRangeNumber = 0
                                                                            For Each dRow In tDataTable.Rows
                                                                                iRangeIds(iRangeNumber) = ModGlobal.ConvertToInteger(dRow.Item("RangeId"))
                                                                                iRangeNumber = iRangeNumber + 1
                                                                            Next
                                                                            tDataTable = Nothing
                                                                        End If
                                                                        tDataSet = Nothing
                                                                    End If
                                                                    ' Both per-pin range flags are reset before this
                                                                    ' pin's ranges are walked.
                                                                    bHighRange = False
                                                                    bDelayNotZero = False
                                                                    For iRangeNumber = 0 To iRangeIds.Count - 1
                                                                        Dim iRangeId As Integer = iRangeIds(iRangeNumber)
                                                                        sSQLCommand = "SELECT * FROM Range WHERE RangeId = " & iRangeId.ToString
                                                                        ' Each range is loaded again by RangeId and tagged
                                                                        ' with SetID before its row is read.
                                                                        If g_Range.SetDataSet("Range", sSQLCommand) Then
                                                                            g_Range.SetID(iRangeId.ToString)

                                                                            dRow = g_Range.GetCurrentDataRow("Range")
                                                                            If dRow IsNot Nothing Then
                                                                                If bLogDetail = True Then
                                                                                    ModGlobal.LogStatus("SeqId:" & iSeqID.ToString & " CompId:" & iComponentNumber.ToString & " PinId: " & iPinNumber.ToString & " Create Range " & dRow.Item("RangeNumber").ToString & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
                                                                                End If

                                                                                ' bHighRange ends True only when the range at
                                                                                ' position 0 reads High and no later range reads
                                                                                ' anything else, because a later High cannot set it
                                                                                ' again. Traces: High, High gives True; High, Low
                                                                                ' gives False; Low, High gives False. The test is an
                                                                                ' exact text match on High.
                                                                                If ModGlobal.ConvertToString(dRow.Item("Resistance")) = "High" Then
                                                                                    If iRangeNumber = 0 Then
                                                                                        bHighRange = True
                                                                                    End If
                                                                                Else
                                                                                    bHighRange = False
                                                                                End If

                                                                                System.Windows.Forms.Application.DoEvents()

                                                                                ' CreateVDBRange gets the pin key, the component
                                                                                ' row, and the carried-over iCurrentRangeIndex,
                                                                                ' iOldRangeNumber and dOldDelay. The delay report,
                                                                                ' externals and signature steps below read those
                                                                                ' same variables right after this call, so it has to
                                                                                ' come first.
                                                                                enumErrorCode = CreateVDBRange(dRow, iPinNumber, iCurrentRangeIndex, iOldRangeNumber, dComponentRow, dOldDelay)

                                                                                If Not (enumErrorCode = enumErrorCode.ecSuccess) Then
                                                                                    hwdVBDDatabase.Dispose()
                                                                                    Return enumErrorCode
                                                                                End If

                                                                                ' The test compares text: only a DelayText of
                                                                                ' exactly 0 counts as zero, so a value such as 0.0
                                                                                ' is reported. The old value printed is whatever
                                                                                ' dOldDelay holds after CreateVDBRange.
                                                                                If Not (ModGlobal.ConvertToString(dRow.Item("DelayText")) = "0") Then
                                                                                    bDelayNotZero = True
                                                                                    If bDelayNotZero = True Then
                                                                                        ' Delay lines go to logFileDelayNotZero instead of
                                                                                        ' logFile, with False passed where the other calls
                                                                                        ' pass bLogOnlyErrors. One line is written for each
                                                                                        ' range with a non-zero delay, and the pin,
                                                                                        ' component and run flags are all set.
                                                                                        ModGlobal.LogStatus("SeqId:" & iSeqID.ToString & " CompId:" & iComponentNumber.ToString & " CompName:" & LowComponentName & " PinId: " & iPinNumber.ToString & " PinName: " & ModGlobal.ConvertToString(dPinRow.Item("Name")) & " PinNumber: " & ModGlobal.ConvertToString(dPinRow.Item("PinNumber")) & " DELAY NOT ZERO Old Value: " & dOldDelay.ToString & " New Value: " & ModGlobal.ConvertToString(dRow.Item("DelayText")).ToString & vbCrLf, rtfStatus, logFileDelayNotZero, False, True)
                                                                                        bPinDelayNotZero = True
                                                                                        bComponentDelayNotZero = True
                                                                                        bAnyDelayNotZero = True
                                                                                    End If
                                                                                End If

                                                                                If bLogDetail = True Then
                                                                                    ModGlobal.LogStatus("SeqId:" & iSeqID.ToString & " CompId:" & iComponentNumber.ToString & " PinId: " & iPinNumber.ToString & " Create Range " & dRow.Item("RangeNumber").ToString & " Externals" & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
                                                                                End If

                                                                                ' Externals and signatures are keyed by
                                                                                ' iCurrentRangeIndex, the VDB range index.
                                                                                ' CreateVDBSignature also gets iOldRangeNumber and
                                                                                ' both shared arrays.
                                                                                enumErrorCode = CreateVDBRangeExternals(iCurrentRangeIndex, dRow)
                                                                                If Not (enumErrorCode = enumErrorCode.ecSuccess) Then
                                                                                    hwdVBDDatabase.Dispose()
                                                                                    Return enumErrorCode
                                                                                End If

                                                                                If bLogDetail = True Then
                                                                                    ModGlobal.LogStatus("SeqId:" & iSeqID.ToString & " CompId:" & iComponentNumber.ToString & " PinId: " & iPinNumber.ToString & " Create Range " & iCurrentRangeIndex.ToString & " Old(" & iOldRangeNumber.ToString & ") Signatures" & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
                                                                                End If

                                                                                enumErrorCode = CreateVDBSignature(iCurrentRangeIndex, iOldRangeNumber, iaSequenceToScanIndex, iSignatureIndices)
                                                                                If Not (enumErrorCode = enumErrorCode.ecSuccess) Then
                                                                                    hwdVBDDatabase.Dispose()
                                                                                    Return enumErrorCode
                                                                                End If

                                                                                dRow = Nothing

                                                                            End If
                                                                        End If
                                                                    Next
                                                                End If
                                                                ' This check runs once per pin, after all its
                                                                ' ranges, so a pin gets at most one HIGH RANGE ONLY
                                                                ' line, written to logFileHighOnly.
                                                                If bHighRange = True Then
                                                                    ModGlobal.LogStatus("SeqId:" & iSeqID.ToString & " CompId:" & iComponentNumber.ToString & " CompName:" & LowComponentName & " PinId: " & iPinNumber.ToString & " PinName: " & ModGlobal.ConvertToString(dPinRow.Item("Name")) & " PinNumber: " & ModGlobal.ConvertToString(dPinRow.Item("PinNumber")) & " HIGH RANGE ONLY" & vbCrLf, rtfStatus, logFileHighOnly, False, False)
                                                                    bPinHighRange = True
                                                                    bComponentHighRange = True
                                                                    bAnyHighRange = True
                                                                End If
                                                                ' The pin row is cleared at the end of the pin; the
                                                                ' next pin loads its own.
                                                                dPinRow = Nothing
                                                            End If
                                                        End If
                                                    Next
                                                    ' Only components with a flagged pin reach this
                                                    ' call. Each flag is ANDed with the sequence's
                                                    ' CompSeq, so in a sequence whose CompSeq is False
                                                    ' the call is made with False, False. For example, a
                                                    ' high-only pin there still triggers
                                                    ' UpdateComponentInstructions, but with no flag set.
                                                    If bComponentHighRange = True Or bComponentDelayNotZero = True Then
                                                        enumErrorCode = UpdateComponentInstructions(iComponentNumber, bComponentHighRange And bCompSequence, bComponentDelayNotZero And bCompSequence)

                                                        If Not (enumErrorCode = enumErrorCode.ecSuccess) Then
                                                            hwdVBDDatabase.Dispose()
                                                            Return enumErrorCode
                                                        End If
                                                    End If

                                                    dComponentRow = Nothing
                                                End If
                                            End If
                                        End If

                                    Next
                                End If

                                ' This closes the handle opened for the current sequence before
                                ' the next iteration opens a new one.
                                hwdVBDDatabase.Dispose()
                            Next
                            ' After the last sequence a new handle is opened for the steps that
                            ' need everything written: signature updates, sequence scans, repair
                            ' and pack.
                            hwdVBDDatabase = New HWDatabase
                            enumTempError = hwdVBDDatabase.Open(sVDBFilePath)
                            If Not (enumTempError = HWVDBDatabase.HWDatabase.enumErrorCode.ecNone) Then
                                ecLastHWVDBDatabaseError = enumTempError
                                hwdVBDDatabase.Dispose()
                                Return enumErrorCode.ecHWDError
                            End If

                            ModGlobal.LogStatus("Update Signatures" & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
                            ' UpdateVDBSignature runs once, with the indices gathered from every
                            ' range of every sequence.
                            enumErrorCode = UpdateVDBSignature(iSignatureIndices)
                            If Not (enumErrorCode = enumErrorCode.ecSuccess) Then
                                hwdVBDDatabase.Dispose()
                                Return enumErrorCode
                            End If

                            ModGlobal.LogStatus("Create Sequence Scans" & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
                            ' Sequence scans are created only after all component scans and
                            ' signatures exist.
                            enumErrorCode = CreateVDBSequenceScans()
                            If Not (enumErrorCode = enumErrorCode.ecSuccess) Then
                                hwdVBDDatabase.Dispose()
                                Return enumErrorCode
                            End If

                            ModGlobal.LogStatus("Repairing Database..." & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
                            ' RepairDatabase and PackDatabase run on the final handle after every
                            ' write. Their results do not affect the return code.
                            hwdVBDDatabase.RepairDatabase("")
                            ModGlobal.LogStatus("Packing Database..." & vbCrLf, rtfStatus, logFile, bLogOnlyErrors, False)
                            hwdVBDDatabase.PackDatabase("")

                            hwdVBDDatabase.Dispose()

                            tDataTable = Nothing
                        End If
                        tDataSet = Nothing
                    End If
                Else
                    ' No sequence rows: the board alone is converted; only the handle is released.
                    hwdVBDDatabase.Dispose()
                End If
                ' g_Board is closed and disposed once the board and everything under it has been
                ' processed.
                If g_Board IsNot Nothing Then
                    g_Board.Close()
                    g_Board.Dispose()
                End If
            End If
            ' The return codes have a priority order. Both flags give ecHighRangeAndDelayNotZero,
            ' otherwise ecHighRange, then ecDelayNotZero, then ecSuccess. For example, one
            ' high-only pin and no delays gives ecHighRange. These codes mean the conversion ran
            ' to the end, and the details are in the two report logs.
            If bAnyHighRange = True And bAnyDelayNotZero = True Then
                Return enumErrorCode.ecHighRangeAndDelayNotZero
            ElseIf bAnyHighRange = True Then
                Return enumErrorCode.ecHighRange
            ElseIf bAnyDelayNotZero = True Then
                Return enumErrorCode.ecDelayNotZero
            Else
                Return enumErrorCode.ecSuccess
            End If

        Catch ex As Exception
            ' The exception is kept in exLastException so the caller can see what failed, since
            ' only ecException is returned.
            exLastException = ex
            If g_Board IsNot Nothing Then
                g_Board.Close()
                g_Board.Dispose()
                If hwdVBDDatabase IsNot Nothing Then
                    hwdVBDDatabase.Dispose()
                End If
            End If
            Return enumErrorCode.ecException
        End Try
    End Function
End Class
