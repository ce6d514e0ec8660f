''' <summary>
''' The sequence step: each section of the legacy board becomes a Sequence row, and its components
''' are converted after it. HSECT.DBF in the board's definition folder holds one record per section:
''' ID (the section folder is SECT&lt;ID&gt;), NAME, SLOT (index into Slot), SIDE ("T" top, "B"
''' bottom), COMPSEQ (T for a component section, F for a net section) and the INSTR memo.
''' </summary>
Module Sequence

    Public Sub LoadSequences(ByVal sBoardDef As String)
        Dim dbSection As Integer
        Try
            If sBoardDef = "" Or DoAbort Then Exit Sub
            dbSection = OpenCodebase(sBoardDef & "\HSECT.DBF")
            If dbSection = 0 Then
                DoAbort = True
                Exit Sub
            End If

            Dim nID As Integer = CodeBase.d4field(dbSection, "ID")
            Dim nName As Integer = CodeBase.d4field(dbSection, "NAME")
            Dim nSlot As Integer = CodeBase.d4field(dbSection, "SLOT")
            Dim nSide As Integer = CodeBase.d4field(dbSection, "SIDE")
            Dim nCompSeq As Integer = CodeBase.d4field(dbSection, "COMPSEQ")
            Dim nInstr As Integer = CodeBase.d4field(dbSection, "INSTR")

            SequenceOrderNumber = 0
            rc = CodeBase.d4top(dbSection)
            Do While rc = 0 And Not DoAbort
                sectionID = CodeBase.f4str(nID).Trim()
                sectionName = CodeBase.f4str(nName).TrimEnd()
                ShowProgress(sectionName, 2)

                Dim sSlot As String = Slot(Math.Min(Math.Max(ConvertToInteger(CodeBase.f4str(nSlot)), 0), Slot.GetUpperBound(0)))
                Dim bComponents As Boolean = (CodeBase.f4str(nCompSeq) = "T")
                Dim sInstructions As String = CodeBase.f4memoStr(nInstr).TrimEnd()
                SequenceOrderNumber += 1

                sequencePK = InsertRecord("Sequence", "BoardId, Name, CompSeq, TopSide, Slot, OrderNumber, ShowInstruction, Instructions", _
                    New Object() {boardPK, sectionName, bComponents, CodeBase.f4str(nSide).Trim() <> "B", sSlot, SequenceOrderNumber, sInstructions <> "", sInstructions})

                ' Z positions of a prober board are converted with the offsets of the slot.
                gdZMax = 0
                If gbProber Then
                    If Not GetProberSettings(sSlot, gdZOffset, gdZNewOffset, gdZMax) Then gdZMax = 0
                End If

                Component.LoadComponents(sSlot, bComponents, boardName.TrimEnd() & ": " & sectionName)
                rc = CodeBase.d4skip(dbSection, 1)
            Loop
            CloseCodebase(dbSection)
        Catch ex As Exception
            DisplayMessage(sectionName & ": " & ex.Message, MsgBoxStyle.Information, "Sequence")
            DoAbort = True
            CloseCodebase(dbSection)
        End Try
    End Sub

End Module
