Imports System.IO
Imports System.Threading
Imports System.Text
Imports System.Windows.Forms
Imports HWVDBDatabase
Imports System.Drawing

Partial Public Class HWVDBConvert

    'enum Error Codes
    Public Enum enumErrorCode As Integer
        ''' <summary>
        ''' Result codes returned by UpdateComponentInstructions and CreateVDBDatabase; zero is
        ''' success, and an enumErrorCode variable that is never assigned also reads as ecSuccess.
        ''' </summary>
        ecSuccess = 0
        ecException = 1
        ecFileDoesNotExist = 2
        ecInvalidDatabase = 3
        ecNoBoards = 4
        ''' <summary>
        ''' Returned whenever the HWDatabase layer reports anything other than success; the layer's
        ''' own code is then kept in ecLastHWVDBDatabaseError.
        ''' </summary>
        ecHWDError = 5
        ecHighRange = 6
        ecDelayNotZero = 7
        ecHighRangeAndDelayNotZero = 8
        ' Names the calling program uses: success, and the three codes of a conversion that ran
        ' and flagged components for the user.
        Convert_Success = ecSuccess
        HWVDB_Error_ReservedInfo = ecHighRange
        HWVDB_Error_FutureInfo = ecDelayNotZero
        Convert_Success_FutureInfo = ecHighRangeAndDelayNotZero
    End Enum

    'variables to save Exception data


    ''' <summary>
    ''' Disposes every table wrapper that is set and clears its field, then closes and disposes the
    ''' board connection last. When g_Board is Nothing the whole body is skipped and any other
    ''' wrappers stay alive. Because each field is cleared, a second call does nothing.
    ''' </summary>
    Public Sub CloseDatabase(Optional ByVal bHomeProber As Boolean = False)
        Try
            'close database
            If g_Board IsNot Nothing Then
                If Not g_Button Is Nothing Then
                    g_Button.Dispose()
                    g_Button = Nothing
                End If
                If Not g_Signature Is Nothing Then
                    g_Signature.Dispose()
                    g_Signature = Nothing
                End If
                If Not g_Scan Is Nothing Then
                    g_Scan.Dispose()
                    g_Scan = Nothing
                End If
                If Not g_Range Is Nothing Then
                    g_Range.Dispose()
                    g_Range = Nothing
                End If
                If Not g_Pin Is Nothing Then
                    g_Pin.Dispose()
                    g_Pin = Nothing
                End If
                If Not g_PinExternal Is Nothing Then
                    g_PinExternal.Dispose()
                    g_PinExternal = Nothing
                End If
                If Not g_Component Is Nothing Then
                    g_Component.Dispose()
                    g_Component = Nothing
                End If
                If Not g_CompExternal Is Nothing Then
                    g_CompExternal.Dispose()
                    g_CompExternal = Nothing
                End If
                If Not g_Sequence Is Nothing Then
                    g_Sequence.Dispose()
                    g_Sequence = Nothing
                End If
                If Not g_SeqExternal Is Nothing Then
                    g_SeqExternal.Dispose()
                    g_SeqExternal = Nothing
                End If
                ' The board is closed before it is disposed and set to Nothing, so a later
                ' GetMDBBoardRev or CloseDatabase sees no open connection.
                If g_Board IsNot Nothing Then
                    g_Board.Close()
                    g_Board.Dispose()
                    g_Board = Nothing
                End If
                ' Blocks the calling thread for 500 ms after the board is released; when called
                ' from the UI thread, the form stops responding for that time.
                Thread.Sleep(500)
            End If
        Catch ex As Exception
            ' Failures are shown to the user and not rethrown, so the caller cannot tell whether
            ' the wrappers were released.
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the board's top and bottom images and their geometry from the single Board row into
    ''' every Sequence row, then writes the Board row back with its master land, home position and
    ''' panel fields cleared. Only Rows(0) of Board is read, so g_Board must hold a board with at
    ''' least one row and g_Sequence must be open.
    ''' </summary>
    Public Sub UpdateSequenceImages()
        'update board images in a sequence table if the board images were blank
        Dim abTopImage() As Byte = {0}
        Dim abBottomImage() As Byte = Nothing
        Dim abImage() As Byte = Nothing
        Dim drBoard As DataRow
        Dim drSequence As DataRow
        Dim dtSequence As DataTable
        Dim sSeqId As String
        Dim dRightX As Double
        Dim dBackY As Double
        Dim dPixelSizeX As Double
        Dim dPixelSizeY As Double
        Dim dBottomRightX As Double
        Dim dBottomBackY As Double
        Dim dBottomPixelSizeX As Double
        Dim dBottomPixelSizeY As Double
        Dim sBoardID As String
        Dim objTempArray As Object()
        Dim sSql As String

        Try
            'get the board id to read the board name
            drBoard = g_Board.GetDataSet().Tables("Board").Rows(0)
            ' When the column converts to Nothing, the top image block in the loop is skipped and
            ' the sequence keeps its own top image values; the bottom image is handled the same
            ' way.
            abImage = ConvertToByteArray(drBoard("TopImage"))                       'top image
            dRightX = ConvertToDouble(drBoard("TopImageRightX"))
            dBackY = ConvertToDouble(drBoard("TopImageBackY"))
            dPixelSizeX = ConvertToDouble(drBoard("TopImagePixelSizeX"))
            dPixelSizeY = ConvertToDouble(drBoard("TopImagePixelSizeY"))

            abBottomImage = ConvertToByteArray(drBoard("Bottomimage"))              'bottom image
            dBottomRightX = ConvertToDouble(drBoard("bottomImageRightX"))
            dBottomBackY = ConvertToDouble(drBoard("bottomImageBackY"))
            dBottomPixelSizeX = ConvertToDouble(drBoard("BottomImagePixelSizeX"))
            dBottomPixelSizeY = ConvertToDouble(drBoard("BottomImagePixelSizeY"))

            'here we have anumber of intances in the db which will be unchanged, so can be done indiscriminately
            'Sequence table
            sSql = "SELECT * FROM Sequence"
            dtSequence = g_Sequence.QueryData(sSql)
            If dtSequence Is Nothing Then
                Exit Sub
            End If
            For Each drSequence In dtSequence.Rows
                ' The key goes through Long and then String, so a SeqId of 7 is passed to
                ' UpdateDataRow as "7".
                sSeqId = ConvertToString(ConvertToLong(drSequence("SeqId")))
                ' ItemArray hands back a copy of the row's values, so edits to this array reach
                ' the database only through UpdateDataRow; slot 0 is cleared and the key is passed
                ' separately as sSeqId.
                objTempArray = drSequence.ItemArray
                objTempArray(0) = Nothing
                If abImage IsNot Nothing Then       'need an image to write here
                    ' Positions 39 to 48 are fixed column ordinals of the Sequence table; if its
                    ' columns were reordered, the images and sizes would be written into the wrong
                    ' fields.
                    objTempArray(39) = abImage       'TopImage
                    objTempArray(40) = dRightX       'TopImageRightX
                    objTempArray(41) = dBackY       'TopImageBackY
                    objTempArray(42) = dPixelSizeX       'TopImagePixelX
                    objTempArray(43) = dPixelSizeY       'TopImagePixelY
                End If
                If abBottomImage IsNot Nothing Then       'need an image to write here
                    objTempArray(44) = abBottomImage       'BottomImage
                    objTempArray(45) = dBottomRightX       'BottomImageRightX
                    objTempArray(46) = dBottomBackY       'BottomImageBackY
                    objTempArray(47) = dBottomPixelSizeX       'BottomImagePixelX
                    objTempArray(48) = dBottomPixelSizeY       'BottomImagePixelY
                End If
                ' Every sequence row is rewritten, including rows where neither image was present,
                ' in which case the values are unchanged apart from slot 0.
                g_Sequence.UpdateDataRow("Sequence", objTempArray, sSeqId)
            Next

            'now update the board and clear masterland and panel info
            sBoardID = ConvertToString(ConvertToLong(drBoard("BoardId")))
            objTempArray = drBoard.ItemArray
            objTempArray(0) = Nothing
            ' Ordinals 11 and 16 are set to DBNull, while 12 to 15 and 17 to 20 are set to zero;
            ' these positions must match the Board table's column order.
            objTempArray(11) = DBNull.Value     'MDBMasterLand
            objTempArray(12) = 0               'MDBMasterLandId
            objTempArray(13) = 0
            objTempArray(14) = 0
            objTempArray(15) = 0
            objTempArray(16) = DBNull.Value
            objTempArray(17) = 0               'HomePosX
            objTempArray(18) = 0               'HomePosY
            objTempArray(19) = 0               'MDBPanelType
            objTempArray(20) = 0               'MDBPanelTypeId
            g_Board.UpdateDataRow("Board", objTempArray, sBoardID)
            Exit Sub
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Tags the component's PartPackage with HIGH, DELAY or 'HIGH | DELAY' from the two flags, then
    ''' puts red warning lines at the top of its ComponentInstructions rich text. If the component
    ''' has instruction text, that row is rewritten; if not, a new row is inserted. A database
    ''' failure stores the layer's code and returns ecHWDError, and an exception is stored in
    ''' exLastException and returns ecException.
    ''' </summary>
    Public Function UpdateComponentInstructions(ByVal iCompNetId As Integer, ByVal bHighRangeOnly As Boolean, ByVal bDelayNotZero As Boolean) As enumErrorCode
        Dim sSql As String = ""
        Dim sInstructions As String = ""
        Dim abInstructions() As Byte
        Dim rowTemp As DataRow
        Dim dt As DataTable
        Dim hResult As HWVDBDatabase.HWDatabase.enumErrorCode
        Dim eResult As enumErrorCode
        Dim objTempArray() As Object
        Dim iInstId As Integer
        Dim iRecAffected As Integer
        Dim iNumInstCols As Integer
        Dim sTempStr As String
        Dim comment As Windows.Forms.RichTextBox

        Try

            'here we update the Component table and remove the empty components from the ComponentInstructions table
            If bHighRangeOnly Then
                If bDelayNotZero Then
                    'if our comp has a range of HIGH and delay other than 0 comment it appropriately
                    sSql = "UPDATE [Components] SET PartPackage = 'HIGH | DELAY' WHERE CompNetId = " & iCompNetId.ToString
                    ' The id is an Integer appended with ToString, so the WHERE clause needs no
                    ' quoting.
                    hResult = hwdVBDDatabase.ExecuteNonQuery(sSql, iRecAffected, False)
                    If hResult <> HWDatabase.enumErrorCode.ecSuccess Then
                        ecLastHWVDBDatabaseError = hResult
                        Return enumErrorCode.ecHWDError
                    End If
                Else
                    'if our comp has a range of HIGH comment it appropriately
                    sSql = "UPDATE [Components] SET PartPackage = 'HIGH' WHERE CompNetId = " & iCompNetId.ToString
                    hResult = hwdVBDDatabase.ExecuteNonQuery(sSql, iRecAffected, False)
                    If hResult <> HWDatabase.enumErrorCode.ecSuccess Then
                        ecLastHWVDBDatabaseError = hResult
                        Return enumErrorCode.ecHWDError
                    End If
                End If
            Else
                'Delay not zero but range is low or critical
                If bDelayNotZero Then
                    'if our comp has a delay other than 0 comment it appropriately
                    sSql = "UPDATE [Components] SET PartPackage = 'DELAY' WHERE CompNetId = " & iCompNetId.ToString
                    hResult = hwdVBDDatabase.ExecuteNonQuery(sSql, iRecAffected, False)
                    If hResult <> HWDatabase.enumErrorCode.ecSuccess Then
                        ecLastHWVDBDatabaseError = hResult
                        Return enumErrorCode.ecHWDError
                    End If
                End If
            End If
            'here we replace the instructions have empty components removed
            'So we need to to pick only the wanted values, mark them as non-dirty
            'read back all the InstIds recently stored, and update them with the filtered comp data

            'read back all the records for this component from ComponentInstructions 
            sSql = "SELECT InstId, Instructions FROM ComponentInstructions WHERE CompNetId = " & iCompNetId.ToString
            ' Reads this component's instruction rows into a new table; if several rows come back,
            ' the loop keeps the InstId and text of the last one.
            dt = New DataTable
            If dt IsNot Nothing Then

                'get our data..InstID and Instructions, to RichTextBox
                hResult = hwdVBDDatabase.ExecuteQuery(sSql, dt)
                If hResult <> HWDatabase.enumErrorCode.ecSuccess Then
                    ecLastHWVDBDatabaseError = hResult
                    Return enumErrorCode.ecHWDError
                End If

                'Loop through records (instructions) to get them all
                'We should only have one record for this CompNet from the above query
                'But loop anyway, so we can get the InstId for updating
                For Each rowTemp In dt.Rows

                    'instId for updating the record with the filtered comp instructions
                    iInstId = ConvertToInteger(rowTemp("InstId"))

                    'extract original made instruction to an array of bytes and to string for query to RichTextBox
                    abInstructions = ConvertToByteArray(rowTemp("Instructions"))
                    If abInstructions IsNot Nothing Then
                        ' The blob holds UTF-16 bytes of RTF text, decoded here with the same
                        ' encoding that GetBytes uses when it is written back. A row whose blob is
                        ' Nothing leaves sInstructions at its previous value.
                        sInstructions = System.Text.Encoding.Unicode.GetString(abInstructions)
                    End If

                Next

            End If

            ' Processes pending window messages so the form can repaint between the query and the
            ' rich text work; other UI event handlers may also run at this point.
            Application.DoEvents()

            'make use of the richtextbox
            'sInstructions can be nothing because there may only be one instruction in this table so the default
            'VDB comp is now deleted lefting the table entry empty as it should be..
            If sInstructions <> "" Then
                'update the instructions with comp edits in RTB
                'We should have used UpdateBlobData BUT since the richedit box can't insert just a few lines of text
                'You can only overwrite existing text, mental right! Can't insert lines of text in the middle of the 
                'existing text in the RTB then save it back. So defeeated, this messy routine is needed
                'take a delta insert character appropriately  to just compare
                If iInstId > 0 Then
                    ' Only rows with an InstId above zero are rewritten; otherwise nothing is
                    ' written and the function ends by returning eResult, which still holds its
                    ' default ecSuccess.
                    sSql = "UPDATE [ComponentInstructions] SET Instructions = @Data1 WHERE InstId = " & iInstId.ToString
                    ' The RichTextBox is never shown; it parses the stored RTF, lets the plain
                    ' text be edited and turns the result back into RTF.
                    comment = New Windows.Forms.RichTextBox
                    With comment
                        .Rtf = sInstructions
                        sTempStr = ""
                        If bHighRangeOnly Then
                            ' With both flags set, the text becomes CRLF, high warning, CRLF CRLF,
                            ' delay warning, CRLF CRLF, then the old text, so Lines is: 0 empty, 1
                            ' high warning, 2 empty, 3 delay warning, 4 empty, 5 onward the
                            ' original lines.
                            sTempStr = sTempStr & vbCrLf & "**Invalid High Range, manual signature comparison recommended using 20V, 100K Ohms, 200Hz**" & vbCrLf
                        End If
                        If bDelayNotZero Then
                            sTempStr = sTempStr & vbCrLf & "** DELAY ACTIVE DURING TEST**" & vbCrLf
                        End If
                        ' Assigning .Text drops all formatting that the loaded RTF carried, so the
                        ' old instructions are stored back as plain text apart from the red
                        ' selection.
                        sTempStr = sTempStr & vbCrLf & .Text
                        .Text = sTempStr
                        If bHighRangeOnly And bDelayNotZero Then
                            sTempStr = .Lines(1) & .Lines(3)
                            .Select(.GetFirstCharIndexFromLine(1), sTempStr.Length + 2)
                            .SelectionColor = Color.Red
                        Else
                            sTempStr = .Lines(1)
                            .Select(.GetFirstCharIndexFromLine(1), sTempStr.Length)
                            .SelectionColor = Color.Red
                        End If
                        ' .Rtf is read before Dispose so that the red colouring is kept in the
                        ' string that gets stored.
                        sTempStr = .Rtf
                        .Dispose()
                    End With

                    'convert back to an array of bytes using unicode encoding to avoid bad char conversions
                    abInstructions = System.Text.Encoding.Unicode.GetBytes(sTempStr)
                    ' A two-slot parameter array: the bytes sit at index 1, matching the @Data1
                    ' placeholder in sSql, and index 0 stays Nothing.
                    objTempArray = New Object(1) {}
                    objTempArray(1) = abInstructions
                    hResult = hwdVBDDatabase.ExecuteNonQuery(sSql, objTempArray, iRecAffected)
                    If hResult <> HWDatabase.enumErrorCode.ecSuccess Then
                        ecLastHWVDBDatabaseError = hResult
                        Return enumErrorCode.ecHWDError
                    End If
                End If
            Else

                'Tweak and add new comment if needed
                sTempStr = ""
                'Build new comment
                eResult = BuildQuery("ComponentInstructions", 1, 2, sSql, iNumInstCols)
                If eResult = enumErrorCode.ecSuccess Then
                    ' A VB array bound gives iNumInstCols + 1 slots; only slot 1 (CompNetId) and
                    ' slot 2 (the RTF bytes) are filled, and the rest stay Nothing.
                    objTempArray = New Object(iNumInstCols) {}
                    objTempArray(1) = iCompNetId
                    comment = New Windows.Forms.RichTextBox
                    With comment
                        If bHighRangeOnly Then
                            sTempStr = sTempStr & vbCrLf & "**Invalid High Range, manual signature comparison recommended using 20V, 100K Ohms, 200Hz**" & vbCrLf
                        End If
                        If bDelayNotZero Then
                            sTempStr = sTempStr & vbCrLf & "** DELAY ACTIVE DURING TEST**" & vbCrLf
                        End If
                        ' This path has no earlier text, so at least one flag must be set: with
                        ' both false the text is empty, Lines(1) does not exist, and the exception
                        ' makes the function return ecException.
                        .Text = sTempStr
                        If bHighRangeOnly And bDelayNotZero Then
                            sTempStr = .Lines(1) & .Lines(3)
                            .Select(.GetFirstCharIndexFromLine(1), sTempStr.Length + 2)
                            .SelectionColor = Color.Red
                        Else
                            sTempStr = .Lines(1)
                            .Select(.GetFirstCharIndexFromLine(1), sTempStr.Length)
                            .SelectionColor = Color.Red
                        End If
                        sTempStr = .Rtf
                        .Dispose()
                    End With
                    'convert back to an array of bytes using unicode encoding to avoid bad char conversions
                    abInstructions = System.Text.Encoding.Unicode.GetBytes(sTempStr)
                    objTempArray(2) = abInstructions

                    ' The insert uses the same parameter-array overload as the rewrite path, with
                    ' iRecAffected receiving the row count.
                    hResult = hwdVBDDatabase.ExecuteNonQuery(sSql, objTempArray, iRecAffected)
                    If hResult <> HWDatabase.enumErrorCode.ecSuccess Then
                        ecLastHWVDBDatabaseError = hResult
                        Return enumErrorCode.ecHWDError
                    End If

                    'set values in array to null
                    For iIndex As Integer = 0 To objTempArray.Length - 1
                        objTempArray(iIndex) = Nothing
                    Next
                    Return enumErrorCode.ecSuccess
                End If
            End If

            ' Reached after the rewrite path or when BuildQuery failed.
            Return eResult

        Catch ex As Exception
            ' Unlike the other routines, the exception is kept for the caller instead of being
            ' shown.
            exLastException = ex
            Return enumErrorCode.ecException
        End Try
    End Function


    ''' <summary>
    ''' For each sequence, copies its top image and pixel sizes into every component of that
    ''' sequence flagged as Grid, writing each changed row back. When a sequence has both images,
    ''' the bottom values overwrite the top ones in the same slots. It requires g_Sequence and
    ''' g_Component to be open.
    ''' </summary>
    Public Sub UpdateComponentImages()
        'update component images if images are missing for chips and grid comps in the mdb

        Dim abTopImageEmpty() As Byte = {0}
        Dim abTopImage() As Byte = Nothing
        Dim abBottomImage() As Byte = Nothing
        Dim drSequence As DataRow
        Dim drComponent As DataRow
        Dim dtSequence As DataTable
        Dim dtComponent As DataTable
        Dim dRightX As Double
        Dim dBackY As Double
        Dim dPixelSizeX As Double
        Dim dPixelSizeY As Double
        Dim dBottomRightX As Double
        Dim dBottomBackY As Double
        Dim dBottomPixelSizeX As Double
        Dim dBottomPixelSizeY As Double
        Dim dTopImageOffsetX As Double
        Dim dTopImageOffsetY As Double
        Dim dBottomImageOffsetX As Double
        Dim dBottomImageOffsetY As Double
        Dim sComponentId As String
        Dim objTempArray As Object()
        Dim sCompRefDes() As String
        Dim sSql As String
        Dim sSeqId As String
        Dim sSlotNum As String

        Try

            sSql = "select * from Sequence"
            dtSequence = g_Sequence.QueryData(sSql)
            If dtSequence Is Nothing Then
                Exit Sub
            End If
            For Each drSequence In dtSequence.Rows
                sSeqId = ConvertToString(ConvertToLong(drSequence("SeqId")))
                sSlotNum = ConvertToString(drSequence("Slot"))
                'only grids will have an empty component inserted
                sCompRefDes = Split("0" & vbTab & "0" & vbTab & "0", vbTab)
                abTopImage = ConvertToByteArray(drSequence("TopImage"))
                dRightX = ConvertToDouble(drSequence("TopImageRightX"))
                dBackY = ConvertToDouble(drSequence("TopImageBackY"))
                dPixelSizeX = ConvertToDouble(drSequence("TopImagePixelX"))
                dPixelSizeY = ConvertToDouble(drSequence("TopImagePixelY"))

                abBottomImage = ConvertToByteArray(drSequence("Bottomimage"))
                dBottomRightX = ConvertToDouble(drSequence("BottomImageRightX"))
                dBottomBackY = ConvertToDouble(drSequence("BottomImageBackY"))
                dBottomPixelSizeX = ConvertToDouble(drSequence("BottomImagePixelX"))
                dBottomPixelSizeY = ConvertToDouble(drSequence("BottomImagePixelY"))
                dTopImageOffsetX = ConvertToDouble(drSequence("TopImageOffsetX"))
                dTopImageOffsetY = ConvertToDouble(drSequence("TopImageOffsetY"))
                dBottomImageOffsetX = ConvertToDouble(drSequence("BottomImageOffsetX"))
                dBottomImageOffsetY = ConvertToDouble(drSequence("BottomImageOffsetY"))

                'Update chips and grids where image data is missing
                sSql = "SELECT * FROM COMPONENT WHERE SeqId = " & sSeqId
                ' Components are queried only when SetDataSet succeeds for this sequence;
                ' otherwise that sequence's components are left unchanged.
                If g_Component.SetDataSet("Component", sSql) Then
                    dtComponent = g_Component.QueryData(sSql)
                    If dtComponent IsNot Nothing Then
                        For Each drComponent In dtComponent.Rows
                            ' Only rows whose Grid value converts to True are written; all other
                            ' components are skipped.
                            If ConvertToBoolean(drComponent("Grid")) Then
                                sComponentId = ConvertToString(ConvertToLong(drComponent("CompNetId")))
                                objTempArray = drComponent.ItemArray
                                objTempArray(0) = Nothing
                                'update missing component images like what hwtool is doing earlier on
                                If abTopImage IsNot Nothing Then
                                    ' Ordinals 30 and 36 to 39 must match the Component table's
                                    ' column order; slots 31 to 35 keep their current values.
                                    objTempArray(30) = abTopImage      'CompImage
                                    objTempArray(36) = dPixelSizeX          'CompImagePixelSizeX
                                    objTempArray(37) = dPixelSizeY          'CompImagePixelSizeY
                                    'we need width not right Edge if either edge -- but be careful to backoff 1 row/column
                                    objTempArray(38) = dRightX - ConvertToDouble(sCompRefDes(0))  'CompImageWidth
                                    objTempArray(39) = dBackY - ConvertToDouble(sCompRefDes(1)) 'CompImageHeight
                                End If
                                If abBottomImage IsNot Nothing Then
                                    ' This runs after the top block and writes the same slots, so
                                    ' when both images exist the component ends up with the bottom
                                    ' image and bottom sizes.
                                    objTempArray(30) = abBottomImage      'CompImage
                                    objTempArray(36) = dBottomPixelSizeX          'CompImagePixelSizeX
                                    objTempArray(37) = dBottomPixelSizeY          'CompImagePixelSizeY
                                    'we need width not right Edge if either edge -- but be careful to backoff 1 row/column
                                    objTempArray(38) = dBottomRightX - ConvertToDouble(sCompRefDes(0))  'CompImageWidth
                                    objTempArray(39) = dBottomBackY - ConvertToDouble(sCompRefDes(1)) 'CompImageHeight
                                End If
                                g_Component.UpdateDataRow("Component", objTempArray, sComponentId)
                            End If
                        Next
                    End If
                End If
            Next
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Converts each Range row's numeric Delay code into a text and stores it in DelayText. For
    ''' example, a Delay of 4 gives "0.5", codes 8, 9 and 10 all give "10", and any other value
    ''' gives "0", including negative or fractional values such as 2.5, because Select Case on a
    ''' Double needs an exact match.
    ''' </summary>
    Public Sub UpdateRangeDelays()
        'update delay values in the range table if still missing

        Dim drRange As DataRow
        Dim dtRange As DataTable
        Dim sRangeId As String
        Dim dDelay As Double
        Dim sSql As String
        Dim sDelayText As String

        Try

            sSql = "SELECT * FROM Range"
            dtRange = g_Range.QueryData(sSql)
            If dtRange Is Nothing Then
                Exit Sub
            End If
            For Each drRange In dtRange.Rows
                sRangeId = ConvertToString(ConvertToLong(drRange("RangeId")))
                dDelay = ConvertToDouble(drRange("Delay"))
                Select Case dDelay
                    Case 0
                        sDelayText = "0"
                    Case 1
                        sDelayText = "0.05"
                    Case 2
                        sDelayText = "0.1"
                    Case 3
                        sDelayText = "0.2"
                    Case 4
                        sDelayText = "0.5"
                    Case 5
                        sDelayText = "1"
                    Case 6
                        sDelayText = "2"
                    Case 7
                        sDelayText = "5"
                    Case 8
                        sDelayText = "10"
                    Case 9
                        sDelayText = "10"
                    Case 10
                        sDelayText = "10"
                    Case Else
                        sDelayText = "0"
                End Select
                ' The quoted value comes only from the fixed texts above, so it never contains a
                ' quote character.
                sSql = "UPDATE Range SET"
                sSql = sSql & " DelayText = '" & sDelayText & "'"
                sSql = sSql & " WHERE RangeId = " & sRangeId
                ' Each row is updated with its own command, and the command's result is not
                ' checked, so a failed row does not stop the loop.
                g_Range.ExecSQLCommand(sSql)
            Next

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Runs "net use X:" for the given drive letter and returns the rest of the first output line
    ''' that begins with "Remote name", trimmed. It returns an empty string when the letter is not
    ''' an ASCII letter, when no such line exists, or after an exception has been displayed.
    ''' </summary>
    Private Function GetUncSourcePath(ByVal driveLetter As Char) As String

        Try
            Dim Result As String

            ' Check for empty or nothing
            If String.IsNullOrEmpty(driveLetter) Then
                Throw New ArgumentNullException("driveLetter")
            End If

            'Check for valid system
            If driveLetter < "a"c OrElse driveLetter > "z"c Then : If driveLetter < "A"c OrElse driveLetter > "Z"c Then
                    Return ""
                End If
            End If

            Using p As New Process()
            With p.StartInfo
                .FileName = "net"
                .Arguments = String.Format("use {0}:", driveLetter)
                .UseShellExecute = False
                .RedirectStandardOutput = True
                .CreateNoWindow = True
            End With
            p.Start()
            ' The whole output is read before WaitForExit; waiting first could block if the child
            ' process filled the redirected pipe.
            Result = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            End Using

            ' Output is split on CRLF, and the match is case-sensitive, so only lines starting
            ' with exactly "Remote name" count.
            Dim aryOutput = Split(Result, vbNewLine)

            For Each Line In aryOutput
                If Line.StartsWith("Remote name") Then
                    Return Line.Replace("Remote name", "").Trim

                End If


            Next

        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return ""

    End Function

    ''' <summary>
    ''' Creates the target database file through HWDatabase and keeps the instance in hwdVBDDatabase
    ''' for later calls to UpdateComponentInstructions.
    ''' </summary>
    Public Function CreateVDBDatabase(ByVal sVDBFilePath As String) As enumErrorCode

        Dim ecVDBDatabase As HWVDBDatabase.HWDatabase.enumErrorCode

        Try
            'Create a new HWVDBDatabase database from hwt file asked for
            hwdVBDDatabase = New HWVDBDatabase.HWDatabase
            If hwdVBDDatabase Is Nothing Then
                Return enumErrorCode.ecInvalidDatabase
            End If

            'Open/Create the database before performing any operation
            'hwv file in mdb directory before we get here

            ecVDBDatabase = hwdVBDDatabase.Create(sVDBFilePath)
            ' A Create failure is stored for the caller and reported as ecHWDError.
            If ecVDBDatabase <> HWVDBDatabase.HWDatabase.enumErrorCode.ecSuccess Then
                ecLastHWVDBDatabaseError = ecVDBDatabase
                Return enumErrorCode.ecHWDError
            End If

            Return enumErrorCode.ecSuccess

        Catch ex As Exception
            ' An exception is displayed and also ends in ecHWDError, but ecLastHWVDBDatabaseError
            ' is left at whatever it held before.
            DisplayException(ex)
        End Try
        Return enumErrorCode.ecHWDError
    End Function

    ''' <summary>
    ''' Opens the source file as a new board connection, builds Name &amp; "Rev" &amp; Revision from
    ''' the first Board row with characters unfit for file names replaced by "_", then closes the
    ''' connection and clears g_Board. For example, Name "CPU/A" and Revision "1.2" give
    ''' "CPU_ARev1_2". A missing file returns an empty string without touching g_Board.
    ''' </summary>
    Public Function GetMDBBoardRev(ByVal sMDBPath As String) As String

        Dim ds As DataSet
        Dim drRow As DataRow

        GetMDBBoardRev = ""
        If Not File.Exists(sMDBPath) Then
            Return ""
        End If

        'close database
        If g_Board IsNot Nothing Then
            g_Board.Close()
            g_Board.Dispose()
        End If

        'Open a new connection
        'using this class will introduce a mdac layer and allow for generic data access
        g_Board = New ClsBoard(sMDBPath)
        If g_Board IsNot Nothing Then
            'Get the dataset from g_board
            ds = g_Board.GetDataSet()
            ' A name is built only when the first table of the dataset is named Board; otherwise
            ' the result stays empty.
            If ds.Tables IsNot Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).TableName = "Board" Then
                ' An empty Board table makes Rows(0) throw, and because this function has no Try,
                ' the exception reaches the caller with g_Board still open.
                drRow = ds.Tables("Board").Rows(0)
                If drRow IsNot Nothing Then
                    'Get the board revision

                    GetMDBBoardRev = ConvertToString(drRow("Name")) & "Rev" & ConvertToString(drRow("Revision"))
                    ' The dot is replaced as well, so the result can take a file extension without
                    ' adding a second dot.
                    GetMDBBoardRev = GetMDBBoardRev.Replace("\", "_")
                    GetMDBBoardRev = GetMDBBoardRev.Replace("/", "_")
                    GetMDBBoardRev = GetMDBBoardRev.Replace(":", "_")
                    GetMDBBoardRev = GetMDBBoardRev.Replace("*", "_")
                    GetMDBBoardRev = GetMDBBoardRev.Replace("?", "_")
                    GetMDBBoardRev = GetMDBBoardRev.Replace("""", "_")
                    GetMDBBoardRev = GetMDBBoardRev.Replace("<", "_")
                    GetMDBBoardRev = GetMDBBoardRev.Replace(">", "_")
                    GetMDBBoardRev = GetMDBBoardRev.Replace(";", "_")
                    GetMDBBoardRev = GetMDBBoardRev.Replace("|", "_")
                    GetMDBBoardRev = GetMDBBoardRev.Replace(".", "_")
                End If
            End If
            ds = Nothing
            ' The connection is released on every path that reaches this point, so g_Board is
            ' Nothing when the function returns normally.
            g_Board.Close()
            g_Board.Dispose()
            g_Board = Nothing
        End If

        Return GetMDBBoardRev

    End Function

End Class

''' <summary>
''' Table wrapper whose ClsBase constructor receives the table name Pin and the key column PinId;
''' the classes below follow the same pattern for their own tables.
''' </summary>
Public Class ClsPin
    Inherits ClsBase

    Public Sub New()
        MyBase.New("Pin", "PinId")
    End Sub

    ''' <summary>
    ''' Releases the data adapter inherited from ClsBase and clears it, so a repeated call skips the
    ''' adapter, then calls the base Finalize directly.
    ''' </summary>
    Public Sub Dispose()
        If m_DataAdapter IsNot Nothing Then
            m_DataAdapter.Dispose()
            m_DataAdapter = Nothing
        End If
        MyBase.Finalize()
    End Sub

End Class

''' <summary>
''' Wrapper for PinExternal, keyed by the same PinId column name as ClsPin.
''' </summary>
Public Class ClsPinExternal
    Inherits ClsBase

    Public Sub New()
        MyBase.New("PinExternal", "PinId")
    End Sub

    Public Sub Dispose()
        If m_DataAdapter IsNot Nothing Then
            m_DataAdapter.Dispose()
            m_DataAdapter = Nothing
        End If
        MyBase.Finalize()
    End Sub

