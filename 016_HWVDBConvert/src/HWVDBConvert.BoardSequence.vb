Option Explicit On

Imports HWVDBDatabase
Imports HWVDBDatabase.HWDatabase

Imports System.Data.OleDb
Imports System.Text

Partial Public Class HWVDBConvert
    
#Region "Class Level Declarations"

#End Region

#Region "Create VDB Data"

    ''' <summary>
    ''' Inserts one board into the target Boards table and returns its new identity through
    ''' iNewBoardId, which the board's instructions, buttons and CC file need as their parent
    ''' key. A nonempty sGoldDiskNumber replaces the row's GoldDisk value and blanks Unit.
    ''' </summary>
    Private Function CreateVDBBoard(ByVal drBoard As DataRow, ByRef iNewBoardId As Integer, ByVal sGoldDiskNumber As String) As enumErrorCode

        'Adiciona a board que está na row

        Dim sSQL As String = ""
        Dim idx As Integer
        Dim vValueArray() As Object
        Dim ecErrorCode As enumErrorCode
        Dim iNumColumns As Integer
        Dim dNewID As Double
        Dim enErrorCode As HWVDBDatabase.HWDatabase.enumErrorCode

        Try

            ' Create an insert SQL statement, this assumes the Access and SQL Server tables are identical
            ecErrorCode = BuildQuery("Boards", 1, 11, sSQL, iNumColumns)
            If ecErrorCode <> enumErrorCode.ecSuccess Then Return ecErrorCode

            ' BuildQuery returns the number of columns it named, and ReDim (n) gives indices 0
            ' to n; index 0 stays empty and index k feeds @Datak. For a Boards table of 12
            ' columns the last index is min(11, 12-1) = 11, so the array runs 0 to 11. A table
            ' with fewer columns gives a shorter array, and an assignment past its end throws
            ' and ends in the Catch as ecException.
            ReDim vValueArray(iNumColumns)

            'Set the values for the insert SQL statement
            vValueArray(1) = drBoard("Name")
            vValueArray(2) = drBoard("Revision")
            vValueArray(3) = drBoard("Unit")
            vValueArray(4) = drBoard("TopName")
            vValueArray(5) = drBoard("BottomName")

            ' A supplied gold disk number overrides the source GoldDisk column and overwrites
            ' slot 3 (Unit, already set above) with an empty string. With an empty argument
            ' the row's own GoldDisk is copied and Unit keeps its value.
            If sGoldDiskNumber <> "" Then
                vValueArray(3) = ""
                vValueArray(6) = sGoldDiskNumber
            Else
                vValueArray(6) = drBoard("GoldDisk")
            End If


            vValueArray(7) = drBoard("UnitOfMeasure")
            vValueArray(8) = drBoard("Manufacturer")
            vValueArray(9) = drBoard("DataSource")
            vValueArray(10) = drBoard("BoardSystem")
            vValueArray(11) = drBoard("ShowInstructions")

            ' Create the new board record
            enErrorCode = hwdVBDDatabase.ExecuteNewScalarQuery(sSQL, vValueArray, dNewID)
            ' ExecuteNewScalarQuery runs the INSERT together with its trailing SELECT
            ' @@IDENTITY and returns the new key in dNewID. Any nonzero database code counts
            ' as failure.
            If enErrorCode <> HWVDBDatabase.HWDatabase.enumErrorCode.ecSuccess Then
                ecLastHWVDBDatabaseError = enErrorCode
                Return enumErrorCode.ecHWDError
            End If

            ' CInt rounds the Double identity to an Integer; a value outside Integer range
            ' throws and is returned as ecException.
            iNewBoardId = CInt(dNewID)

            ' Releases the references held in the value array once the insert has run.
            For idx = 0 To vValueArray.Length - 1 - 1
                vValueArray(idx) = Nothing
            Next idx

            Return enumErrorCode.ecSuccess
        Catch ex As Exception
            exLastException = ex
            Return enumErrorCode.ecException
        End Try

    End Function
    Private Function BuildQuery(ByVal sTableName As String, ByVal iStartColumn As Integer, ByVal iLimitColumn As Integer, ByRef sSQL As String, ByRef iColumnCount As Integer) As enumErrorCode

        Dim idx As Integer

        Dim iLastColumnIndex As Integer

        Dim sColumnName As String = ""

        Dim enErrorCode As HWDatabase.enumErrorCode

        Try

            'Obtém o nr de colunas da tabela dada "Boards" por exemplo

            enErrorCode = hwdVBDDatabase.GetColumnCount(sTableName, iColumnCount)
            If enErrorCode <> HWDatabase.enumErrorCode.ecSuccess Then
                ecLastHWVDBDatabaseError = enErrorCode
                Return enumErrorCode.ecHWDError
            End If


            'Define um "iLastColumnIndex" que pode não ser necessariamente igual ao "iStartColumn" criado no inicio do routine

            If iColumnCount - 1 > iLimitColumn Then
                ' Column indices are zero-based, so the table's last column is count - 1, and
                ' the limit caps it. Example: BoardInstructions with 5 columns and limit 2
                ' gives 2; with 2 columns it gives 1.
                iLastColumnIndex = iLimitColumn
            Else
                iLastColumnIndex = iColumnCount - 1
            End If


            'Criar um insert:


            'sSQL será: INSERT INTO [tabela] (   ;etc etc

            sSQL = "INSERT INTO [" + sTableName + "]" + "("

            'Começar a popular as colunas da tabela:

            For idx = iStartColumn To iLastColumnIndex


                'Data da tabela "Boards" por exemplo (será preenchido com o nome do campo na tabela)

                'Nas Boards, se iStartColumn=1 então idx=1 Name; e idx=2 Revision; etc

                enErrorCode = hwdVBDDatabase.GetColumnName(sTableName, idx, sColumnName)

                If enErrorCode <> HWDatabase.enumErrorCode.ecSuccess Then
                    ecLastHWVDBDatabaseError = enErrorCode
                    Return enumErrorCode.ecHWDError
                End If

                'Fill the sSQL with the name of the column

                sSQL = sSQL + sColumnName

                'If iStartColumn=1 then idx=1 Name, idx=2 Revision ... first Name e depois Revision ... 
                'Mais a sSQL vai para o Name e depois vai para o Revision 
                'sSQL Name, Revision...       sSQL ficará assim: "INSERT INTO [" + sTableName + "]" + "(" + "Name,Revision

                'Se não for a última coluna, coloca uma virgula para o próximo membro do array

                If idx < iLastColumnIndex Then
                    ' A comma follows every name but the last, so the list never ends with
                    ' one.
                    sSQL = sSQL + ","
                End If

            Next idx

            sSQL = sSQL + ") VALUES ("

            'Começar a popular os VALUES

            For idx = 1 To iLastColumnIndex

                ' Placeholders are numbered from 1 up to the last column index. With
                ' iStartColumn 1, which every caller here passes, @Datak matches the k-th
                ' named column and value array index k.
                sSQL = sSQL + "@Data" + idx.ToString

                If idx < iLastColumnIndex Then
                    sSQL = sSQL + ","
                End If

            Next idx

            ' SELECT @@IDENTITY after the insert returns the identity value that the insert
            ' generated. Example for Boards with start 1 and limit 11: INSERT INTO
            ' [Boards](col1,...,col11) VALUES (@Data1,...,@Data11); SELECT @@IDENTITY.
            sSQL = sSQL + "); SELECT @@IDENTITY"

            ' Example: start 1 and last 11 give 11, which is the highest placeholder number
            ' and the highest array index the caller fills.
            iColumnCount = iLastColumnIndex - iStartColumn + 1

            Return enumErrorCode.ecSuccess
        Catch ex As Exception
            exLastException = ex
            Return enumErrorCode.ecException
        End Try


    End Function
    Private Function UpdateQuery(ByVal sTableName As String, ByVal sId As String, ByVal sParentIdName As String, ByVal iStartColumn As Integer, ByVal iLimitColumn As Integer, ByRef sSQL As String, ByRef iColumnCount As Integer) As enumErrorCode

        Dim enErrorCode As HWDatabase.enumErrorCode

        Dim idx As Integer
        Dim iLastColumnIndex As Integer

        Dim sColumnName As String = ""

        Try

            enErrorCode = hwdVBDDatabase.GetColumnCount(sTableName, iColumnCount)

            If enErrorCode <> HWDatabase.enumErrorCode.ecSuccess Then
                ecLastHWVDBDatabaseError = enErrorCode
                Return enumErrorCode.ecHWDError
            End If


            If iColumnCount - 1 > iLimitColumn Then
                iLastColumnIndex = iLimitColumn
            Else
                iLastColumnIndex = iColumnCount - 1
            End If

            sSQL = "UPDATE [" + sTableName + "] SET "

            For idx = iStartColumn To iLastColumnIndex

                enErrorCode = hwdVBDDatabase.GetColumnName(sTableName, idx, sColumnName)

                If enErrorCode <> HWDatabase.enumErrorCode.ecSuccess Then
                    ecLastHWVDBDatabaseError = enErrorCode
                    Return enumErrorCode.ecHWDError
                End If

                sSQL = sSQL + sColumnName
                ' Placeholder numbers restart at 1 whatever the start column. With start 3 and
                ' last 5, the three columns get @Data1, @Data2 and @Data3.
                sSQL = sSQL + " = @Data" + (idx - (iStartColumn - 1)).ToString

                If idx < iLastColumnIndex Then
                    sSQL = sSQL + ","
                End If

            Next idx

            ' sId is appended as literal text, so it must already be in the form the column
            ' expects, such as a bare number.
            sSQL = sSQL + " WHERE " + sParentIdName + " = " + sId

            iColumnCount = iLastColumnIndex - iStartColumn + 1

            Return enumErrorCode.ecSuccess
        Catch ex As Exception
            exLastException = ex
            Return enumErrorCode.ecException
        End Try

    End Function
    ''' <summary>
    ''' Copies the board's plain-text Instructions into BoardInstructions under the new board
    ''' id, converted to RTF and stored as UTF-16 bytes. Nothing is written when the field is
    ''' Nothing or converts to an empty string, and that case counts as success.
    ''' </summary>
    Private Function CreateVDBBoardInstructions(ByVal drBoard As DataRow, ByVal iNewBoardId As Integer) As enumErrorCode

        Dim sSQL As String = ""
        Dim idx As Integer
        Dim vValueArray() As Object
        Dim ecErrorCode As enumErrorCode
        Dim iNumColumns As Integer

        Dim rtbInstructions As RichTextBox
        Dim sInstructions As String
        Dim byteInstructions As Byte()

        Dim eDBError As HWDatabase.enumErrorCode
        Dim iDummy As Integer

        Try

            If drBoard("Instructions") Is Nothing Then Return enumErrorCode.ecSuccess
            If ConvertToString(drBoard("Instructions")) = "" Then Return enumErrorCode.ecSuccess

            ecErrorCode = BuildQuery("BoardInstructions", 1, 2, sSQL, iNumColumns)
            If ecErrorCode = enumErrorCode.ecSuccess Then

                'Converts Instructions from Text to Rich Text Format

                rtbInstructions = New RichTextBox
                ' The RichTextBox serves only as a converter: setting Text and reading Rtf
                ' wraps the plain text in RTF markup. It is disposed at once because it is a
                ' control that holds window resources.
                rtbInstructions.Text = ConvertToString(drBoard("Instructions"))
                sInstructions = rtbInstructions.Rtf
                rtbInstructions.Dispose()


                ReDim vValueArray(iNumColumns)

                vValueArray(1) = iNewBoardId
                ' UnicodeEncoding.Unicode is UTF-16 little-endian, so each character of the
                ' RTF becomes two bytes; GetBytes adds no byte-order mark.
                byteInstructions = System.Text.UnicodeEncoding.Unicode.GetBytes(sInstructions)
                vValueArray(2) = byteInstructions

                ' ExecuteNonQuery is used because no new key is needed here; the value
                ' returned in iDummy is ignored.
                eDBError = hwdVBDDatabase.ExecuteNonQuery(sSQL, vValueArray, iDummy)
                If eDBError <> HWDatabase.enumErrorCode.ecSuccess Then
                    ecLastHWVDBDatabaseError = eDBError
                    Return enumErrorCode.ecHWDError
                End If

                For idx = 0 To vValueArray.Length - 1 - 1
                    vValueArray(idx) = Nothing
                Next idx

                Return enumErrorCode.ecSuccess
            Else
                Return ecErrorCode
            End If
        Catch ex As Exception
            exLastException = ex
            Return enumErrorCode.ecException
        End Try

    End Function
    ''' <summary>
    ''' Copies every source button whose ButtonLevel is 'Board' and whose ParentId is the old
    ''' BoardId into BoardButtons, under iNewBoardId. If SetDataSet returns False, no buttons
    ''' are copied and success is still returned. The first failing row stops the loop, and
    ''' later rows are not inserted.
    ''' </summary>
    Private Function CreateVDBBoardButtons(ByVal drBoard As DataRow, ByVal iNewBoardId As Integer) As enumErrorCode

        Dim sSQL As String
        Dim idx As Integer
        Dim vValueArray() As Object
        Dim ecErrorCode As enumErrorCode
        Dim iNumColumns As Integer
        Dim enErrorCode As HWDatabase.enumErrorCode
        Dim iDummy As Integer

        Dim drButtons As DataRow

        Try

            'Get Board Buttons

            sSQL = "SELECT * FROM Button WHERE ButtonLevel = 'Board' AND ParentId = " + drBoard("BoardId").ToString

            ' sSQL holds the SELECT only up to this point; inside the loop BuildQuery
            ' overwrites it with the INSERT.
            If g_Button.SetDataSet("Button", sSQL) = True Then
                For Each drButtons In g_Button.GetDataSet.Tables("Button").Rows

                    ' The INSERT is rebuilt for each row with the same result. Columns 1
                    ' through 12 map to the twelve button fields assigned below.
                    ecErrorCode = BuildQuery("BoardButtons", 1, 12, sSQL, iNumColumns)
                    If ecErrorCode = enumErrorCode.ecSuccess Then

                        ReDim vValueArray(iNumColumns)

                        ' Index 1 is the parent key, so the new row points at the new board
                        ' and not at the source ParentId.
                        vValueArray(1) = iNewBoardId
                        vValueArray(2) = drButtons("OrderNumber")
                        vValueArray(3) = drButtons("Enabled")
                        vValueArray(4) = drButtons("Caption")
                        vValueArray(5) = drButtons("Tooltip")
                        vValueArray(6) = drButtons("CommandLine")
                        vValueArray(7) = drButtons("IconFilePath")
                        vValueArray(8) = drButtons("EmbeddedIcon")
                        vValueArray(9) = drButtons("StoreIcon")
                        vValueArray(10) = drButtons("FilePath")
                        vValueArray(11) = drButtons("EmbeddedFile")
                        vValueArray(12) = drButtons("StoreFile")

                        enErrorCode = hwdVBDDatabase.ExecuteNonQuery(sSQL, vValueArray, iDummy)
                        If enErrorCode <> HWDatabase.enumErrorCode.ecSuccess Then
                            ecLastHWVDBDatabaseError = enErrorCode
                            Return enumErrorCode.ecHWDError
                        End If

                        For idx = 0 To vValueArray.Length - 1 - 1
                            vValueArray(idx) = Nothing
                        Next idx
                    Else
                        Return ecErrorCode
                    End If

                Next drButtons
            End If

            Return enumErrorCode.ecSuccess

        Catch ex As Exception
            exLastException = ex
            Return enumErrorCode.ecException
        End Try


    End Function
    ''' <summary>
    ''' Copies the board's CCFile value, when present, into BoardCCFiles under the new board id.
    ''' A field that is Nothing or DBNull writes nothing and returns success.
    ''' </summary>
    Private Function CreateVDBBoardCCFiles(ByVal drBoard As DataRow, ByVal iNewBoardId As Integer) As enumErrorCode

        Dim sSQL As String = ""
        Dim idx As Integer
        Dim vValueArray() As Object
        Dim ecErrorCode As enumErrorCode
        Dim iNumColumns As Integer
        Dim enErrorCode As HWDatabase.enumErrorCode
        Dim iDummy As Integer

        Try

            If drBoard("CCFile") Is Nothing Then Return enumErrorCode.ecSuccess
            If drBoard("CCFile") Is DBNull.Value Then Return enumErrorCode.ecSuccess

            ecErrorCode = BuildQuery("BoardCCFiles", 1, 3, sSQL, iNumColumns)
            If ecErrorCode = enumErrorCode.ecSuccess Then

                ReDim vValueArray(iNumColumns)

                vValueArray(1) = iNewBoardId
                vValueArray(2) = drBoard("CCFile")

                enErrorCode = hwdVBDDatabase.ExecuteNonQuery(sSQL, vValueArray, iDummy)
                If enErrorCode <> HWDatabase.enumErrorCode.ecSuccess Then
                    ecLastHWVDBDatabaseError = enErrorCode
                    Return enumErrorCode.ecHWDError
                End If

                For idx = 0 To vValueArray.Length - 1 - 1
                    vValueArray(idx) = Nothing
                Next idx

                Return enumErrorCode.ecSuccess
            Else
                Return ecErrorCode
            End If
        Catch ex As Exception
            exLastException = ex
            Return enumErrorCode.ecException
        End Try

    End Function
    ''' <summary>
    ''' Returns ecSuccess without reading or writing anything, so calling it has no effect on
    ''' either database.
    ''' </summary>
    Private Function CreateVDBBoardScans() As enumErrorCode

        Return enumErrorCode.ecSuccess

    End Function
    ''' <summary>
    ''' Inserts one sequence into Sequences under iNewBoardId and returns its identity in
    ''' iNewSequenceId. The instructions, buttons and stimuli methods need that id as their
    ''' parent key. Two source booleans become text: CompSeq becomes 'Components' or 'Nets', and
    ''' TopSide becomes 'Top' or 'Bottom'.
    ''' </summary>
    Private Function CreateVDBSequence(ByVal drSeq As DataRow, ByVal iNewBoardId As Integer, ByRef iNewSequenceId As Integer) As enumErrorCode

        Dim sSQL As String = ""
        Dim idx As Integer
        Dim vValueArray() As Object
        Dim ecErrorCode As enumErrorCode
        Dim iNumColumns As Integer
        Dim dNewID As Double
        Dim enErrorCode As HWDatabase.enumErrorCode
        Dim sCompSeq As String
        Dim sTopSide As String

        Try

            ecErrorCode = BuildQuery("Sequences", 1, 24, sSQL, iNumColumns)
            ' When BuildQuery fails, the insert is skipped and the Return below hands back its
            ' error code unchanged.
            If ecErrorCode = enumErrorCode.ecSuccess Then

                ReDim vValueArray(iNumColumns)

                vValueArray(1) = iNewBoardId
                vValueArray(2) = drSeq("Name")

                ' Only a True result selects 'Components'; any other result from
                ' ConvertToBoolean selects 'Nets'.
                If ConvertToBoolean(drSeq("CompSeq")) = True Then
                    sCompSeq = "Components"
                Else
                    sCompSeq = "Nets"
                End If
                vValueArray(3) = sCompSeq
                vValueArray(4) = drSeq("Slot")

                If ConvertToBoolean(drSeq("TopSide")) = True Then
                    sTopSide = "Top"
                Else
                    sTopSide = "Bottom"
                End If

                vValueArray(5) = sTopSide
                vValueArray(6) = drSeq("ZHomeComp")
                vValueArray(7) = drSeq("ComparePriority")
                vValueArray(8) = drSeq("StopOnFailedComp")
                vValueArray(9) = drSeq("AutoStoreASCII")
                vValueArray(10) = drSeq("AutoStoreFile")
                vValueArray(11) = drSeq("AutoStoreLevel")
                vValueArray(12) = drSeq("AutoStorePass")
                vValueArray(13) = drSeq("UpTopZ")
                vValueArray(14) = drSeq("DownTopZ")
                vValueArray(15) = drSeq("UpBottomZ")
                vValueArray(16) = drSeq("DownBottomZ")
                vValueArray(17) = drSeq("ShowInstruction")
                vValueArray(18) = drSeq("OrderNumber")
                vValueArray(19) = drSeq("EnableTracker")
                vValueArray(20) = drSeq("EnableExternal1")
                vValueArray(21) = drSeq("EnableExternal2")
                vValueArray(22) = drSeq("EnableExternal3")
                vValueArray(23) = drSeq("EnableExternal4")
                vValueArray(24) = drSeq("EnableTHP")

                enErrorCode = hwdVBDDatabase.ExecuteNewScalarQuery(sSQL, vValueArray, dNewID)
                If enErrorCode <> HWDatabase.enumErrorCode.ecSuccess Then
                    ecLastHWVDBDatabaseError = enErrorCode
                    Return enumErrorCode.ecHWDError
                End If

                iNewSequenceId = CInt(dNewID)

                For idx = 0 To vValueArray.Length - 1 - 1
                    vValueArray(idx) = Nothing
                Next idx

            End If

            ' When the insert ran, ecErrorCode is ecSuccess here, because a database failure
            ' returns earlier.
            Return ecErrorCode
        Catch ex As Exception
            exLastException = ex
            Return enumErrorCode.ecException
        End Try

    End Function
    ''' <summary>
    ''' Does the same conversion as CreateVDBBoardInstructions (plain text to RTF to UTF-16
    ''' bytes), stored in SequenceInstructions under the new sequence id. A field that is
    ''' Nothing or empty is skipped and counts as success.
    ''' </summary>
    Private Function CreateVDBSequenceInstructions(ByVal drSeq As DataRow, ByVal iNewSequenceId As Integer) As enumErrorCode

        Dim sSQL As String = ""
        Dim idx As Integer
        Dim vValueArray() As Object
        Dim ecErrorCode As enumErrorCode
        Dim iNumColumns As Integer
        Dim enErrorCode As HWDatabase.enumErrorCode
        Dim iDummy As Integer

        Dim rtbInstructions As RichTextBox
        Dim sInstructions As String
        Dim byteInstructions As Byte()

        Try

            If drSeq("Instructions") Is Nothing Then Return enumErrorCode.ecSuccess
            If ConvertToString(drSeq("Instructions")) = "" Then Return enumErrorCode.ecSuccess

            ecErrorCode = BuildQuery("SequenceInstructions", 1, 2, sSQL, iNumColumns)
            If ecErrorCode = enumErrorCode.ecSuccess Then

                'Converts Instructions from Text to Rich Text Format

                rtbInstructions = New RichTextBox
                rtbInstructions.Text = ConvertToString(drSeq("Instructions"))
                sInstructions = rtbInstructions.Rtf
                rtbInstructions.Dispose()

                ReDim vValueArray(iNumColumns)

                vValueArray(1) = iNewSequenceId
                byteInstructions = System.Text.UnicodeEncoding.Unicode.GetBytes(sInstructions)
                vValueArray(2) = byteInstructions

                enErrorCode = hwdVBDDatabase.ExecuteNonQuery(sSQL, vValueArray, iDummy)

                If enErrorCode <> HWDatabase.enumErrorCode.ecSuccess Then
                    ecLastHWVDBDatabaseError = enErrorCode
                    Return enumErrorCode.ecHWDError
                End If

                For idx = 0 To vValueArray.Length - 1 - 1
                    vValueArray(idx) = Nothing
                Next idx

                Return enumErrorCode.ecSuccess
            Else
                Return ecErrorCode
            End If
        Catch ex As Exception
            exLastException = ex
            Return enumErrorCode.ecException
        End Try

    End Function
    ''' <summary>
    ''' Works like CreateVDBBoardButtons for buttons whose ButtonLevel is 'Sequence' and whose
    ''' ParentId is the source SeqId. It writes them to SequenceButtons under iNewSequenceId.
    ''' </summary>
    Private Function CreateVDBSequenceButtons(ByVal drSeq As DataRow, ByVal iNewSequenceId As Integer) As enumErrorCode

        Dim sSQL As String
        Dim idx As Integer
        Dim vValueArray() As Object
        Dim ecErrorCode As enumErrorCode
        Dim iNumColumns As Integer
        Dim enErrorCode As HWDatabase.enumErrorCode
        Dim iDummy As Integer

        Dim drButtons As DataRow

        Try

            'Get Sequence Buttons

            sSQL = "SELECT * FROM Button WHERE ButtonLevel = 'Sequence' AND ParentId = " + drSeq("SeqId").ToString

            ' Reloading g_Button replaces whatever an earlier call left in its data set.
            If g_Button.SetDataSet("Button", sSQL) = True Then
                For Each drButtons In g_Button.GetDataSet.Tables("Button").Rows

                    ecErrorCode = BuildQuery("SequenceButtons", 1, 12, sSQL, iNumColumns)
                    If ecErrorCode = enumErrorCode.ecSuccess Then

                        ReDim vValueArray(iNumColumns)

                        vValueArray(1) = iNewSequenceId
                        vValueArray(2) = drButtons("OrderNumber")
                        vValueArray(3) = drButtons("Enabled")
                        vValueArray(4) = drButtons("Caption")
                        vValueArray(5) = drButtons("Tooltip")
                        vValueArray(6) = drButtons("CommandLine")
                        vValueArray(7) = drButtons("IconFilePath")
                        vValueArray(8) = drButtons("EmbeddedIcon")
                        vValueArray(9) = drButtons("StoreIcon")
                        vValueArray(10) = drButtons("FilePath")
                        vValueArray(11) = drButtons("EmbeddedFile")
                        vValueArray(12) = drButtons("StoreFile")

                        enErrorCode = hwdVBDDatabase.ExecuteNonQuery(sSQL, vValueArray, iDummy)
                        If enErrorCode <> HWDatabase.enumErrorCode.ecSuccess Then
                            ecLastHWVDBDatabaseError = enErrorCode
                            Return enumErrorCode.ecHWDError
                        End If

                        For idx = 0 To vValueArray.Length - 1 - 1
                            vValueArray(idx) = Nothing
                        Next idx
                    Else
                        Return ecErrorCode
                    End If

                Next drButtons
            End If

            Return enumErrorCode.ecSuccess

        Catch ex As Exception
            exLastException = ex
            Return enumErrorCode.ecException
        End Try


    End Function
    ''' <summary>
    ''' Walks the fixed columns StimulusName1 to StimulusName8 and inserts one SequenceStimuli
    ''' row for each nonempty name, keeping its slot number. Each new stimulus id is then
    ''' passed, with that number, to the stimulus instructions and files methods. Example: names
    ''' only in slots 2 and 5 give two rows numbered 2 and 5, not 1 and 2.
    ''' </summary>
    Private Function CreateVDBSequenceStimuli(ByVal drSeq As DataRow, ByVal iNewSequenceId As Integer) As enumErrorCode

        Dim sSQL As String = ""
        Dim iStimulusId As Integer
        Dim vValueArray() As Object
        Dim ecErrorCode As enumErrorCode
        Dim iNumColumns As Integer
        Dim dNewID As Double
        Dim enErrorCode As HWDatabase.enumErrorCode
        Dim idx As Integer

        Dim iStimulusNr As Integer

        Try

            ' The INSERT and the value array are built once and reused for all eight slots,
            ' since only the values change.
            ecErrorCode = BuildQuery("SequenceStimuli", 1, 3, sSQL, iNumColumns)
            If ecErrorCode = enumErrorCode.ecSuccess Then

                ReDim vValueArray(iNumColumns)

                For iStimulusNr = 1 To 8


                    ' DBNull is tested first so that ConvertToString only sees a real value;
                    ' an empty name is then skipped the same way as a null one.
                    If Not drSeq("StimulusName" + iStimulusNr.ToString) Is DBNull.Value Then


                        If ConvertToString(drSeq("StimulusName" + iStimulusNr.ToString)) <> "" Then


                            vValueArray(1) = iNewSequenceId
                            vValueArray(2) = iStimulusNr
                            vValueArray(3) = drSeq("StimulusName" + iStimulusNr.ToString)

                            ' The scalar execute returns the stimulus identity, which that
                            ' stimulus's instructions and files need as their parent key.
                            enErrorCode = hwdVBDDatabase.ExecuteNewScalarQuery(sSQL, vValueArray, dNewID)
                            If enErrorCode <> HWDatabase.enumErrorCode.ecSuccess Then
                                ecLastHWVDBDatabaseError = enErrorCode
                                Return enumErrorCode.ecHWDError
                            End If

                            iStimulusId = CInt(dNewID)

                            ' The new stimulus id and the slot number are both passed along
                            ' with drSeq. A failure here stops the loop, and later slots are
                            ' not copied.
                            ecErrorCode = CreateVDBSequenceStimulusInstructions(drSeq, iStimulusId, iStimulusNr)
                            If ecErrorCode <> enumErrorCode.ecSuccess Then Return ecErrorCode

                            ecErrorCode = CreateVDBSequenceStimulusFiles(drSeq, iStimulusId, iStimulusNr)
                            If ecErrorCode <> enumErrorCode.ecSuccess Then Return ecErrorCode

                            For idx = 0 To vValueArray.Length - 1 - 1
                                vValueArray(idx) = Nothing
                            Next idx


                        End If

                    End If

                Next iStimulusNr

                ' Reached when all eight slots have been handled, including the case where
                ' every name was empty and nothing was inserted.
                Return enumErrorCode.ecSuccess
            Else
                Return ecErrorCode
            End If
        Catch ex As Exception
            exLastException = ex
            Return enumErrorCode.ecException
        End Try

    End Function

#End Region


End Class
