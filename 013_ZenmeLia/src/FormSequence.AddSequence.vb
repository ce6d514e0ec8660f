#Region " Imports "

Imports HWVDBDatabase.ClsBase

#End Region

Partial Public Class FormSequence
    Inherits System.Windows.Forms.Form

#Region "Add Sequence"
    'add sequence
    Private Function AddSequence() As Long
        Dim dsBaseStim As ClsBase
        Dim dsBaseStimFile As ClsBase
        Dim dsBaseInst As ClsBase
        Dim dsBasePict As ClsBase
        Dim dsBaseExt As ClsBase
        Dim drStim As DataRow
        Dim drPict As DataRow
        Dim drExt As DataRow
        Dim dt As DataTable = Nothing
        Dim dtStim As DataTable = Nothing
        Dim dtStimFile As DataTable = Nothing
        Dim dtInst As DataTable = Nothing
        Dim dtPict As DataTable = Nothing
        Dim dtExt As DataTable = Nothing

        ' New Integer(8) gives indexes 0 to 8, so stimulus numbers 1 to 8 index aStimId directly
        ' and slot 0 is not used. A slot still at 0 means no stimulus row was written for that
        ' number, and the second stimulus loop then writes no files or instructions for it.
        Dim aStimId() As Integer = New Integer(8) {}

        Dim i As Integer
        Dim lITemp As Integer
        ' nNewStimulusId receives the key that GetLastInsertedKey reports after a new stimulus row
        ' is inserted. It is copied into aStimId for that stimulus number.
        Dim nNewStimulusId As Integer

        Dim nStimId As Integer
        Dim nStimulusId As Integer
        ' aValues is reused in turn as the row array for Sequences, SequenceStimuli,
        ' SequencePictures and SequenceExternals. Each use resizes it to that table's column
        ' count, so a slot index always means a column position in the table being written.
        Dim aValues() As Object
        Dim aValuesS() As Object
        ' bytes carries the UTF-16 encoded stimulus instructions, and the stored board image, into
        ' the row array for the table being written.
        Dim bytes As Byte()

        ' These two flags become True only when an existing SequencePictures row for that side is
        ' updated successfully. Once a flag is True, the later insert step for that side is
        ' skipped.
        Dim bTopImagePresent As Boolean = False
        Dim bBottomImagePresent As Boolean = False
        ' abInstructionUpdated(4) has indexes 0 to 4 and is indexed by external number 1 to 4. A
        ' slot turns True once an existing SequenceExternals row for that device was updated. The
        ' insert loop at the end adds rows only for devices whose slot is still False.
        Dim abInstructionUpdated(4) As Boolean
        ' sDefaults holds the tab-separated general defaults. Throughout the method, rich text is
        ' read from the DevExpress RichEdit controls (Document.RtfText) when there are at least 24
        ' fields and index 23 is exactly "True". Otherwise it comes from the WinForms RichTextBox
        ' controls (Rtf). With fewer fields, for example 20, AndAlso stops before the index, so no
        ' IndexOutOfRange occurs.
        Dim sDefaults() As String
        Dim bStimulusFound As Boolean
        Dim strTsql As String

        ' These four values hold one stimulus's name, instruction RTF, path text and store flag.
        ' They are refilled from the form for each stimulus number 1 to 8 in the second stimulus
        ' loop.
        Dim strStimulusName As String
        Dim rtfStimulusInstructions As String
        Dim strStimulusPath As String
        Dim bStimulusStore As Boolean

        Dim strMessage As String

        ' nExternal is first the ExternalNumber read from an existing row. It is then reused as
        ' the 1 to 4 loop counter for the inserts.
        Dim nExternal As Integer
        ' nCurrentSequence is the SeqId against which every child row below is written. Edit mode
        ' parses it from txtSeqId, and add mode receives it from AddDataRow.
        Dim nCurrentSequence As Integer

        ' Any exception from the database wrappers or the form controls goes to the Catch. The
        ' Catch shows the exception and lets the function end without a Return, so the caller
        ' receives 0, the same result as declining the external-settings prompt.
        Try
            'Get default gib
            sDefaults = Split(g_Defaults.GetGeneralDefaults(), vbTab)

            Dim nSCount As Integer
            ' GetColumnCount returns the Sequences column count through its ByRef argument, and
            ' aValues gets one slot per column. A 25-column table gives indexes 0 to 24, exactly
            ' the slots filled below. A table with fewer columns would make those assignments
            ' throw into the Catch.
            g_Sequence.GetColumnCount(nSCount)
            ReDim aValues(nSCount - 1)

            Dim nECount As Integer
            ' aValuesS is sized here from g_SeqExternal. Every block below resizes it from its own
            ' table's column count before writing, so this first size is not what the instruction
            ' rows use.
            g_SeqExternal.GetColumnCount(nECount)
            ReDim aValuesS(nECount - 1)

            ' Slots map one to one onto Sequences columns in table order. Slot 0 stays Nothing and
            ' slot 1 always gets the constant 1. Checkbox slots carry Booleans, text and combo
            ' slots carry their raw strings, and only the order number is converted.
            aValues(0) = Nothing
            aValues(1) = 1
            aValues(2) = Me.txtName.Text
            aValues(3) = Me.cboType.Text
            aValues(4) = Me.cboSlot.Text
            aValues(5) = Me.cboSide.Text
            aValues(6) = Me.chkZHome.Checked
            aValues(7) = Me.cboPriority.Text
            aValues(8) = Me.chkStopOnFailed.Checked
            aValues(9) = Me.chkStoreAscii.Checked
            aValues(10) = Me.txtFile.Text
            aValues(11) = Me.cboLevel.Text
            aValues(12) = Me.chkStorePassed.Checked
            aValues(13) = Me.txtUpTZ.Text
            aValues(14) = Me.txtDownTZ.Text
            aValues(15) = Me.txtUpBZ.Text
            aValues(16) = Me.txtDownBZ.Text
            aValues(17) = Me.chkShowIns.Checked
            ' ConvertToInteger turns the order-number text into an Integer for the row. This
            ' stored value is separate from m_OrderNumber, which only drives the renumbering in
            ' add mode.
            aValues(18) = ConvertToInteger(Me.txtOrderNumber.Text)
            aValues(19) = Me.chkTracker.Checked
            ' Slots 20 to 23 hold the four external checkboxes. The SequenceExternals rows later
            ' in the method are written for all four devices whatever these flags say.
            aValues(20) = chkExternal1.Checked
            aValues(21) = chkExternal2.Checked
            aValues(22) = chkExternal3.Checked
            aValues(23) = chkExternal4.Checked
            aValues(24) = chkTHP.Checked

            'If in edit, update record
            If m_forEdit Then
                'if any external settings have been changed, then delete all sequence scans
                If (CheckForExternalChanges()) Then
                    ' CheckForExternalChanges reported a change, so the user must confirm before
                    ' anything is written. No returns 0 with the database untouched. Yes calls
                    ' g_Dorrovel.DeleteSignatures(True) first and then continues with the save.
                    strMessage = "External settings have been changed, to keep the settings All sequence scans will be deleted)?"
                    If (DisplayMessage(strMessage, MsgBoxStyle.YesNo) = MsgBoxResult.No) Then
                        Return 0
                    Else
                        g_Dorrovel.DeleteSignatures(True)
                    End If
                End If
                ' UpdateDataRow rewrites the Sequences row keyed by the txtSeqId text with every
                ' slot of aValues. Only when this succeeds is the sequence instruction row read
                ' and written.
                If g_Sequence.UpdateDataRow(Me.txtSeqId.Text, aValues) Then


                    ' StringToLong parses the same id text, so the instruction, stimulus, picture
                    ' and external queries below filter on this sequence.
                    nCurrentSequence = StringToLong(Me.txtSeqId.Text)

                    ' A fresh ClsBase bound to SequenceInstructions with InstId as key.
                    ' SetDataTable below limits its rows to this sequence.
                    dsBaseInst = New ClsBase(gDatabaseObject, "SequenceInstructions", "InstId")
                    If Not dsBaseInst Is Nothing Then
                        If dsBaseInst.SetDataTable("SELECT * FROM SequenceInstructions WHERE SeqId = " & ConvertToString(nCurrentSequence)) Then
                            ' GetDataTable hands back the filtered rows in dt. The row count is
                            ' the only thing used to choose between update and insert.
                            If dsBaseInst.GetDataTable(dt) Then
                                If Not dt Is Nothing Then
                                    ' Exactly one existing instruction row is updated in place
                                    ' through its InstId. Zero rows, or more than one, fall to the
                                    ' Else branch and insert a new row.
                                    If dt.Rows.Count = 1 Then
                                        If Not dsBaseInst.GetColumnCount(nECount) Then
                                            DisplayMessage("Error Updating Instructions", , "Add Sequence")
                                        End If
                                        ' The array is sized to the SequenceInstructions column
                                        ' count. Slot 1 takes the SeqId and slot 2 the instruction
                                        ' bytes, while every other slot stays Nothing.
                                        ReDim aValuesS(nECount - 1)
                                        aValuesS(1) = nCurrentSequence
                                        If (sDefaults.Length >= 24) AndAlso (sDefaults(23) = "True") Then
                                            ' Encoding.Unicode is UTF-16 little-endian at two
                                            ' bytes per character. A 500-character RTF string is
                                            ' stored as 1000 bytes, so any reader of this column
                                            ' must decode with the same encoding.
                                            aValuesS(2) = System.Text.Encoding.Unicode.GetBytes(Me.recInstructions.Document.RtfText)
                                        Else
                                            aValuesS(2) = System.Text.Encoding.Unicode.GetBytes(Me.rtbInstructions.Rtf)
                                        End If
                                        ' ConvertToString turns the InstId of the single found row
                                        ' into the key text that UpdateDataRow takes.
                                        If Not dsBaseInst.UpdateDataRow(ConvertToString(dt.Rows(0)("InstId")), aValuesS) Then
                                            DisplayMessage("Error Updating Instructions", , "Add Sequence")
                                        End If
                                        ' Every slot is set to Nothing and ReDim to -1 leaves an
                                        ' empty array. The next block then sizes it for its own
                                        ' table with no value carried over.
                                        For i = 0 To (nECount - 1)
                                            aValuesS(i) = Nothing
                                        Next
                                        ReDim aValuesS(-1)

                                    Else
                                        If Not dsBaseInst.GetColumnCount(nECount) Then
                                            DisplayMessage("Error Adding Instructions", , "Add Sequence")
                                        End If
                                        ReDim aValuesS(nECount - 1)
                                        ' The insert uses the same layout as the update: SeqId in
                                        ' slot 1 and instruction bytes in slot 2.
                                        aValuesS(1) = nCurrentSequence
                                        If (sDefaults.Length >= 24) AndAlso (sDefaults(23) = "True") Then
                                            aValuesS(2) = System.Text.Encoding.Unicode.GetBytes(Me.recInstructions.Document.RtfText)
                                        Else
                                            aValuesS(2) = System.Text.Encoding.Unicode.GetBytes(Me.rtbInstructions.Rtf)
                                        End If
                                        ' AddDataRow inserts the instruction row and reports its
                                        ' new key through lITemp.
                                        If Not dsBaseInst.AddDataRow(aValuesS, lITemp) Then
                                            DisplayMessage("Error Adding Instructions", , "Add Sequence")
                                        End If
                                        For i = 0 To (nECount - 1)
                                            aValuesS(i) = Nothing
                                        Next
                                        ReDim aValuesS(-1)
                                    End If
                                End If
                            End If
                        End If
                        ' Dispose(True) releases this SequenceInstructions wrapper. The add path
                        ' builds its own.
                        dsBaseInst.Dispose(True)
                    End If
                Else
                    ' The Sequences update failed. The message is shown and no sequence
                    ' instructions are written.
                    DisplayMessage("Error Adding Sequence", , "Add Sequence")
                    Return 0
                End If
            Else
                'Update the order number, if necessary
                If m_OrderNumber > 0 Then
                    ' This shifts every sequence at or after m_OrderNumber down by one position.
                    ' With m_OrderNumber 3 and existing orders 1, 2, 3, 4, the result is 1, 2, 4,
                    ' 5, which frees position 3 before the new row is added. Orders below 3 keep
                    ' their numbers.
                    strTsql = "UPDATE Sequences SET OrderNumber = OrderNumber + 1 WHERE OrderNumber >= " & ConvertToString(m_OrderNumber)
                    g_Sequence.ExecuteNonQuery(strTsql)
                    ' Resetting to 0 keeps a later save from this form from shifting the orders a
                    ' second time.
                    m_OrderNumber = 0
                    'requery table, to make sure the changes were not missed
                    strTsql = "SELECT * FROM Sequences"
                    ' ExecuteNonQuery wrote the shifted order numbers straight to the database.
                    ' Reloading all of Sequences into g_Sequence makes its table reflect them
                    ' before AddDataRow adds the new row.
                    g_Sequence.SetDataTable(strTsql)
                End If
                ' AddDataRow inserts the new sequence and reports its key through
                ' nCurrentSequence. That key then links the instructions, stimuli, pictures and
                ' externals. A new sequence has no instruction row yet, so one is inserted without
                ' any lookup.
                If g_Sequence.AddDataRow(aValues, nCurrentSequence) Then

                    dsBaseInst = New ClsBase(gDatabaseObject, "SequenceInstructions", "InstId")
                    If Not dsBaseInst Is Nothing Then
                        If Not dsBaseInst.GetColumnCount(nECount) Then
                            DisplayMessage("Error Adding Instructions", , "Add Sequence")
                        End If
                        ' The instruction row layout matches the edit path: SeqId in slot 1 and
                        ' UTF-16 instruction bytes in slot 2. Which editor supplies the RTF
                        ' follows the same sDefaults rule.
                        ReDim aValuesS(nECount - 1)
                        aValuesS(1) = nCurrentSequence
                        If (sDefaults.Length >= 24) AndAlso (sDefaults(23) = "True") Then
                            aValuesS(2) = System.Text.Encoding.Unicode.GetBytes(Me.recInstructions.Document.RtfText)
                        Else
                            aValuesS(2) = System.Text.Encoding.Unicode.GetBytes(Me.rtbInstructions.Rtf)
                        End If
                        If Not dsBaseInst.AddDataRow(aValuesS, lITemp) Then
                            DisplayMessage("Error Adding Instructions", , "Add Sequence")
                        End If
                        For i = 0 To (nECount - 1)
                            aValuesS(i) = Nothing
                        Next
                        ReDim aValuesS(-1)
                        ' The wrapper is disposed once the single instruction row has been
                        ' written.
                        dsBaseInst.Dispose(True)
                    End If
                Else
                    ' The sequence insert failed. The message is shown and no instruction row is
                    ' written.
                    DisplayMessage("Error Adding Sequence", , "Add Sequence")
                    Return 0
                End If
            End If

            'Add a stimulus Record
            dsBaseStim = New ClsBase(gDatabaseObject, "SequenceStimuli", "StimulusId")
            ' This runs in both modes, after the sequence row exists, because every stimulus row
            ' needs nCurrentSequence.
            If Not dsBaseStim Is Nothing Then
                ' The filtered rows are ordered by StimulusNumber. The loop below matches rows by
                ' number, not by position.
                If dsBaseStim.SetDataTable("SELECT * FROM SequenceStimuli WHERE SeqId = " & nCurrentSequence.ToString & " ORDER BY StimulusNumber") Then
                    If dsBaseStim.GetDataTable(dtStim) Then
                        If Not dtStim Is Nothing Then

                            'Stimulus names
                            'We have a limit of 8 stimulus
                            'Currently, I do not add the ability to delete stimulus
                            'So sequence find the next stimulus not entered yet.
                            For nStimId = 1 To 8
                                ' bStimulusFound records whether any existing row carried this
                                ' stimulus number during the scan below.
                                bStimulusFound = False

                                ' The Select maps stimulus numbers 1 to 8 onto txtStimulusName1 to
                                ' txtStimulusName8.
                                Select Case nStimId
                                    Case 1
                                        strStimulusName = txtStimulusName1.Text
                                    Case 2
                                        strStimulusName = txtStimulusName2.Text
                                    Case 3
                                        strStimulusName = txtStimulusName3.Text
                                    Case 4
                                        strStimulusName = txtStimulusName4.Text
                                    Case 5
                                        strStimulusName = txtStimulusName5.Text
                                    Case 6
                                        strStimulusName = txtStimulusName6.Text
                                    Case 7
                                        strStimulusName = txtStimulusName7.Text
                                    Case 8
                                        strStimulusName = txtStimulusName8.Text
                                    Case Else
                                        strStimulusName = ""
                                End Select

                                ' Every existing row is checked against each number, so 8 numbers
                                ' against n rows means 8 times n comparisons. A matching row is
                                ' rewritten with the current name, even when that name box is now
                                ' empty, because this method deletes no stimulus rows.
                                For Each drStim In dtStim.Rows
                                    If nStimId = ConvertToInteger(drStim.Item("StimulusNumber")) Then
                                        bStimulusFound = True
                                        If Not dsBaseStim.GetColumnCount(nECount) Then
                                            DisplayMessage("Error Updating Stimulus", , "Add Sequence")
                                        End If
                                        ' The stimulus row array is sized to the SequenceStimuli
                                        ' column count. Slot 1 is the SeqId, slot 2 the stimulus
                                        ' number and slot 3 the name, with the rest left Nothing.
                                        ReDim aValues(nECount - 1)

                                        ' The existing StimulusId is both the key for
                                        ' UpdateDataRow and the value recorded in aStimId.
                                        nStimulusId = ConvertToInteger(drStim.Item("StimulusId"))
                                        aValues(1) = nCurrentSequence
                                        aValues(2) = nStimId
                                        aValues(3) = strStimulusName

                                        ' On success, the StimulusId recorded for this number
                                        ' enables its files and instructions step. A failed update
                                        ' leaves the slot at 0, so that step skips it.
                                        If dsBaseStim.UpdateDataRow(nStimulusId.ToString, aValues) Then
                                            aStimId(nStimId) = nStimulusId
                                        Else
                                            DisplayMessage("Error Updating Stimulus", , "Add Sequence")
                                        End If
                                        For i = 0 To (nECount - 1)
                                            aValues(i) = Nothing
                                        Next
                                        ReDim aValues(-1)
                                    End If
                                Next
                                ' A number without a row gets a new one only when its name box is
                                ' not empty. For a new sequence with names only in boxes 1, 2 and
                                ' 5, three rows numbered 1, 2 and 5 are inserted. Numbers 3, 4, 6,
                                ' 7 and 8 keep aStimId at 0 and get no files or instructions.
                                If (Not bStimulusFound) Then
                                    If (strStimulusName <> "") Then
                                        If Not dsBaseStim.GetColumnCount(nECount) Then
                                            DisplayMessage("Error Adding Instructions", , "Add Sequence")
                                        End If
                                        ReDim aValues(nECount - 1)

                                        aValues(1) = nCurrentSequence
                                        aValues(2) = nStimId
                                        aValues(3) = strStimulusName

                                        ' The inserted row uses the same layout as an update:
                                        ' SeqId, stimulus number and name in slots 1 to 3.
                                        If Not dsBaseStim.AddDataRow(aValues, lITemp) Then
                                            DisplayMessage("Error Adding Stimulus", , "Add Sequence")
                                        End If
                                        ' The new key is fetched with GetLastInsertedKey and
                                        ' stored for this number. This lets the next loop attach
                                        ' files and instructions to the stimulus just inserted.
                                        If Not dsBaseStim.GetLastInsertedKey(nNewStimulusId) Then
                                            DisplayMessage("Error Adding Stimulus", , "Add Sequence")
                                        End If
                                        aStimId(nStimId) = nNewStimulusId
                                        For i = 0 To (nECount - 1)
                                            aValues(i) = Nothing
                                        Next
                                        ReDim aValues(-1)
                                    End If
                                End If

                            Next
                        End If
                    End If
                End If
                ' The stimulus wrapper is disposed only after all eight numbers are handled, so
                ' every lookup runs against the rows loaded by the single query above.
                dsBaseStim.Dispose(True)
            End If

            'Get all stimulus instuction data
            For nStimId = 1 To 8
                bStimulusFound = False

                ' For each number this gathers the name, the instruction RTF (chosen by the same
                ' sDefaults rule), the path text and the store checkbox. For stimulus 3 it reads
                ' recStimulusInstructions3 or rtbStimulusInstructions3, txtStimulusPath3 and
                ' chkStimulusStore3.
                Select Case nStimId
                    Case 1
                        strStimulusName = txtStimulusName1.Text
                        If (sDefaults.Length >= 24) AndAlso (sDefaults(23) = "True") Then
                            rtfStimulusInstructions = recStimulusInstructions1.Document.RtfText
                        Else
                            rtfStimulusInstructions = rtbStimulusInstructions1.Rtf
                        End If
                        strStimulusPath = txtStimulusPath1.Text
                        bStimulusStore = chkStimulusStore1.Checked
                    Case 2
                        strStimulusName = txtStimulusName2.Text
                        If (sDefaults.Length >= 24) AndAlso (sDefaults(23) = "True") Then
                            rtfStimulusInstructions = recStimulusInstructions2.Document.RtfText
                        Else
                            rtfStimulusInstructions = rtbStimulusInstructions2.Rtf
                        End If
                        strStimulusPath = txtStimulusPath2.Text
                        bStimulusStore = chkStimulusStore2.Checked
                    Case 3
                        strStimulusName = txtStimulusName3.Text
                        If (sDefaults.Length >= 24) AndAlso (sDefaults(23) = "True") Then
                            rtfStimulusInstructions = recStimulusInstructions3.Document.RtfText
                        Else
                            rtfStimulusInstructions = rtbStimulusInstructions3.Rtf
                        End If
                        strStimulusPath = txtStimulusPath3.Text
                        bStimulusStore = chkStimulusStore3.Checked
                    Case 4
                        strStimulusName = txtStimulusName4.Text
                        If (sDefaults.Length >= 24) AndAlso (sDefaults(23) = "True") Then
                            rtfStimulusInstructions = recStimulusInstructions4.Document.RtfText
                        Else
                            rtfStimulusInstructions = rtbStimulusInstructions4.Rtf
                        End If
                        strStimulusPath = txtStimulusPath4.Text
                        bStimulusStore = chkStimulusStore4.Checked
                    Case 5
                        strStimulusName = txtStimulusName5.Text
                        If (sDefaults.Length >= 24) AndAlso (sDefaults(23) = "True") Then
                            rtfStimulusInstructions = recStimulusInstructions5.Document.RtfText
                        Else
                            rtfStimulusInstructions = rtbStimulusInstructions5.Rtf
                        End If
                        strStimulusPath = txtStimulusPath5.Text
                        bStimulusStore = chkStimulusStore5.Checked
                    Case 6
                        strStimulusName = txtStimulusName6.Text
                        If (sDefaults.Length >= 24) AndAlso (sDefaults(23) = "True") Then
                            rtfStimulusInstructions = recStimulusInstructions6.Document.RtfText
                        Else
                            rtfStimulusInstructions = rtbStimulusInstructions6.Rtf
                        End If
                        strStimulusPath = txtStimulusPath6.Text
                        bStimulusStore = chkStimulusStore6.Checked
                    Case 7
                        strStimulusName = txtStimulusName7.Text
                        If (sDefaults.Length >= 24) AndAlso (sDefaults(23) = "True") Then
                            rtfStimulusInstructions = recStimulusInstructions7.Document.RtfText
                        Else
                            rtfStimulusInstructions = rtbStimulusInstructions7.Rtf
                        End If
                        strStimulusPath = txtStimulusPath7.Text
                        bStimulusStore = chkStimulusStore7.Checked
                    Case 8
                        strStimulusName = txtStimulusName8.Text
                        If (sDefaults.Length >= 24) AndAlso (sDefaults(23) = "True") Then
                            rtfStimulusInstructions = recStimulusInstructions8.Document.RtfText
                        Else
                            rtfStimulusInstructions = rtbStimulusInstructions8.Rtf
                        End If
                        strStimulusPath = txtStimulusPath8.Text
                        bStimulusStore = chkStimulusStore8.Checked
                    Case Else
                        strStimulusName = "" : rtfStimulusInstructions = "" : strStimulusPath = "" : bStimulusStore = False
                End Select
                ' Only numbers with a recorded StimulusId above 0 get file and instruction rows.
                ' This depends on the previous loop having already filled aStimId.
                nStimulusId = aStimId(nStimId)
                'Update the various stimulus tables
                If (nStimulusId > 0) Then

                    ' A ClsBase bound to SequenceStimulusFiles with FileId as key, filtered below
                    ' to this one stimulus.
                    dsBaseStimFile = New ClsBase(gDatabaseObject, "SequenceStimulusFiles", "FileId")
                    If Not dsBaseStimFile Is Nothing Then
                        If dsBaseStimFile.SetDataTable("SELECT * FROM SequenceStimulusFiles WHERE StimulusId = " & nStimulusId.ToString) Then
                            If dsBaseStimFile.GetDataTable(dtStimFile) Then
                                If Not dtStimFile Is Nothing Then
                                    If Not dsBaseStimFile.GetColumnCount(nECount) Then
                                        DisplayMessage("Error Updating Stimulus", , "Add Sequence")
                                    End If
                                    ' The array is sized to the SequenceStimulusFiles column count
                                    ' before the update-or-insert choice. Both branches use the
                                    ' same slots.
                                    ReDim aValuesS(nECount - 1)
                                    ' Exactly one file row for this stimulus leads to an update.
                                    ' Any other count inserts a new file row.
                                    If dtStimFile.Rows.Count = 1 Then

                                        ' Slot 1 takes the StimulusId, slot 2 the path text and
                                        ' slot 4 the store checkbox. Slot 3 and all later slots
                                        ' stay Nothing.
                                        aValuesS(1) = nStimulusId
                                        aValuesS(2) = strStimulusPath
                                        aValuesS(4) = bStimulusStore
                                        If Not dsBaseStimFile.UpdateDataRow(ConvertToString(dtStimFile.Rows(0)("FileId")), aValuesS) Then
                                            DisplayMessage("Error Updating Stimulus File", , "Add Sequence")
                                        End If
                                    Else
                                        aValuesS(1) = nStimulusId
                                        aValuesS(2) = strStimulusPath
                                        aValuesS(4) = bStimulusStore
                                        If Not dsBaseStimFile.AddDataRow(aValuesS, lITemp) Then
                                            DisplayMessage("Error Adding Stimulus", , "Add Sequence")
                                        End If
                                    End If
                                    ' The file row array is cleared and emptied, so the
                                    ' instruction row for the same stimulus starts from its own
                                    ' column count.
                                    For i = 0 To (nECount - 1)
                                        aValuesS(i) = Nothing
                                    Next
                                    ReDim aValuesS(-1)
                                End If
                            End If
                        End If
                        ' The files wrapper is released before dsBaseInst is reused for the
                        ' instruction table of the same stimulus.
                        dsBaseStimFile.Dispose(True)
                        ' dsBaseInst is reused here for SequenceStimulusInstructions, keyed by
                        ' InstId and filtered to this stimulus.
                        dsBaseInst = New ClsBase(gDatabaseObject, "SequenceStimulusInstructions", "InstId")
                        If Not dsBaseInst Is Nothing Then
                            If dsBaseInst.SetDataTable("SELECT * FROM SequenceStimulusInstructions WHERE StimulusId = " & nStimulusId.ToString) Then
                                If dsBaseInst.GetDataTable(dtInst) Then
                                    If Not dtInst Is Nothing Then
                                        If Not dsBaseInst.GetColumnCount(nECount) Then
                                            DisplayMessage("Error Updating Instructions", , "Add Sequence")
                                        End If
                                        ReDim aValuesS(nECount - 1)
                                        ' The same one-row rule applies: a single instruction row
                                        ' is updated through its InstId, and any other count adds
                                        ' a new row.
                                        If dtInst.Rows.Count = 1 Then
                                            ' The query filtered on StimulusId, so the value read
                                            ' back from the found row equals nStimulusId.
                                            aValuesS(1) = ConvertToInteger(dtInst.Rows(0)("StimulusId"))
                                            ' The stimulus instructions are stored as UTF-16 bytes
                                            ' like the sequence instructions, so 300 characters of
                                            ' RTF become 600 bytes.
                                            bytes = System.Text.Encoding.Unicode.GetBytes(rtfStimulusInstructions)
                                            aValuesS(2) = bytes
                                            If Not dsBaseInst.UpdateDataRow(ConvertToString(dtInst.Rows(0)("InstId")), aValuesS) Then
                                                DisplayMessage("Error Updating Instructions", , "Add Sequence")
                                            End If
                                        Else
                                            aValuesS(1) = nStimulusId
                                            bytes = System.Text.Encoding.Unicode.GetBytes(rtfStimulusInstructions)
                                            aValuesS(2) = bytes
                                            If Not dsBaseInst.AddDataRow(aValuesS, lITemp) Then
                                                DisplayMessage("Error Adding Instructions", , "Add Sequence")
                                            End If
                                        End If
                                        For i = 0 To (nECount - 1)
                                            aValuesS(i) = Nothing
                                        Next
                                        ' Clearing bytes and the array drops the references to
                                        ' this stimulus's data before the next number is handled.
                                        bytes = Nothing
                                        ReDim aValuesS(-1)
                                    End If
                                End If
                            End If
                            ' The instruction wrapper is disposed inside the loop, so each
                            ' stimulus number gets its own files and instruction wrappers.
                            dsBaseInst.Dispose(True)
                        End If
                    End If
                End If

            Next

            'Add all Pictures
            dsBasePict = New ClsBase(gDatabaseObject, "SequencePictures", "PictureId")
            ' Pictures are written after the stimuli in both modes and use the same
            ' nCurrentSequence.
            If Not dsBasePict Is Nothing Then
                ' Each existing SequencePictures row for this sequence is updated from the side
                ' named in its PictureSide column. A side left without a successful update then
                ' gets a new row after the loop.
                If dsBasePict.SetDataTable("SELECT * FROM SequencePictures WHERE SeqId = " & nCurrentSequence.ToString) Then
                    If dsBasePict.GetDataTable(dtPict) Then
                        If Not dtPict Is Nothing Then

                            ' This nECount sizes every picture row array below, for updates and
                            ' inserts alike.
                            If Not dsBasePict.GetColumnCount(nECount) Then
                                DisplayMessage("Error Updating Instructions", , "Add Sequence")
                            End If


                            'Add pictures to the current sequence
                            For Each drPict In dtPict.Rows


                                ReDim aValues(nECount - 1)
                                ' Only the exact text "Top" selects the top controls. Every other
                                ' PictureSide value is handled by the bottom branch.
                                If (ConvertToString(drPict("PictureSide")) = "Top") Then
                                    ' An existing top row is touched only while m_bTopImageLoaded
                                    ' is True. Otherwise the stored top picture and its
                                    ' calibration values stay as they are.
                                    If (m_bTopImageLoaded = True) Then
                                        If (Me.picTopBoardImage.Image Is Nothing) Then

                                        Else
                                            ' Slot 2 takes the bytes held in m_TopImgBytes, not
                                            ' anything read from the PictureBox, which is only
                                            ' checked for holding an image. Slots 3 to 10 take the
                                            ' eight top calibration values and slot 18 the side
                                            ' text, while slots 11 to 17 stay Nothing.
                                            aValues(1) = nCurrentSequence
                                            bytes = m_TopImgBytes
                                            aValues(2) = bytes
                                            ' StringToDouble parses each calibration text box into
                                            ' the Double stored in its column.
                                            aValues(3) = StringToDouble(Me.txtTopRightX.Text)
                                            aValues(4) = StringToDouble(Me.txtTopBackY.Text)
                                            aValues(5) = StringToDouble(Me.txtTopPixelX.Text)
                                            aValues(6) = StringToDouble(Me.txtTopPixelY.Text)
                                            aValues(7) = StringToDouble(Me.txtTopLeftX.Text)
                                            aValues(8) = StringToDouble(Me.txtTopFrontY.Text)
                                            aValues(9) = StringToDouble(Me.txtTopOffsetX.Text)
                                            aValues(10) = StringToDouble(Me.txtTopOffsetY.Text)
                                            aValues(18) = "Top"

                                        If Not dsBasePict.UpdateDataRow(ConvertToString(drPict("PictureId")), aValues) Then
                                            DisplayMessage("Error Updating Picture", , "Add Sequence")
                                        Else
                                            ' bTopImagePresent set True means an existing top row
                                            ' took the new data, so the insert step after the loop
                                            ' skips the top side.
                                            bTopImagePresent = True
                                        End If

                                        'Erase picture variable, for next update
                                        For i = 0 To (nECount - 1)
                                            aValues(i) = Nothing
                                        Next
                                        ReDim aValues(-1)
                                        End If
                                    End If


                                Else

                                    ' The bottom side follows the same rule: existing rows are
                                    ' rewritten only while m_bBottomImageLoaded is True and the
                                    ' bottom PictureBox holds an image.
                                    If m_bBottomImageLoaded Then
                                        If (Me.picBottomBoardImage.Image Is Nothing) Then

                                        Else
                                            ' The layout is the same as the top row, filled from
                                            ' the bottom text boxes and m_BottomImgBytes, with
                                            ' "Bottom" in slot 18.
                                            aValues(1) = nCurrentSequence
                                            bytes = m_BottomImgBytes
                                            aValues(2) = bytes
                                            aValues(3) = StringToDouble(Me.txtBottomRightX.Text)
                                            aValues(4) = StringToDouble(Me.txtBottomBackY.Text)
                                            aValues(5) = StringToDouble(Me.txtBottomPixelX.Text)
                                            aValues(6) = StringToDouble(Me.txtBottomPixelY.Text)
                                            aValues(7) = StringToDouble(Me.txtBottomLeftX.Text)
                                            aValues(8) = StringToDouble(Me.txtBottomFrontY.Text)
                                            aValues(9) = StringToDouble(Me.txtBottomOffsetX.Text)
                                            aValues(10) = StringToDouble(Me.txtBottomOffsetY.Text)
                                            aValues(18) = "Bottom"
                                            If Not dsBasePict.UpdateDataRow(ConvertToString(drPict("PictureId")), aValues) Then
                                                DisplayMessage("Error Updating Picture", , "Add Sequence")
                                            Else
                                                ' A successful bottom update stops the insert step
                                                ' below from adding a second bottom row.
                                                bBottomImagePresent = True
                                            End If
                                            'Erase picture variable, for next update
                                            For i = 0 To (nECount - 1)
                                                aValues(i) = Nothing
                                            Next
                                            ReDim aValues(-1)
                                        End If
                                    End If

                                End If

                            Next

                            ' With a top image loaded but no top row updated, a new top row is
                            ' inserted if the PictureBox holds an image. A new sequence that has
                            ' only a top image gets exactly one picture row, with side "Top". With
                            ' two Boolean operands, And gives the same result as AndAlso.
                            If (m_bTopImageLoaded And bTopImagePresent = False) Then
                                'Otherwise, create a new image
                                If (Me.picTopBoardImage.Image Is Nothing) Then

                                Else
                                    ' aValues was emptied after the last update, so it is sized
                                    ' again to the SequencePictures column count before the
                                    ' insert.
                                    ReDim aValues(nECount - 1)

                                    aValues(1) = nCurrentSequence
                                    bytes = m_TopImgBytes
                                    aValues(2) = bytes


                                    aValues(3) = StringToDouble(Me.txtTopRightX.Text)
                                    aValues(4) = StringToDouble(Me.txtTopBackY.Text)
                                    aValues(5) = StringToDouble(Me.txtTopPixelX.Text)
                                    aValues(6) = StringToDouble(Me.txtTopPixelY.Text)
                                    aValues(7) = StringToDouble(Me.txtTopLeftX.Text)
                                    aValues(8) = StringToDouble(Me.txtTopFrontY.Text)
                                    aValues(9) = StringToDouble(Me.txtTopOffsetX.Text)
                                    aValues(10) = StringToDouble(Me.txtTopOffsetY.Text)
                                    aValues(18) = "Top"
                                    ' The insert uses the update's column layout, so a top row
                                    ' written either way has the same shape.
                                    If Not dsBasePict.AddDataRow(aValues, lITemp) Then
                                        DisplayMessage("Error Adding Picture", , "Add Sequence")
                                    End If


                                    'Set values back, if there are more picture settings
                                    For i = 0 To (nECount - 1)
                                        aValues(i) = Nothing
                                    Next
                                    'Erase picture variable, for next update
                                    ReDim aValues(-1)
                                End If
                            End If
                            ' The bottom counterpart inserts a bottom row only when a bottom image
                            ' is loaded and no existing bottom row was updated.
                            If (m_bBottomImageLoaded And bBottomImagePresent = False) Then
                                'Otherwise, create a new image
                                If (Me.picBottomBoardImage.Image Is Nothing) Then

                                Else
                                    ReDim aValues(nECount - 1)

                                    aValues(1) = nCurrentSequence
                                    bytes = m_BottomImgBytes
                                    aValues(2) = bytes
                                    aValues(3) = StringToDouble(Me.txtBottomRightX.Text)
                                    aValues(4) = StringToDouble(Me.txtBottomBackY.Text)
                                    aValues(5) = StringToDouble(Me.txtBottomPixelX.Text)
                                    aValues(6) = StringToDouble(Me.txtBottomPixelY.Text)
                                    aValues(7) = StringToDouble(Me.txtBottomLeftX.Text)
                                    aValues(8) = StringToDouble(Me.txtBottomFrontY.Text)
                                    aValues(9) = StringToDouble(Me.txtBottomOffsetX.Text)
                                    aValues(10) = StringToDouble(Me.txtBottomOffsetY.Text)
                                    aValues(18) = "Bottom"
                                    ' The new bottom row carries m_BottomImgBytes, the bottom
                                    ' calibration values and the side text "Bottom".
                                    If Not dsBasePict.AddDataRow(aValues, lITemp) Then
                                        DisplayMessage("Error Adding Picture", , "Add Sequence")
                                    End If

                                    'Set values back, if there are more picture settings
                                    For i = 0 To (nECount - 1)
                                        aValues(i) = Nothing
                                    Next
                                    'Erase picture variable, for next update
                                    ReDim aValues(-1)
                                End If
                            End If

                        End If
                    End If
                End If
                ' The picture wrapper is released once both sides have been updated or inserted.
                dsBasePict.Dispose(True)
            End If


            'Add all Externals
            dsBaseExt = New ClsBase(gDatabaseObject, "SequenceExternals", "ExtId")
            ' The externals come last and are keyed by nCurrentSequence like every other child
            ' table.
            If Not dsBaseExt Is Nothing Then
                ' SequenceExternals rows for this sequence are first updated by their
                ' ExternalNumber. Then any of the four devices not updated gets a new row, so
                ' after a successful save each device 1 to 4 has a row.
                If dsBaseExt.SetDataTable("SELECT * FROM SequenceExternals WHERE SeqId = " & nCurrentSequence.ToString) Then
                    If dsBaseExt.GetDataTable(dtExt) Then
                        If Not dtExt Is Nothing Then
                            ' This single nECount sizes every external row array below, for
                            ' updates and inserts alike.
                            If Not dsBaseExt.GetColumnCount(nECount) Then
                                DisplayMessage("Error Updating External", , "Add Sequence")
                            End If

                            'Update any existing extenal records
                            For Each drExt In dtExt.Rows


                                ' The array is sized for each existing row, and each matching Case
                                ' empties it again after writing.
                                ReDim aValues(nECount - 1)
                                ' ExternalNumber decides which device's controls fill the row. A
                                ' number outside 1 to 4 matches no Case, and that row is left as
                                ' it was.
                                nExternal = ConvertToInteger(drExt("ExternalNumber"))
                                Select Case nExternal
                                    Case 1
                                        'Replace the existing external values
                                        aValues(1) = nCurrentSequence
                                        ' The row layout is SeqId in slot 1 and device number in
                                        ' slot 2. Slots 3 to 8 hold the six setting combos, 9 to
                                        ' 14 the six text boxes and 15 to 20 the six checkboxes,
                                        ' so the table needs at least 21 columns.
                                        aValues(2) = nExternal
                                        aValues(3) = Me.cboE1Setting0.Text
                                        aValues(4) = Me.cboE1Setting1.Text
                                        aValues(5) = Me.cboE1Setting2.Text
                                        aValues(6) = Me.cboE1Setting3.Text
                                        aValues(7) = Me.cboE1Setting4.Text
                                        aValues(8) = Me.cboE1Setting5.Text
                                        aValues(9) = Me.txtE1Text0.Text
                                        aValues(10) = Me.txtE1Text1.Text
                                        aValues(11) = Me.txtE1Text2.Text
                                        aValues(12) = Me.txtE1Text3.Text
                                        aValues(13) = Me.txtE1Text4.Text
                                        aValues(14) = Me.txtE1Text5.Text
                                        aValues(15) = Me.chkE1Boolean0.Checked
                                        aValues(16) = Me.chkE1Boolean1.Checked
                                        aValues(17) = Me.chkE1Boolean2.Checked
                                        aValues(18) = Me.chkE1Boolean3.Checked
                                        aValues(19) = Me.chkE1Boolean4.Checked
                                        aValues(20) = Me.chkE1Boolean5.Checked

                                        If Not dsBaseExt.UpdateDataRow(ConvertToString(drExt("ExtId")), aValues) Then
                                            DisplayMessage("Error Updating External", , "Add Sequence")
                                        Else
                                            ' Marking the device as updated keeps the loop below
                                            ' from inserting it. A failed update leaves the flag
                                            ' False, so that loop inserts a row for the device.
                                            abInstructionUpdated(nExternal) = True
                                        End If
                                        For i = 0 To (nECount - 1)
                                            aValues(i) = Nothing
                                        Next
                                        ReDim aValues(-1)
                                    ' Device 2 uses the same layout, filled from the E2 controls.
                                    Case 2
                                        'Replace the existing external values 
                                        aValues(1) = nCurrentSequence
                                        aValues(2) = nExternal
                                        aValues(3) = Me.cboE2Setting0.Text
                                        aValues(4) = Me.cboE2Setting1.Text
                                        aValues(5) = Me.cboE2Setting2.Text
                                        aValues(6) = Me.cboE2Setting3.Text
                                        aValues(7) = Me.cboE2Setting4.Text
                                        aValues(8) = Me.cboE2Setting5.Text
                                        aValues(9) = Me.txtE2Text0.Text
                                        aValues(10) = Me.txtE2Text1.Text
                                        aValues(11) = Me.txtE2Text2.Text
                                        aValues(12) = Me.txtE2Text3.Text
                                        aValues(13) = Me.txtE2Text4.Text
                                        aValues(14) = Me.txtE2Text5.Text
                                        aValues(15) = Me.chkE2Boolean0.Checked
                                        aValues(16) = Me.chkE2Boolean1.Checked
                                        aValues(17) = Me.chkE2Boolean2.Checked
                                        aValues(18) = Me.chkE2Boolean3.Checked
                                        aValues(19) = Me.chkE2Boolean4.Checked
                                        aValues(20) = Me.chkE2Boolean5.Checked

                                        If Not dsBaseExt.UpdateDataRow(ConvertToString(drExt("ExtId")), aValues) Then
                                            DisplayMessage("Error Updating External", , "Add Sequence")
                                        Else
                                            abInstructionUpdated(nExternal) = True
                                        End If
                                        For i = 0 To (nECount - 1)
                                            aValues(i) = Nothing
                                        Next
                                        ReDim aValues(-1)
                                    ' Device 3 uses the same layout, filled from the E3 controls.
                                    Case 3
                                        'Replace the existing external values
                                        aValues(1) = nCurrentSequence
                                        aValues(2) = nExternal
                                        aValues(3) = Me.cboE3Setting0.Text
                                        aValues(4) = Me.cboE3Setting1.Text
                                        aValues(5) = Me.cboE3Setting2.Text
                                        aValues(6) = Me.cboE3Setting3.Text
                                        aValues(7) = Me.cboE3Setting4.Text
                                        aValues(8) = Me.cboE3Setting5.Text
                                        aValues(9) = Me.txtE3Text0.Text
                                        aValues(10) = Me.txtE3Text1.Text
                                        aValues(11) = Me.txtE3Text2.Text
                                        aValues(12) = Me.txtE3Text3.Text
                                        aValues(13) = Me.txtE3Text4.Text
                                        aValues(14) = Me.txtE3Text5.Text
                                        aValues(15) = Me.chkE3Boolean0.Checked
                                        aValues(16) = Me.chkE3Boolean1.Checked
                                        aValues(17) = Me.chkE3Boolean2.Checked
                                        aValues(18) = Me.chkE3Boolean3.Checked
                                        aValues(19) = Me.chkE3Boolean4.Checked
                                        aValues(20) = Me.chkE3Boolean5.Checked

                                        If Not dsBaseExt.UpdateDataRow(ConvertToString(drExt("ExtId")), aValues) Then
                                            DisplayMessage("Error Updating External", , "Add Sequence")
                                        Else
                                            abInstructionUpdated(nExternal) = True
                                        End If
                                        For i = 0 To (nECount - 1)
                                            aValues(i) = Nothing
                                        Next
                                        ReDim aValues(-1)
                                    ' Device 4 uses the same layout, filled from the E4 controls.
                                    Case 4
                                        'Replace the existing external values
                                        aValues(1) = nCurrentSequence
                                        aValues(2) = nExternal
                                        aValues(3) = Me.cboE4Setting0.Text
                                        aValues(4) = Me.cboE4Setting1.Text
                                        aValues(5) = Me.cboE4Setting2.Text
                                        aValues(6) = Me.cboE4Setting3.Text
                                        aValues(7) = Me.cboE4Setting4.Text
                                        aValues(8) = Me.cboE4Setting5.Text
                                        aValues(9) = Me.txtE4Text0.Text
                                        aValues(10) = Me.txtE4Text1.Text
                                        aValues(11) = Me.txtE4Text2.Text
                                        aValues(12) = Me.txtE4Text3.Text
                                        aValues(13) = Me.txtE4Text4.Text
                                        aValues(14) = Me.txtE4Text5.Text
                                        aValues(15) = Me.chkE4Boolean0.Checked
                                        aValues(16) = Me.chkE4Boolean1.Checked
                                        aValues(17) = Me.chkE4Boolean2.Checked
                                        aValues(18) = Me.chkE4Boolean3.Checked
                                        aValues(19) = Me.chkE4Boolean4.Checked
                                        aValues(20) = Me.chkE4Boolean5.Checked

                                        If Not dsBaseExt.UpdateDataRow(ConvertToString(drExt("ExtId")), aValues) Then
                                            DisplayMessage("Error Updating External", , "Add Sequence")
                                        Else
                                            abInstructionUpdated(nExternal) = True
                                        End If
                                        For i = 0 To (nECount - 1)
                                            aValues(i) = Nothing
                                        Next
                                        ReDim aValues(-1)
                                End Select
                            Next
                            'Cycle through externals, in case a new one was added.
                            For nExternal = 1 To 4

                                ' Existing rows for devices 1 and 3 set flags 1 and 3, so this
                                ' loop inserts rows for devices 2 and 4 only. A new sequence has
                                ' no external rows, so all four are inserted.
                                If (abInstructionUpdated(nExternal) = False) Then
                                    ReDim aValues(nECount - 1)
                                    ' Each Case builds the same 20-value row as the matching
                                    ' update branch, so an inserted device row has the same shape
                                    ' as an updated one.
                                    Select Case nExternal
                                        Case 1
                                            aValues(1) = nCurrentSequence
                                            aValues(2) = nExternal
                                            aValues(3) = Me.cboE1Setting0.Text
                                            aValues(4) = Me.cboE1Setting1.Text
                                            aValues(5) = Me.cboE1Setting2.Text
                                            aValues(6) = Me.cboE1Setting3.Text
                                            aValues(7) = Me.cboE1Setting4.Text
                                            aValues(8) = Me.cboE1Setting5.Text
                                            aValues(9) = Me.txtE1Text0.Text
                                            aValues(10) = Me.txtE1Text1.Text
                                            aValues(11) = Me.txtE1Text2.Text
                                            aValues(12) = Me.txtE1Text3.Text
                                            aValues(13) = Me.txtE1Text4.Text
                                            aValues(14) = Me.txtE1Text5.Text
                                            aValues(15) = Me.chkE1Boolean0.Checked
                                            aValues(16) = Me.chkE1Boolean1.Checked
                                            aValues(17) = Me.chkE1Boolean2.Checked
                                            aValues(18) = Me.chkE1Boolean3.Checked
                                            aValues(19) = Me.chkE1Boolean4.Checked
                                            aValues(20) = Me.chkE1Boolean5.Checked

                                            ' AddDataRow inserts the device row and reports the
                                            ' new key through lITemp.
                                            If Not dsBaseExt.AddDataRow(aValues, lITemp) Then
                                                DisplayMessage("Error Adding External", , "Add Sequence")
                                            End If
                                            For i = 0 To (nECount - 1)
                                                aValues(i) = Nothing
                                            Next
                                            ReDim aValues(-1)
                                        Case 2
                                            aValues(1) = nCurrentSequence
                                            aValues(2) = nExternal
                                            aValues(3) = Me.cboE2Setting0.Text
                                            aValues(4) = Me.cboE2Setting1.Text
                                            aValues(5) = Me.cboE2Setting2.Text
                                            aValues(6) = Me.cboE2Setting3.Text
                                            aValues(7) = Me.cboE2Setting4.Text
                                            aValues(8) = Me.cboE2Setting5.Text
                                            aValues(9) = Me.txtE2Text0.Text
                                            aValues(10) = Me.txtE2Text1.Text
                                            aValues(11) = Me.txtE2Text2.Text
                                            aValues(12) = Me.txtE2Text3.Text
                                            aValues(13) = Me.txtE2Text4.Text
                                            aValues(14) = Me.txtE2Text5.Text
                                            aValues(15) = Me.chkE2Boolean0.Checked
                                            aValues(16) = Me.chkE2Boolean1.Checked
                                            aValues(17) = Me.chkE2Boolean2.Checked
                                            aValues(18) = Me.chkE2Boolean3.Checked
                                            aValues(19) = Me.chkE2Boolean4.Checked
                                            aValues(20) = Me.chkE2Boolean5.Checked

                                            If Not dsBaseExt.AddDataRow(aValues, lITemp) Then
                                                DisplayMessage("Error Adding External", , "Add Sequence")
                                            End If
                                            For i = 0 To (nECount - 1)
                                                aValues(i) = Nothing
                                            Next
                                            ReDim aValues(-1)
                                        Case 3
                                            aValues(1) = nCurrentSequence
                                            aValues(2) = nExternal
                                            aValues(3) = Me.cboE3Setting0.Text
                                            aValues(4) = Me.cboE3Setting1.Text
                                            aValues(5) = Me.cboE3Setting2.Text
                                            aValues(6) = Me.cboE3Setting3.Text
                                            aValues(7) = Me.cboE3Setting4.Text
                                            aValues(8) = Me.cboE3Setting5.Text
                                            aValues(9) = Me.txtE3Text0.Text
                                            aValues(10) = Me.txtE3Text1.Text
                                            aValues(11) = Me.txtE3Text2.Text
                                            aValues(12) = Me.txtE3Text3.Text
                                            aValues(13) = Me.txtE3Text4.Text
                                            aValues(14) = Me.txtE3Text5.Text
                                            aValues(15) = Me.chkE3Boolean0.Checked
                                            aValues(16) = Me.chkE3Boolean1.Checked
                                            aValues(17) = Me.chkE3Boolean2.Checked
                                            aValues(18) = Me.chkE3Boolean3.Checked
                                            aValues(19) = Me.chkE3Boolean4.Checked
                                            aValues(20) = Me.chkE3Boolean5.Checked

                                            If Not dsBaseExt.AddDataRow(aValues, lITemp) Then
                                                DisplayMessage("Error Adding External", , "Add Sequence")
                                            End If
                                            For i = 0 To (nECount - 1)
                                                aValues(i) = Nothing
                                            Next
                                            ReDim aValues(-1)
                                        Case 4
                                            aValues(1) = nCurrentSequence
                                            aValues(2) = nExternal
                                            aValues(3) = Me.cboE4Setting0.Text
                                            aValues(4) = Me.cboE4Setting1.Text
                                            aValues(5) = Me.cboE4Setting2.Text
                                            aValues(6) = Me.cboE4Setting3.Text
                                            aValues(7) = Me.cboE4Setting4.Text
                                            aValues(8) = Me.cboE4Setting5.Text
                                            aValues(9) = Me.txtE4Text0.Text
                                            aValues(10) = Me.txtE4Text1.Text
                                            aValues(11) = Me.txtE4Text2.Text
                                            aValues(12) = Me.txtE4Text3.Text
                                            aValues(13) = Me.txtE4Text4.Text
                                            aValues(14) = Me.txtE4Text5.Text
                                            aValues(15) = Me.chkE4Boolean0.Checked
                                            aValues(16) = Me.chkE4Boolean1.Checked
                                            aValues(17) = Me.chkE4Boolean2.Checked
                                            aValues(18) = Me.chkE4Boolean3.Checked
                                            aValues(19) = Me.chkE4Boolean4.Checked
                                            aValues(20) = Me.chkE4Boolean5.Checked

                                            If Not dsBaseExt.AddDataRow(aValues, lITemp) Then
                                                DisplayMessage("Error Adding External", , "Add Sequence")
                                            End If
                                            For i = 0 To (nECount - 1)
                                                aValues(i) = Nothing
                                            Next
                                            ReDim aValues(-1)
                                    End Select
                                End If
                            Next

                        End If

                    End If
                End If
            End If


            ' The result is the saved SeqId: the parsed txtSeqId in edit mode, or the key
            ' AddDataRow reported in add mode.
            Return nCurrentSequence
        Catch ex As Exception
            ' DisplayException reports the error. No Return follows, so the Long result keeps its
            ' default of 0.
            DisplayException(ex)
        End Try
    End Function

#End Region

End Class