End Class

''' <summary>
''' Wrapper for Range keyed by RangeId; UpdateRangeDelays builds its per-row UPDATE statements with
''' this key.
''' </summary>
Public Class ClsRange
    Inherits ClsBase

    Public Sub New()
        MyBase.New("Range", "RangeId")
    End Sub

    Public Sub Dispose()
        If m_DataAdapter IsNot Nothing Then
            m_DataAdapter.Dispose()
            m_DataAdapter = Nothing
        End If
        MyBase.Finalize()
    End Sub
End Class

''' <summary>
''' Wrapper for Scan keyed by ScanId, released by CloseDatabase along with the other wrappers.
''' </summary>
Public Class ClsScan
    Inherits ClsBase

    Public Sub New()
        MyBase.New("Scan", "ScanId")
    End Sub

    Public Sub Dispose()
        If m_DataAdapter IsNot Nothing Then
            m_DataAdapter.Dispose()
            m_DataAdapter = Nothing
        End If
        MyBase.Finalize()
    End Sub

End Class

''' <summary>
''' Wrapper for SeqExternal, keyed by SeqId like the Sequence table.
''' </summary>
Public Class ClsSeqExternal
    Inherits ClsBase

    Public Sub New()
        MyBase.New("SeqExternal", "SeqId")
    End Sub

    Public Sub Dispose()
        If m_DataAdapter IsNot Nothing Then
            m_DataAdapter.Dispose()
            m_DataAdapter = Nothing
        End If
        MyBase.Finalize()
    End Sub
End Class

''' <summary>
''' Wrapper for Sequence keyed by SeqId, the key that UpdateSequenceImages passes to UpdateDataRow
''' for each row.
''' </summary>
Public Class ClsSequence
    Inherits ClsBase

    Public Sub New()
        MyBase.New("Sequence", "SeqId")
    End Sub

    Public Sub Dispose()
        If m_DataAdapter IsNot Nothing Then
            m_DataAdapter.Dispose()
            m_DataAdapter = Nothing
        End If
        MyBase.Finalize()
    End Sub
End Class

''' <summary>
''' Wrapper for Signature keyed by SigId, released by CloseDatabase like the other wrappers.
''' </summary>
Public Class ClsSignature
    Inherits ClsBase

    Public Sub New()
        MyBase.New("Signature", "SigId")
    End Sub

    Public Sub Dispose()
        If m_DataAdapter IsNot Nothing Then
            m_DataAdapter.Dispose()
            m_DataAdapter = Nothing
        End If
        MyBase.Finalize()
    End Sub
End Class
