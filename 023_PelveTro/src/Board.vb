''' <summary>
''' The board step of the conversion: copies the chosen board's HBOARD.DBF record into the Board
''' table and gives the later steps the board's definition folder. HBOARD.DBF (in systemPath)
''' holds one record per board: ID, NAME, REV, UNIT, TOPNAME, BOTNAME and the INSTR memo; the
''' board's own files are in systemPath\BRD&lt;ID&gt;. Also holds InsertRecord, which the board,
''' button, sequence and component steps use to write a row.
''' </summary>
Module Board

    ''' <summary>
    ''' Finds the board named boardName with revision boardRev (both compared without trailing
    ''' spaces), sets boardID, inserts its Board row into cnnDatabase and sets boardPK. Returns the
    ''' board's definition folder, or "" when the board is not found or the file can't be opened;
    ''' DoAbort is then set.
    ''' </summary>
    Public Function LoadBoardDetails() As String
        Dim dbBoard As Integer
        Dim sInstructions As String
        Try
            ShowProgress(boardName.TrimEnd(), 1)
            dbBoard = OpenCodebase(systemPath & "\HBOARD.DBF")
            If dbBoard = 0 Then
                DoAbort = True
                Return ""
            End If

            Dim nBoardID As Integer = CodeBase.d4field(dbBoard, "ID")
            Dim nName As Integer = CodeBase.d4field(dbBoard, "NAME")
            Dim nRevision As Integer = CodeBase.d4field(dbBoard, "REV")
            Dim nUnit As Integer = CodeBase.d4field(dbBoard, "UNIT")
            Dim nTopName As Integer = CodeBase.d4field(dbBoard, "TOPNAME")
            Dim nBottomName As Integer = CodeBase.d4field(dbBoard, "BOTNAME")
            Dim nInstr As Integer = CodeBase.d4field(dbBoard, "INSTR")

            rc = CodeBase.d4top(dbBoard)
            Do While rc = 0
                If CodeBase.f4str(nName).TrimEnd() = boardName.TrimEnd() And CodeBase.f4str(nRevision).TrimEnd() = boardRev.TrimEnd() Then
                    boardID = CodeBase.f4str(nBoardID).Trim()
                    sInstructions = CodeBase.f4memoStr(nInstr).TrimEnd()

                    boardPK = InsertRecord("Board", "Name, Revision, Unit, TopName, BottomName, GoldDisk, UnitofMeasure, DataSource, BoardSystem, Instructions, ShowInstructions", _
                        New Object() {boardName.TrimEnd(), boardRev.TrimEnd(), CodeBase.f4str(nUnit).TrimEnd(), CodeBase.f4str(nTopName).TrimEnd(), _
                                      CodeBase.f4str(nBottomName).TrimEnd(), IIf(bGoldDiskMode, sPMDBFilePath, ""), "Mils", systemPath, _
                                      IIf(bAutomated Or bHBKMode, sPSystemName, systemName), sInstructions, sInstructions <> ""})
                    CloseCodebase(dbBoard)
                    Return systemPath & "\BRD" & boardID
                End If
                rc = CodeBase.d4skip(dbBoard, 1)
            Loop
            CloseCodebase(dbBoard)
            DisplayMessage("Board " & boardName.TrimEnd() & " " & boardRev.TrimEnd() & " not found.", MsgBoxStyle.Information, "Board")
            DoAbort = True
        Catch ex As Exception
            DisplayMessage(ex.Message, MsgBoxStyle.Information, "Board")
            DoAbort = True
            CloseCodebase(dbBoard)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Inserts one row into sTable on cnnDatabase, each value passed as a parameter in the order
    ''' of sFields, and returns the key the row received.
    ''' </summary>
    Public Function InsertRecord(ByVal sTable As String, ByVal sFields As String, ByVal aValues() As Object) As Integer
        Dim cmdInsert As New ADODB.Command
        Dim sMarks As String = ""
        cmdInsert.CommandType = CommandTypeEnum.adCmdText
        For Each oValue As Object In aValues
            sMarks = sMarks & IIf(sMarks = "", "?", ", ?")
            cmdInsert.Parameters.Append(cmdInsert.CreateParameter("", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 0, oValue))
        Next
        cmdInsert.CommandText = "INSERT INTO " & sTable & " (" & sFields & ") VALUES (" & sMarks & ")"
        cmdInsert.ActiveConnection = cnnDatabase
        cmdInsert.Execute()

        ' As in Pin.vb, @@identity gives the key of the insert just made on this connection.
        Dim cmdGetKey As New ADODB.Command
        cmdGetKey.CommandType = CommandTypeEnum.adCmdText
        cmdGetKey.CommandText = "SELECT @@identity as NewId FROM " & sTable
        cmdGetKey.ActiveConnection = cnnDatabase
        Dim rsKey As Recordset = cmdGetKey.Execute()
        InsertRecord = rsKey.Fields(0).Value
        rsKey.Close()
    End Function

End Module
