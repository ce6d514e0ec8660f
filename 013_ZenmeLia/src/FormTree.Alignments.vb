Imports HWVDB.HWVDBDatabase.HWVDBGlobal
Imports HWVDB.HWVDBDatabase
Imports HWVDBConvert
Imports TaltaRio.ProberGlobal
Imports DorrovelCamera.CameraGlobal
Imports DorrovelAlign
Imports DorrovelAppRTCASS.Global_Renamed
Imports DorrovelAppRTCASS.Display
Imports DorrovelAppRTCASS.Align_Renamed


Partial Public Class FormTree
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Gives back in dX and dY the centre of the box spanned by the chosen pins' coordinates,
    ''' halfway between the smallest and largest accepted value on each axis. Example: accepted X
    ''' values 12, 40 and 25 give min 12 and max 40, so dX = 12 + (40 - 12) / 2 = 26. X and Y are
    ''' boxed separately, and a coordinate of zero or less is never accepted. An axis with no
    ''' accepted value is returned as 0.
    ''' </summary>
    Private Sub GetComponentPinsCenter(ByVal drCompNet As DataRow, ByRef dX As Double, ByRef dY As Double, ByVal bDH As Boolean, Optional ByVal bDH1Pin As Boolean = False, Optional ByVal dX2 As Double = 0#, Optional ByVal dY2 As Double = 0#)
        Dim dXmax As Double
        Dim dXmin As Double
        Dim dYmax As Double
        Dim dYmin As Double
        Dim drSeq As DataRow = Nothing
        Dim dr As DataRow
        Dim d As Double
        Dim dt As DataTable
        Dim strQuery As String

        Try
            ' Init
            dXmax = Double.MinValue
            ' Min starts at Double.MaxValue and max at Double.MinValue so that the first accepted
            ' coordinate replaces both. If nothing is accepted, the max stays negative and the
            ' final guards leave the output at zero.
            dXmin = Double.MaxValue
            dYmax = Double.MinValue
            dYmin = Double.MaxValue

            ' The outputs are cleared before any branch, so every early exit leaves the caller
            ' with 0,0. That covers a null row, an "All" pin, no matching rows and an exception
            ' before the end.
            dX = 0
            dY = 0
            If Not drCompNet Is Nothing Then
                ' See if Sequence or Board
                g_Sequence.GetCurrentDataRow(drSeq)
                ' drSeq is the current sequence row. A "Components" sequence takes every pin of
                ' the component or net. Any other type picks one pin by number, from TopPin when
                ' Side is "Top" and from BottomPin for any other Side value.
                If ConvertToString(drSeq("Type")) = "Components" Then
                    ' The row may come from a joined query where the id column is named
                    ' "Components.CompNetId" rather than "CompNetId", so the table's columns
                    ' decide which name is read.
                    If Not drCompNet.Table.Columns.Contains("CompNetId") Then
                        strQuery = "SELECT * FROM Pins WHERE CompNetId = " & ConvertToString(drCompNet("Components.CompNetId"))
                    Else
                        strQuery = "SELECT * FROM Pins WHERE CompNetId = " & ConvertToString(drCompNet("CompNetId"))
                    End If
                ElseIf ConvertToString(drSeq("Side")) = "Top" Then
                    ' "All" builds no query, so the method returns before reading any pin and the
                    ' centre stays at 0,0.
                    If ConvertToString(drCompNet("TopPin")) = "All" Then
                        strQuery = ""
                    ElseIf Not drCompNet.Table.Columns.Contains("CompNetId") Then
                        strQuery = "SELECT * FROM Pins WHERE CompNetId = " & ConvertToString(drCompNet("Components.CompNetId")) & " AND PinNumber = " & ConvertToString(drCompNet("TopPin"))
                    Else
                        strQuery = "SELECT * FROM Pins WHERE CompNetId = " & ConvertToString(drCompNet("CompNetId")) & " AND PinNumber = " & ConvertToString(drCompNet("TopPin"))
                    End If
                Else
                    If ConvertToString(drCompNet("BottomPin")) = "All" Then
                        strQuery = ""
                    ElseIf Not drCompNet.Table.Columns.Contains("CompNetId") Then
                        strQuery = "SELECT * FROM Pins WHERE CompNetId = " & ConvertToString(drCompNet("Components.CompNetId")) & " AND PinNumber = " & ConvertToString(drCompNet("BottomPin"))
                    Else
                        strQuery = "SELECT * FROM Pins WHERE CompNetId = " & ConvertToString(drCompNet("CompNetId")) & " AND PinNumber = " & ConvertToString(drCompNet("BottomPin"))
                    End If
                End If
                ' An empty query is reached only through an "All" pin. It ends the method with the
                ' zero outputs set above.
                If strQuery = "" Then Exit Sub

                ' Without bDH1Pin, every returned pin feeds the box. With it, only a single-row
                ' result is used, and both of that pin's coordinate sets go into the box.
                If Not bDH1Pin Then
                    ' Pin enter data collection
                    dt = New DataTable
                    ' g_Pin.ExecuteQuery fills dt with the matching Pins rows, each carrying Z1X,
                    ' Z1Y, Z2X and Z2Y.
                    g_Pin.ExecuteQuery(strQuery, dt)
                    If Not dt Is Nothing Then
                        ' Loop for Max & Min
                        For Each dr In dt.Rows
                            ' Special set for double headed sequences and boards with two sides of images
                            If bDH Then
                                ' With bDH, each pin contributes either its Z1 or its Z2 pair,
                                ' chosen per pin by its Z1Signal flag. Pins with different flags
                                ' therefore mix both sets in one box.
                                If ConvertToBoolean(dr("Z1Signal")) Then
                                    d = ConvertToDouble(dr("Z1X"))
                                    ' Each axis is tested on its own, so a pin with a positive X
                                    ' but a zero Y still widens the X range.
                                    If d > 0 Then
                                        If d < dXmin Then dXmin = d
                                        If d > dXmax Then dXmax = d
                                    End If
                                    d = ConvertToDouble(dr("Z1Y"))
                                    If d > 0 Then
                                        If d < dYmin Then dYmin = d
                                        If d > dYmax Then dYmax = d
                                    End If
                                Else
                                    d = ConvertToDouble(dr("Z2X"))
                                    If d > 0 Then
                                        If d < dXmin Then dXmin = d
                                        If d > dXmax Then dXmax = d
                                    End If
                                    d = ConvertToDouble(dr("Z2Y"))
                                    If d > 0 Then
                                        If d < dYmin Then dYmin = d
                                        If d > dYmax Then dYmax = d
                                    End If
                                End If
                            Else
                                ' Without bDH only the Z1 pair is read, whatever the pin's
                                ' Z1Signal flag says.
                                d = ConvertToDouble(dr("Z1X"))
                                If d > 0 Then
                                    If d < dXmin Then dXmin = d
                                    If d > dXmax Then dXmax = d
                                End If
                                d = ConvertToDouble(dr("Z1Y"))
                                If d > 0 Then
                                    If d < dYmin Then dYmin = d
                                    If d > dYmax Then dYmax = d
                                End If
                            End If
                        Next

                        ' Both bounds must be positive, which holds only if at least one
                        ' coordinate was accepted on that axis; otherwise the output keeps its
                        ' zero.
                        If dXmax > 0 And dXmin > 0 Then dX = dXmin + ((dXmax - dXmin) / 2)
                        If dYmax > 0 And dYmin > 0 Then dY = dYmin + ((dYmax - dYmin) / 2)

                        ' Done with table
                        dt.Clear()
                        ' The table is released here, inside the branch, because the pin rows are
                        ' not needed after the centre is computed.
                        dt.Dispose()
                        dt = Nothing
                    End If
                Else
                    dt = New DataTable
                    g_Pin.ExecuteQuery(strQuery, dt)
                    If Not dt Is Nothing Then
                        ' Zero rows or more than one row leave the box empty, so the outputs stay
                        ' zero. For one row, Z1X 100 and Z2X 140 give dX = 120. If Z2X is 0, only
                        ' 100 is accepted and dX = 100.
                        If dt.Rows.Count = 1 Then
                            dr = dt.Rows(0)
                            d = ConvertToDouble(dr("Z1X"))
                            If d > 0 Then
                                If d < dXmin Then dXmin = d
                                If d > dXmax Then dXmax = d
                            End If
                            d = ConvertToDouble(dr("Z1Y"))
                            If d > 0 Then
                                If d < dYmin Then dYmin = d
                                If d > dYmax Then dYmax = d
                            End If
                            d = ConvertToDouble(dr("Z2X"))
                            If d > 0 Then
                                If d < dXmin Then dXmin = d
                                If d > dXmax Then dXmax = d
                            End If
                            d = ConvertToDouble(dr("Z2Y"))
                            If d > 0 Then
                                If d < dYmin Then dYmin = d
                                If d > dYmax Then dYmax = d
                            End If
                        End If
                        If dXmax > 0 And dXmin > 0 Then dX = dXmin + ((dXmax - dXmin) / 2)
                        If dYmax > 0 And dYmin > 0 Then dY = dYmin + ((dYmax - dYmin) / 2)

                        ' Done with table
                        dt.Clear()
                        dt.Dispose()
                        dt = Nothing
                    End If

                End If
            End If

        Catch ex As Exception
            ' The error is shown and not rethrown, so the caller receives whatever dX and dY held
            ' when it occurred.
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up one alignment point of the current sequence by name. The name is built as "Top" or
    ''' "Bottom", then "Z" when bZ is set, then the point number; for example top side, bZ set,
    ''' point 2 gives "TopZ2". All ByRef outputs are reset first, so a False result always leaves
    ''' zeros, False and a Nothing picture.
    ''' </summary>
    Public Function GetSequenceAlignments(ByVal bTopSide As Boolean, ByVal bZ As Boolean, ByVal iPoint As Integer, ByRef dX As Double, ByRef dY As Double, ByRef bmpBytes() As Byte, ByRef iROIX As Integer, ByRef iROIY As Integer, ByRef iScore As Integer, ByRef iMinimumContrast As Integer, ByRef bSubPixel As Boolean, ByVal bInMicrons As Boolean) As Boolean
        Dim clsAlignments As ClsBase = Nothing
        Dim dr As DataRow
        Dim drFound As DataRow = Nothing
        Dim dt As DataTable
        Dim strTest As String

        Try
            ' Init
            dX = 0
            dY = 0
            bmpBytes = Nothing
            iROIX = 0
            iROIY = 0
            iScore = 0
            iMinimumContrast = 0
            bSubPixel = False

            ' Get Table
            clsAlignments = New ClsBase(gDatabaseObject, "SequenceAlignments", "AlignId")
            If clsAlignments Is Nothing Then Return False
            dt = New DataTable
            ' Every alignment row of the current sequence is loaded, and the search by name is
            ' done in memory below.
            clsAlignments.ExecuteQuery("SELECT * FROM SequenceAlignments WHERE SeqId = " & g_Sequence.GetId, dt)
            If dt Is Nothing Then Return False
            ' A sequence with no alignment rows returns False with the reset outputs.
            If dt.Rows.Count < 1 Then Return False

            ' Loop for name
            If bTopSide Then
                strTest = "Top"
            Else
                strTest = "Bottom"
            End If
            If bZ Then
                strTest = strTest & "Z"
            End If
            strTest = strTest & iPoint.ToString
            ' The first row whose Name equals the built name wins. Any later row with the same
            ' name is ignored.
            For Each dr In dt.Rows
                Dim strName As String = ConvertToString(dr("Name"))
                If strName = strTest Then
                    drFound = dr
                    Exit For
                End If
            Next
            If Not drFound Is Nothing Then
                dX = ConvertToDouble(drFound("X"))
                dY = ConvertToDouble(drFound("Y"))
                ' When bInMicrons is set, the stored X and Y are passed to g_Dorrovel.ConvertUOM as
                ' microns and converted to the unit held in m_UnitOfMeasure. Otherwise they are
                ' returned as stored.
                If bInMicrons Then
                    dX = ConvertToDouble(g_Dorrovel.ConvertUOM(dX, "Microns", g_Dorrovel.m_UnitOfMeasure))
                    dY = ConvertToDouble(g_Dorrovel.ConvertUOM(dY, "Microns", g_Dorrovel.m_UnitOfMeasure))
                End If
                ' The Picture column is returned as raw bytes. ROIX, ROIY, Score, MinimumContrast
                ' and SubPixel are returned alongside it unchanged.
                bmpBytes = ConvertToByteArray(drFound("Picture"))
                iROIX = ConvertToInteger(drFound("ROIX"))
                iROIY = ConvertToInteger(drFound("ROIY"))
                iScore = ConvertToInteger(drFound("Score"))
                iMinimumContrast = ConvertToInteger(drFound("MinimumContrast"))
                bSubPixel = ConvertToBoolean(drFound("SubPixel"))
                Return True
            End If

        Catch ex As Exception
            DisplayException(ex)
        Finally
            If clsAlignments IsNot Nothing Then clsAlignments.Dispose(True, False)
        End Try
        ' Reached when no row matched or after an exception has been displayed.
        Return False
    End Function

    ''' <summary>
    ''' Writes one alignment point of the current sequence, updating its row when one matches and
    ''' inserting a new row otherwise. Matching here does not compare whole names as the lookup
    ''' does. It tests the first character for "T" or "B", the second-to-last character for "Z", and
    ''' the last character for the point number.
    ''' </summary>
    Public Function SetSequenceAlignments(ByVal bTopSide As Boolean, ByVal bZ As Boolean, ByVal iPoint As Integer, ByVal dX As Double, ByVal dY As Double, ByVal bmpBytes() As Byte, ByVal iROIX As Integer, ByVal iROIY As Integer, ByVal iScore As Integer, ByVal iMinimumContrast As Integer, ByVal bSubPixel As Boolean) As Boolean
        Dim clsAlignments As ClsBase = Nothing
        Dim dr As DataRow
        Dim drFound As DataRow = Nothing
        Dim dt As DataTable
        Dim str As String = ""
        Dim i As Integer
        Dim iColumnCount As Integer
        Dim lId As Integer
        Dim oArray(0) As Object

        Try
            ' Get Table
            clsAlignments = New ClsBase(gDatabaseObject, "SequenceAlignments", "AlignId")
            If clsAlignments Is Nothing Then Return False
            dt = New DataTable
            clsAlignments.ExecuteQuery("SELECT * FROM SequenceAlignments WHERE SeqId = " & g_Sequence.GetId, dt)
            ' An empty result is not an error here. No row is found, and the method goes on to
            ' insert a new one.
            If dt Is Nothing Then Return False

            ' Loop for name
            For Each dr In dt.Rows
                str = ConvertToString(dr("Name"))
                ' Val reads only the last character, so "TopZ3" gives 3. A last character that is
                ' not a digit gives 0.
                i = CInt(Val(str.Substring(str.Length - 1)))
                If bTopSide Then
                    ' Only the first letter decides the side, so any name starting with "T" counts
                    ' as top.
                    If str.Substring(0, 1) = "T" Then
                        If bZ Then
                            ' For "TopZ3" the second-to-last character is "Z", so it matches only
                            ' when bZ is set. For "Top3" it is "p", so it matches only when bZ is
                            ' clear. A name shorter than two characters throws here and ends in
                            ' the Catch.
                            If str.Substring(str.Length - 2, 1) = "Z" Then
                                If iPoint = i Then
                                    drFound = dr
                                    Exit For
                                End If
                            End If
                        Else
                            If str.Substring(str.Length - 2, 1) <> "Z" Then
                                If iPoint = i Then
                                    drFound = dr
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                Else
                    If str.Substring(0, 1) = "B" Then
                        If bZ Then
                            If str.Substring(str.Length - 2, 1) = "Z" Then
                                If iPoint = i Then
                                    drFound = dr
                                    Exit For
                                End If
                            End If
                        Else
                            If str.Substring(str.Length - 2, 1) <> "Z" Then
                                If iPoint = i Then
                                    drFound = dr
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                End If
            Next
            ' The matched row is edited in memory and written back whole through its AlignId.
            ' Columns not set here, such as SeqId and Name, keep their loaded values.
            If Not drFound Is Nothing Then
                drFound("X") = dX
                drFound("Y") = dY
                ' A Nothing picture is stored as DBNull, clearing any image previously saved for
                ' this point.
                If bmpBytes Is Nothing Then
                    drFound("Picture") = DBNull.Value
                Else
                    drFound("Picture") = bmpBytes
                End If

                drFound("ROIX") = iROIX
                drFound("ROIY") = iROIY
                drFound("Score") = iScore
                drFound("MinimumContrast") = iMinimumContrast
                drFound("SubPixel") = bSubPixel
                Return clsAlignments.UpdateDataRow(ConvertToString(drFound("AlignId")), drFound.ItemArray)
            Else
                ' Add the record
                If bTopSide Then
                    str = "Top"
                Else
                    str = "Bottom"
                End If
                If bZ Then
                    str = str & "Z"
                End If
                ' Values are placed by position, so slots 1 to 10 must follow the column order of
                ' SequenceAlignments. Slot 0 is left empty.
                clsAlignments.GetColumnCount(iColumnCount)
                ReDim oArray(iColumnCount)
                oArray(1) = g_Sequence.GetId
                str = str & iPoint.ToString
                oArray(2) = str
                oArray(3) = dX
                oArray(4) = dY
                If bmpBytes Is Nothing Then
                    oArray(5) = DBNull.Value
                Else
                    oArray(5) = bmpBytes
                End If
                oArray(6) = iROIX
                oArray(7) = iROIY
                oArray(8) = iScore
                oArray(9) = iMinimumContrast
                oArray(10) = bSubPixel
                ' The outcome of AddDataRow is the method's result. The new id written into lId is
                ' not passed back to the caller.
                Return clsAlignments.AddDataRow(oArray, lId)
            End If

        Catch ex As Exception
            ' Any exception, including one thrown by a malformed name during matching, is
            ' displayed and reported as False.
            DisplayException(ex)
            Return False
        Finally
            If clsAlignments IsNot Nothing Then clsAlignments.Dispose(True, False)
        End Try
    End Function

    ''' <summary>
    ''' Returns the instruction text of one stimulus of the current sequence. It joins
    ''' SequenceStimulusInstructions to SequenceStimuli on StimulusId and restricts the result to
    ''' the current SeqId and the given id. Only an exactly one-row result is decoded; otherwise, or
    ''' on error, an empty string is returned.
    ''' </summary>
    Public Function GetStimulusInstructions(ByVal iStumulusId As Integer) As String
        Dim sBinary() As Byte
        Dim clsInstructions As ClsBase
        Dim dt As DataTable = Nothing

        Try
            clsInstructions = New ClsBase(gDatabaseObject, "SequenceStimulusInstructions", "InstId")

            If clsInstructions IsNot Nothing Then
                ' SetDataTable runs the query inside the helper, and GetDataTable then hands the
                ' filled table back through dt.
                If clsInstructions.SetDataTable("SELECT * FROM SequenceStimulusInstructions, SequenceStimuli WHERE SeqId = " & g_Sequence.GetId() & " AND SequenceStimulusInstructions.StimulusId = SequenceStimuli.StimulusId AND SequenceStimuli.StimulusId = " & iStumulusId.ToString()) Then
                    If clsInstructions.GetDataTable(dt) Then
                        If dt IsNot Nothing Then
                            If dt.Rows.Count = 1 Then
                                sBinary = ConvertToByteArray(dt.Rows(0)("Instructions"))
                                ' Encoding.Unicode is UTF-16 little-endian, so every two stored
                                ' bytes become one character of the returned text.
                                Dim strInstructions As String = System.Text.Encoding.Unicode.GetString(sBinary)
                                clsInstructions.Dispose(True, False)
                                Return strInstructions
                            End If
                        End If
                    End If
                End If
                clsInstructions.Dispose(True, False)
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Reads the description and file of one stimulus of the current sequence by joining
    ''' SequenceStimuli to SequenceStimulusFiles on StimulusId. All outputs are reset first, and
    ''' True is returned only when the join gives exactly one row.
    ''' </summary>
    Public Function GetStimulusInfo(ByVal iStumulusId As Integer, ByRef iNumber As Integer, ByRef sName As String, ByRef sPath As String, ByRef bStored As Boolean, ByRef baFileData() As Byte) As Boolean
        Dim clsInstructions As ClsBase
        Dim dt As DataTable = Nothing

        Try
            iNumber = 0
            sName = ""
            sPath = ""
            bStored = False
            baFileData = Nothing

            clsInstructions = New ClsBase(gDatabaseObject, "SequenceInstructions", "InstId")

            If clsInstructions IsNot Nothing Then
                If clsInstructions.SetDataTable("SELECT * FROM SequenceStimuli, SequenceStimulusFiles WHERE SeqId = " & g_Sequence.GetId() & " AND SequenceStimulusFiles.StimulusId = " & iStumulusId.ToString() & " AND SequenceStimuli.StimulusId = SequenceStimulusFiles.StimulusId") Then
                    If clsInstructions.GetDataTable(dt) Then
                        If dt IsNot Nothing Then
                            If dt.Rows.Count = 1 Then
                                iNumber = ConvertToInteger(dt.Rows(0)("StimulusNumber"))
                                sName = ConvertToString(dt.Rows(0)("StimulusName"))
                                sPath = ConvertToString(dt.Rows(0)("SourcePath"))
                                ' Stored and FileData are read as found, so FileData is returned
                                ' even when Stored is False. The caller decides whether to use the
                                ' bytes or the SourcePath.
                                bStored = ConvertToBoolean(dt.Rows(0)("Stored"))
                                baFileData = ConvertToByteArray(dt.Rows(0)("FileData"))
                                clsInstructions.Dispose(True, False)
                                Return True
                            End If
                        End If
                    End If
                End If
                clsInstructions.Dispose(True, False)
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Loads the current board's instruction text, decoding the Instructions bytes as UTF-16.
    ''' sInstructions is not cleared at the start, so it keeps the caller's value whenever False is
    ''' returned. That happens when there is no row, more than one row, or an error.
    ''' </summary>
    Public Function GetBoardInstructions(ByRef sInstructions As String) As Boolean
        Dim sBinary() As Byte
        Dim bSuccess As Boolean
        Dim clsInstructions As ClsBase
        Dim dt As DataTable = Nothing

        Try
            bSuccess = False
            clsInstructions = New ClsBase(gDatabaseObject, "BoardInstructions", "InstId")

            If clsInstructions IsNot Nothing Then
                If clsInstructions.SetDataTable("SELECT * FROM BoardInstructions WHERE BoardId = " & g_Board.GetId()) Then
                    If clsInstructions.GetDataTable(dt) Then
                        If dt IsNot Nothing Then
                            ' BeginLoadData suspends notifications, index upkeep and constraints
                            ' on the table until the matching EndLoadData below. It brackets both
                            ' the read and the clearing of the table.
                            dt.BeginLoadData()
                            If dt.Rows.Count = 1 Then
                                sBinary = ConvertToByteArray(dt.Rows(0)("Instructions"))
                                sInstructions = System.Text.Encoding.Unicode.GetString(sBinary)
                                bSuccess = True
                            End If
                            ' The byte buffer and the table are emptied and released before the
                            ' helper is disposed, whether or not a row was read.
                            sBinary = New Byte() {}
                            dt.Clear()
                            dt.AcceptChanges()
                            dt.EndLoadData()
                            dt.Dispose()
                            dt = Nothing
                        End If
                    End If
                End If
                clsInstructions.Dispose(True, False)
            End If
            Return bSuccess

        Catch ex As Exception
            DisplayException(ex)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Stores the text as the current board's single BoardInstructions row, encoded as UTF-16 to
    ''' match the decoding when the instructions are loaded. No row present means an add, one row
    ''' means an update of that row, and more than one row means a message with nothing written and
    ''' False returned.
    ''' </summary>
    Public Function SaveBoardInstructions(ByRef sInstructions As String) As Boolean
        Dim sBinary() As Byte
        Dim bWritten As Boolean
        Dim bSuccess As Boolean
        Dim clsInstructions As ClsBase
        Dim dt As DataTable = Nothing
        Dim i As Integer
        Dim iColumnCount As Integer
        Dim oArray() As Object
        Dim lId As Integer

        Try
            bSuccess = False
            clsInstructions = New ClsBase(gDatabaseObject, "BoardInstructions", "InstId")

            If clsInstructions IsNot Nothing Then
                If clsInstructions.SetDataTable("SELECT * FROM BoardInstructions WHERE BoardId = " & g_Board.GetId()) Then
                    If clsInstructions.GetDataTable(dt) Then
                        If dt IsNot Nothing Then
                            ' Zero rows means this board has no instructions yet, so a new row is
                            ' added.
                            If dt.Rows.Count = 0 Then
                                ' Use Add Data Row
                                If Not clsInstructions.GetColumnCount(iColumnCount) Then
                                    DisplayMessage("Error Adding Instructions", MsgBoxStyle.OkOnly, "Board Instructions", True)
                                End If

                                ' Holder Array
                                ReDim oArray(iColumnCount - 1)

                                ' Now put data
                                oArray(1) = CInt(g_Board.GetId())
                                ' The holder has one slot per column. Slot 1 takes the board id
                                ' and slot 2 the text as UTF-16 bytes, for example "OK" becomes
                                ' four bytes. Slot 0 and any later slots stay Nothing, and the
                                ' positions must follow the BoardInstructions column order.
                                sBinary = System.Text.Encoding.Unicode.GetBytes(sInstructions)
                                oArray(2) = sBinary

                                ' Add flavor(values)
                                bWritten = clsInstructions.AddDataRow(oArray, lId)
                                If Not bWritten Then
                                    DisplayMessage("Error Adding Instructions", MsgBoxStyle.OkOnly, "Board Instructions", True)
                                End If

                                ' Clean up
                                For i = 0 To iColumnCount - 1
                                    ' The holder's slots are emptied once the row has been passed
                                    ' on.
                                    oArray(i) = Nothing
                                Next
                                oArray = New Object() {}
                                bSuccess = bWritten
                            End If

                            ' One existing row is replaced through its own InstId, so the board
                            ' keeps a single instructions record.
                            If dt.Rows.Count = 1 Then
                                ' Use Update Data Row
                                If Not clsInstructions.GetColumnCount(iColumnCount) Then
                                    DisplayMessage("Error Updating Instructions", MsgBoxStyle.OkOnly, "Board Instructions", True)
                                End If

                                ' Holder Array
                                ReDim oArray(iColumnCount - 1)

                                ' Now put data
                                oArray(1) = CInt(g_Board.GetId())
                                sBinary = System.Text.Encoding.Unicode.GetBytes(sInstructions)
                                oArray(2) = sBinary

                                ' Add flavor(values)
                                bWritten = clsInstructions.UpdateDataRow(ConvertToString(dt.Rows(0)("InstId")), oArray)
                                If Not bWritten Then
                                    DisplayMessage("Error Updating Instructions", MsgBoxStyle.OkOnly, "Board Instructions", True)
                                End If

                                ' Clean up
                                For i = 0 To iColumnCount - 1
                                    oArray(i) = Nothing
                                Next
                                oArray = New Object() {}
                                bSuccess = bWritten
                            End If

                            ' Duplicate rows are reported and not touched, and bSuccess stays
                            ' False so the caller sees a failure.
                            If dt.Rows.Count > 1 Then
                                DisplayMessage("Multiple Instructions Records", MsgBoxStyle.OkOnly, "Board Instructions", True)
                            End If
                            dt.Clear()
                            dt.Dispose()
                        End If
                    End If
                End If
                clsInstructions.Dispose(True, False)
            End If
            Return bSuccess

        Catch ex As Exception
            DisplayException(ex)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Loads the current sequence's instruction text from SequenceInstructions by SeqId, in the
    ''' same way as the board instructions. sInstructions keeps the caller's value unless exactly
    ''' one row is found.
    ''' </summary>
    Public Function GetSequenceInstructions(ByRef sInstructions As String) As Boolean
        Dim sBinary() As Byte
        Dim bSuccess As Boolean
        Dim clsInstructions As ClsBase
        Dim dt As DataTable = Nothing

        Try
            bSuccess = False
            clsInstructions = New ClsBase(gDatabaseObject, "SequenceInstructions", "InstId")

            If clsInstructions IsNot Nothing Then
                If clsInstructions.SetDataTable("SELECT * FROM SequenceInstructions WHERE SeqId = " & g_Sequence.GetId()) Then
                    If clsInstructions.GetDataTable(dt) Then
                        If dt IsNot Nothing Then
                            ' Notifications, index upkeep and constraints are suspended while the
                            ' single row is read and the table is cleared.
                            dt.BeginLoadData()
                            If dt.Rows.Count = 1 Then
                                sBinary = ConvertToByteArray(dt.Rows(0)("Instructions"))
                                sInstructions = System.Text.Encoding.Unicode.GetString(sBinary)
                                bSuccess = True
                            End If
                            sBinary = New Byte() {}
                            dt.Clear()
                            dt.AcceptChanges()
                            dt.EndLoadData()
                            dt.Dispose()
                            dt = Nothing
                        End If
                    End If
                End If
                clsInstructions.Dispose(True, False)
            End If
            Return bSuccess

        Catch ex As Exception
            DisplayException(ex)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Stores the text as the current sequence's single SequenceInstructions row, encoded as
    ''' UTF-16. No row means an add, one row means an update through its InstId, and more than one
    ''' row means a message with nothing written and False returned.
    ''' </summary>
    Public Function SaveSequenceInstructions(ByRef sInstructions As String) As Boolean
        Dim sBinary() As Byte
        Dim bWritten As Boolean
        Dim bSuccess As Boolean
        Dim clsInstructions As ClsBase
        Dim dt As DataTable = Nothing
        Dim i As Integer
        Dim iColumnCount As Integer
        Dim oArray() As Object
        Dim lId As Integer

        Try
            bSuccess = False
            clsInstructions = New ClsBase(gDatabaseObject, "SequenceInstructions", "InstId")

            If clsInstructions IsNot Nothing Then
                If clsInstructions.SetDataTable("SELECT * FROM SequenceInstructions WHERE SeqId = " & g_Sequence.GetId()) Then
                    If clsInstructions.GetDataTable(dt) Then
                        If dt IsNot Nothing Then
                            If dt.Rows.Count = 0 Then
                                ' Use Add Data Row
                                If Not clsInstructions.GetColumnCount(iColumnCount) Then
                                    DisplayMessage("Error Adding Instructions", MsgBoxStyle.OkOnly, "Sequence Instructions", True)
                                End If

                                ' Holder Array
                                ReDim oArray(iColumnCount - 1)

                                ' Now put data
                                oArray(1) = CInt(g_Sequence.GetId())
                                sBinary = System.Text.Encoding.Unicode.GetBytes(sInstructions)
                                oArray(2) = sBinary

                                ' Add flavor(values)
                                bWritten = clsInstructions.AddDataRow(oArray, lId)
                                If Not bWritten Then
                                    DisplayMessage("Error Adding Instructions", MsgBoxStyle.OkOnly, "Sequence Instructions", True)
                                End If

                                ' Clean up
                                For i = 0 To iColumnCount - 1
                                    oArray(i) = Nothing
                                Next
                                oArray = New Object() {}
                                bSuccess = bWritten
                            ElseIf dt.Rows.Count = 1 Then
                                ' Use Update Data Row
                                If Not clsInstructions.GetColumnCount(iColumnCount) Then
                                    DisplayMessage("Error Updating Instructions", MsgBoxStyle.OkOnly, "Sequence Instructions", True)
                                End If

                                ' Holder Array
                                ReDim oArray(iColumnCount - 1)

                                ' Now put data
                                oArray(1) = CInt(g_Sequence.GetId())
                                sBinary = System.Text.Encoding.Unicode.GetBytes(sInstructions)
                                oArray(2) = sBinary

                                ' Add flavor(values)
                                bWritten = clsInstructions.UpdateDataRow(ConvertToString(dt.Rows(0)("InstId")), oArray)
                                If Not bWritten Then
                                    DisplayMessage("Error Updating Instructions", MsgBoxStyle.OkOnly, "Sequence Instructions", True)
                                End If

                                ' Clean up
                                For i = 0 To iColumnCount - 1
                                    oArray(i) = Nothing
                                Next
                                oArray = New Object() {}
                                bSuccess = bWritten
                            End If

                            ' A sequence with several instruction rows is reported and left
                            ' unchanged, and bSuccess stays False so the caller sees a failure.
                            If dt.Rows.Count > 1 Then
                                DisplayMessage("Multiple Instructions Records", MsgBoxStyle.OkOnly, "Sequence Instructions", True)
                            End If
                            dt.Clear()
                            dt.Dispose()
                        End If
                    End If
                End If
                clsInstructions.Dispose(True, False)
            End If
            Return bSuccess

        Catch ex As Exception
            DisplayException(ex)
        End Try

        Return False
    End Function


End Class
