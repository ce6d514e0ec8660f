Imports DorrovelAlignDLL
Imports DorrovelAppDLL
Imports DorrovelCameraDLL

Partial Public Class FormSequence
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills every control of the sequence editor from the stored record at m_Position in
    ''' g_Sequence's data view, in a fixed order. It loads the sequence row's own fields, then its
    ''' instruction text, then up to eight stimuli with their file paths and per-stimulus
    ''' instructions. Next come eight alignment offsets and images fetched through g_Dorrovel, the
    ''' top and bottom board pictures with their coordinates, and the settings of up to four
    ''' external devices. Each table is read through a new ClsBase keyed by the sequence id, except
    ''' stimulus files and instructions, which use the stimulus ids gathered into intStimulusId, so
    ''' stimuli must load before them. The 24th tab-separated field of the general defaults decides
    ''' whether rich text goes to the DevExpress editors or the Windows Forms RichTextBox controls.
    ''' Any exception stops loading and goes to DisplayException, leaving controls filled so far as
    ''' they are.
    ''' </summary>
    Private Sub GetSequenceData()
        Try
            ' The general defaults arrive as one tab-separated string, and index 23 (the 24th
            ' field) is compared with "True" at every rich-text load below. "True" routes text to
            ' the DevExpress editor, and anything else routes it to the RichTextBox. When the
            ' string has 23 fields or fewer, AndAlso stops at the length test, so the RichTextBox
            ' is used and index 23 is never read.
            Dim strInstructionState() As String = Split(g_Defaults.GetGeneralDefaults(), vbTab)
            Dim binInstructionText() As Byte
            Dim lngSequenceId As Long
            Dim clsInstruction As ClsBase
            ' Filled by GetDataTable in the sequence-instructions step and tested for Nothing
            ' before use.
            Dim tblInstructions As DataTable = Nothing
            Dim dataView As DataView
            Dim tblRow As DataRow = Nothing
            Dim tblInstructionRow As DataRow = Nothing
            Dim drvSequence As DataRowView
            ' Holds indices 0 to 8, all starting at 0. The stimuli step stores each StimulusId at
            ' the index equal to its StimulusNumber. The file and instruction loop reads indices 1
            ' to 8 and treats 0 as no stimulus in that slot.
            Dim intStimulusId(8) As Integer
            ' Declared once, these two tables are refilled by every pass of the stimulus loop, so
            ' each pass sees only the rows of its own stimulus id.
            Dim tblStimulusFiles As DataTable = Nothing
            Dim tblStimulusInstructions As DataTable = Nothing

            ' Without a loaded sequence, or without a view of its rows, nothing is filled and
            ' every control keeps whatever it held before the call.
            If g_Sequence Is Nothing Then Exit Sub
            dataView = g_Sequence.GetDataView
            If dataView Is Nothing Then Exit Sub
            ' m_Position is a zero-based row index into the view, so with 3 rows a position of 2
            ' selects the third row.
            If dataView.Count <= m_Position Then Exit Sub

            ' Columns of this row are read by name, so every column named below must exist in the
            ' view's table, or the lookup throws and the Catch at the end stops the load.
            drvSequence = g_Sequence.GetDataView.Item(m_Position)

            ' Val reads the leading number of the id text, so "42" gives 42 and text with no
            ' leading digits gives 0. CInt then rounds that Double to an Integer before it is
            ' widened into the Long. This one value keys every SeqId query below and is shown in
            ' txtSeqId.
            lngSequenceId = CInt(Val(g_Sequence.GetId))

            ' Each column feeds exactly one control, converted only by ConvertToString or
            ' ConvertToBoolean, and the results are assigned as they come back with no further
            ' checks.
            txtName.Text = ConvertToString(drvSequence.Item("Name"))
            cboType.Text = ConvertToString(drvSequence.Item("Type"))
            cboSide.Text = ConvertToString(drvSequence.Item("Side"))
            cboSlot.Text = ConvertToString(drvSequence.Item("Slot"))
            chkZHome.Checked = ConvertToBoolean(drvSequence.Item("ZHomeComp"))
            cboPriority.Text = ConvertToString(drvSequence.Item("ComparePriority"))
            chkStopOnFailed.Checked = ConvertToBoolean(drvSequence.Item("StopOnFailedComp"))
            ' The four AutoStore columns fill the ASCII flag, level, file and passed flag as a
            ' group; this method keeps no dependency between them.
            chkStoreAscii.Checked = ConvertToBoolean(drvSequence.Item("AutoStoreASCII"))
            cboLevel.Text = ConvertToString(drvSequence.Item("AutoStoreLevel"))
            txtFile.Text = ConvertToString(drvSequence.Item("AutoStoreFile"))
            chkStorePassed.Checked = ConvertToBoolean(drvSequence.Item("AutoStorePassed"))
            ' The four Z values pass only through ConvertToString, so the boxes show whatever text
            ' form that conversion gives for the stored values, with no numeric formatting applied
            ' here.
            txtUpTZ.Text = ConvertToString(drvSequence.Item("TopZUp"))
            txtDownTZ.Text = ConvertToString(drvSequence.Item("TopZDown"))
            txtUpBZ.Text = ConvertToString(drvSequence.Item("BottomZUp"))
            txtDownBZ.Text = ConvertToString(drvSequence.Item("BottomZDown"))
            chkShowIns.Checked = ConvertToBoolean(drvSequence.Item("ShowInstructions"))
            txtOrderNumber.Text = ConvertToString(drvSequence.Item("OrderNumber"))
            ' The EnableExternal flags only set these check boxes. The external device settings
            ' further down load for every external row whether or not its flag is set.
            chkTracker.Checked = ConvertToBoolean(drvSequence.Item("EnableTracker"))
            chkExternal1.Checked = ConvertToBoolean(drvSequence.Item("EnableExternal1"))
            chkExternal2.Checked = ConvertToBoolean(drvSequence.Item("EnableExternal2"))
            chkExternal3.Checked = ConvertToBoolean(drvSequence.Item("EnableExternal3"))
            chkExternal4.Checked = ConvertToBoolean(drvSequence.Item("EnableExternal4"))
            chkTHP.Checked = ConvertToBoolean(drvSequence.Item("EnableDH"))

            'SequenceInstructions
            clsInstruction = New ClsBase(gDatabaseObject, "SequenceInstructions", "InstId")
            ' Each step must return True for the next to run: SetDataTable runs the query,
            ' GetDataTable hands back the rows, and then the table is tested for Nothing. A False
            ' at any step skips straight to the Dispose below.
            If clsInstruction IsNot Nothing Then
                ' Instructions are looked up by sequence id; the number goes into the SQL text
                ' directly as the converted Long.
                If clsInstruction.SetDataTable("SELECT * FROM SequenceInstructions WHERE SeqId = " & lngSequenceId.ToString) Then
                    If clsInstruction.GetDataTable(tblInstructions) Then
                        If tblInstructions IsNot Nothing Then
                            ' Only a single instruction row is loaded. With no rows, or with
                            ' several, txtInstructionsId and both instruction editors are left
                            ' unchanged.
                            If tblInstructions.Rows.Count = 1 Then
                                txtInstructionsId.Text = ConvertToString(tblInstructions.Rows(0)("InstId"))
                                ' A NULL Instructions column is skipped before byte conversion, so
                                ' the editors keep their previous contents while the instruction
                                ' id box is still updated.
                                If tblInstructions.Rows(0)("Instructions") IsNot DBNull.Value Then
                                    binInstructionText = ConvertToByteArray(tblInstructions.Rows(0)("Instructions"))
                                    If binInstructionText IsNot Nothing Then
                                        ' The stored bytes are decoded with Encoding.Unicode,
                                        ' which is UTF-16 little-endian, into RTF text. When the
                                        ' 24th default field is "True", the DevExpress editor
                                        ' receives it through Document.RtfText; otherwise the
                                        ' RichTextBox receives it through Rtf. Only one of the two
                                        ' editors is filled.
                                        If strInstructionState.Length >= 24 AndAlso strInstructionState(23) = "True" Then
                                            recInstructions.Document.RtfText = System.Text.Encoding.Unicode.GetString(binInstructionText)
                                        Else
                                            rtbInstructions.Rtf = System.Text.Encoding.Unicode.GetString(binInstructionText)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
                ' Reached whether or not the queries succeeded, since every failed test above
                ' falls through to here; only an exception skips it.
                clsInstruction.Dispose(True, False)
            End If

            ' The box shows the converted id used in all the queries, not the raw GetId text, so
            ' non-numeric id text shows as 0 here.
            txtSeqId.Text = lngSequenceId.ToString
            'SequenceStimuli
            Dim clsStimulus As ClsBase
            Dim tblStimuli As DataTable = Nothing
            clsStimulus = New ClsBase(gDatabaseObject, "SequenceStimuli", "StimulusId")
            If clsStimulus Is Nothing = False Then
                ' Rows come back sorted by StimulusNumber. When two rows share a number, the later
                ' one in that order overwrites the slot's id and both text boxes.
                If clsStimulus.SetDataTable("SELECT * FROM SequenceStimuli WHERE SeqId = " & lngSequenceId.ToString & " ORDER BY StimulusNumber") Then
                    If clsStimulus.GetDataTable(tblStimuli) = True Then
                        If tblStimuli Is Nothing = False Then
                            Dim tblRowStimulus As DataRow
                            Dim blnExists As Boolean
                            Dim intStimulusNumber As Integer

                            ' blnExists is reset on every row, while the id and name for each
                            ' stimulus go to the slot its StimulusNumber names.
                            For Each tblRowStimulus In tblStimuli.Rows
                                blnExists = False
                                ' StimulusNumber is both the index into intStimulusId and the slot
                                ' of the name and id boxes. Numbers 1 to 8 fill a slot, and 0 only
                                ' sets intStimulusId(0), which nothing reads. A number above 8 or
                                ' below 0 indexes outside the array and raises an exception, so
                                ' the Catch ends the whole load here.
                                intStimulusNumber = ConvertToInteger(tblRowStimulus("StimulusNumber"))
                                intStimulusId(intStimulusNumber) = ConvertToInteger(tblRowStimulus("StimulusId"))

                                ' The same StimulusId written into intStimulusId is also shown in
                                ' the slot's txtExtId box, so that box and the later file and
                                ' instruction lookups use one value.
                                Select Case intStimulusNumber
                                    Case 1
                                        txtStimulusName1.Text = ConvertToString(tblRowStimulus("StimulusName"))
                                        txtExtId1.Text = ConvertToString(tblRowStimulus("StimulusId"))
                                    Case 2
                                        txtStimulusName2.Text = ConvertToString(tblRowStimulus("StimulusName"))
                                        txtExtId2.Text = ConvertToString(tblRowStimulus("StimulusId"))
                                    Case 3
                                        txtStimulusName3.Text = ConvertToString(tblRowStimulus("StimulusName"))
                                        txtExtId3.Text = ConvertToString(tblRowStimulus("StimulusId"))
                                    Case 4
                                        txtStimulusName4.Text = ConvertToString(tblRowStimulus("StimulusName"))
                                        txtExtId4.Text = ConvertToString(tblRowStimulus("StimulusId"))
                                    Case 5
                                        txtStimulusName5.Text = ConvertToString(tblRowStimulus("StimulusName"))
                                        txtExtId5.Text = ConvertToString(tblRowStimulus("StimulusId"))
                                    Case 6
                                        txtStimulusName6.Text = ConvertToString(tblRowStimulus("StimulusName"))
                                        txtExtId6.Text = ConvertToString(tblRowStimulus("StimulusId"))
                                    Case 7
                                        txtStimulusName7.Text = ConvertToString(tblRowStimulus("StimulusName"))
                                        txtExtId7.Text = ConvertToString(tblRowStimulus("StimulusId"))
                                    Case 8
                                        txtStimulusName8.Text = ConvertToString(tblRowStimulus("StimulusName"))
                                        txtExtId8.Text = ConvertToString(tblRowStimulus("StimulusId"))
                                End Select
                            Next
                        End If
                    End If
                End If
                clsStimulus.Dispose(True, False)
            End If

            'SequenceStimulusFiles
            'SequenceStimulusInstructions
            For i As Integer = 1 To 8
                ' This is the stimulus id recorded for slot i during the stimuli step. Slots
                ' without a stimulus row keep 0 and are skipped, so no file or instruction query
                ' is made for them.
                Dim lngStimulusId As Integer
                lngStimulusId = intStimulusId(i)
                If lngStimulusId > 0 Then
                    Dim clsFile As ClsBase
                    clsFile = New ClsBase(gDatabaseObject, "SequenceStimulusFiles", "FileId")
                    If clsFile IsNot Nothing Then
                        ' Files are looked up by stimulus id, not by sequence id. At most eight
                        ' stimuli mean at most eight file queries and eight instruction queries.
                        If clsFile.SetDataTable("SELECT * FROM SequenceStimulusFiles WHERE StimulusId = " & lngStimulusId.ToString) Then
                            If clsFile.GetDataTable(tblStimulusFiles) Then
                                Dim intColumnCount As Integer
                                Dim strSourcePath As String
                                Dim blnStored As Boolean

                                If tblStimulusFiles IsNot Nothing Then
                                    ' A failed column count shows a message and returns at once.
                                    ' The remaining slots, the alignments, the pictures and the
                                    ' externals are then not loaded.
                                    If clsFile.GetColumnCount(intColumnCount) = False Then
                                        DisplayMessage("Error Updating Stimulus", MsgBoxStyle.OkOnly, "Add Sequence", True)
                                        clsFile.Dispose(True, False)
                                        Exit Sub
                                    End If

                                    ' The first row of this stimulus's file table goes into
                                    ' tblRow. Only when a row comes back are its SourcePath and
                                    ' Stored flag copied into slot i.
                                    If tblStimulusFiles.Rows.Count > 0 Then tblRow = tblStimulusFiles.Rows(0) Else tblRow = Nothing
                                    If tblRow Is Nothing = False Then
                                        strSourcePath = ConvertToString(tblRow("SourcePath"))
                                        blnStored = ConvertToBoolean(tblRow("Stored"))

                                        ' The slot comes from the loop index i, which is the
                                        ' StimulusNumber that put this id into intStimulusId(i).
                                        Select Case i
                                            Case 1
                                                txtStimulusPath1.Text = strSourcePath
                                                chkStimulusStore1.Checked = blnStored
                                            Case 2
                                                txtStimulusPath2.Text = strSourcePath
                                                chkStimulusStore2.Checked = blnStored
                                            Case 3
                                                txtStimulusPath3.Text = strSourcePath
                                                chkStimulusStore3.Checked = blnStored
                                            Case 4
                                                txtStimulusPath4.Text = strSourcePath
                                                chkStimulusStore4.Checked = blnStored
                                            Case 5
                                                txtStimulusPath5.Text = strSourcePath
                                                chkStimulusStore5.Checked = blnStored
                                            Case 6
                                                txtStimulusPath6.Text = strSourcePath
                                                chkStimulusStore6.Checked = blnStored
                                            Case 7
                                                txtStimulusPath7.Text = strSourcePath
                                                chkStimulusStore7.Checked = blnStored
                                            Case 8
                                                txtStimulusPath8.Text = strSourcePath
                                                chkStimulusStore8.Checked = blnStored
                                        End Select
                                    End If
                                End If
                            End If
                        End If
                            ' Reached whether or not the file query succeeded. The
                            ' instruction lookup for the same stimulus follows, so it runs
                            ' even when the file SetDataTable fails.
                            clsFile.Dispose(True, False)

                            'Instructions_____________________________________________________________
                            clsInstruction = New ClsBase(gDatabaseObject, "SequenceStimulusInstructions", "InstId")
                            ' clsInstruction now holds a new ClsBase on
                            ' SequenceStimulusInstructions for each stimulus in turn; the one used
                            ' for the sequence instructions was already disposed above.
                            If clsInstruction IsNot Nothing Then
                                If clsInstruction.SetDataTable("SELECT * FROM SequenceStimulusInstructions WHERE StimulusId = " & lngStimulusId.ToString) Then
                                    If clsInstruction.GetDataTable(tblStimulusInstructions) Then
                                        If tblStimulusInstructions IsNot Nothing Then
                                            ' The first row of this stimulus's instruction table is
                                            ' taken, or none when the table is empty.
                                            If tblStimulusInstructions.Rows.Count > 0 Then tblInstructionRow = tblStimulusInstructions.Rows(0) Else tblInstructionRow = Nothing
                                            If tblInstructionRow IsNot Nothing Then
                                                binInstructionText = ConvertToByteArray(tblInstructionRow("Instructions"))
                                                If binInstructionText IsNot Nothing Then
                                                    ' Same choice as for the sequence instructions: the
                                                    ' 24th default field decides whether slot i's
                                                    ' DevExpress editor or its RichTextBox receives the
                                                    ' UTF-16 decoded RTF.
                                                    Select Case i
                                                        Case 1
                                                            If strInstructionState.Length >= 24 AndAlso strInstructionState(23) = "True" Then
                                                                recStimulusInstructions1.Document.RtfText = System.Text.Encoding.Unicode.GetString(binInstructionText)
                                                            Else
                                                                rtbStimulusInstructions1.Rtf = System.Text.Encoding.Unicode.GetString(binInstructionText)
                                                            End If
                                                        Case 2
                                                            If strInstructionState.Length >= 24 AndAlso strInstructionState(23) = "True" Then
                                                                recStimulusInstructions2.Document.RtfText = System.Text.Encoding.Unicode.GetString(binInstructionText)
                                                            Else
                                                                rtbStimulusInstructions2.Rtf = System.Text.Encoding.Unicode.GetString(binInstructionText)
                                                            End If
                                                        Case 3
                                                            If strInstructionState.Length >= 24 AndAlso strInstructionState(23) = "True" Then
                                                                recStimulusInstructions3.Document.RtfText = System.Text.Encoding.Unicode.GetString(binInstructionText)
                                                            Else
                                                                rtbStimulusInstructions3.Rtf = System.Text.Encoding.Unicode.GetString(binInstructionText)
                                                            End If
                                                        Case 4
                                                            If strInstructionState.Length >= 24 AndAlso strInstructionState(23) = "True" Then
                                                                recStimulusInstructions4.Document.RtfText = System.Text.Encoding.Unicode.GetString(binInstructionText)
                                                            Else
                                                                rtbStimulusInstructions4.Rtf = System.Text.Encoding.Unicode.GetString(binInstructionText)
                                                            End If
                                                        Case 5
                                                            If strInstructionState.Length >= 24 AndAlso strInstructionState(23) = "True" Then
                                                                recStimulusInstructions5.Document.RtfText = System.Text.Encoding.Unicode.GetString(binInstructionText)
                                                            Else
                                                                rtbStimulusInstructions5.Rtf = System.Text.Encoding.Unicode.GetString(binInstructionText)
                                                            End If
                                                        Case 6
                                                            If strInstructionState.Length >= 24 AndAlso strInstructionState(23) = "True" Then
                                                                recStimulusInstructions6.Document.RtfText = System.Text.Encoding.Unicode.GetString(binInstructionText)
                                                            Else
                                                                rtbStimulusInstructions6.Rtf = System.Text.Encoding.Unicode.GetString(binInstructionText)
                                                            End If
                                                        Case 7
                                                            If strInstructionState.Length >= 24 AndAlso strInstructionState(23) = "True" Then
                                                                recStimulusInstructions7.Document.RtfText = System.Text.Encoding.Unicode.GetString(binInstructionText)
                                                            Else
                                                                rtbStimulusInstructions7.Rtf = System.Text.Encoding.Unicode.GetString(binInstructionText)
                                                            End If
                                                        Case 8
                                                            If strInstructionState.Length >= 24 AndAlso strInstructionState(23) = "True" Then
                                                                recStimulusInstructions8.Document.RtfText = System.Text.Encoding.Unicode.GetString(binInstructionText)
                                                            Else
                                                                rtbStimulusInstructions8.Rtf = System.Text.Encoding.Unicode.GetString(binInstructionText)
                                                            End If
                                                    End Select
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                                ' Disposed after every stimulus's instruction lookup, whatever it
                                ' found.
                                clsInstruction.Dispose(True, False)
                            End If
                    End If
                End If
            Next

            'SequenceAlignments
            Dim dblOffsetX As Double
            Dim dblOffsetY As Double
            Dim bytImageBits() As Byte = Nothing
            Dim intWidth As Integer
            Dim intHeight As Integer
            Dim intRowSize As Integer
            Dim intColorConversionMode As Integer
            Dim blnPositive As Boolean
            Dim blnTopZ As Boolean

            'Top Component Assemblies ____________________________________________________
            'SequenceAlignments
            blnTopZ = False
            ' GetSequenceAlignments is called eight times in a fixed grid. The first argument
            ' picks top (True) or bottom (False), blnTopZ picks the plain or the Z-offset
            ' alignment, and the third argument picks alignment 1 or 2. Offsets and image bytes
            ' are read back from the variables passed in, which all eight calls share.
            g_Dorrovel.GetSequenceAlignments(True, blnTopZ, 1, dblOffsetX, dblOffsetY, bytImageBits, intWidth, intHeight, intRowSize, intColorConversionMode, blnPositive, False)
            ' Double.ToString uses the current culture, so an offset of 1.5 shows as "1,5" where
            ' the decimal separator is a comma.
            txtAT1X.Text = dblOffsetX.ToString
            txtAT1Y.Text = dblOffsetY.ToString

            ' Nothing means no image came back for this alignment, and the picture box keeps its
            ' previous image.
            If bytImageBits IsNot Nothing Then
                Dim memStream1 As IO.MemoryStream
                memStream1 = New IO.MemoryStream(bytImageBits)

                ' Image.FromStream decodes the bytes held by the memory stream. GDI+ needs that
                ' stream to stay open while the image is in use, so the stream is only dropped
                ' here and never closed.
                picTop1.Image = Image.FromStream(memStream1)
                memStream1 = Nothing
                ' Clearing the buffer means the next picture box is set only when the next call
                ' hands back bytes of its own, not this image again.
                bytImageBits = Nothing
            End If

            ' Top side, plain alignment, second position, filling the AT2 boxes and picTop2.
            g_Dorrovel.GetSequenceAlignments(True, blnTopZ, 2, dblOffsetX, dblOffsetY, bytImageBits, intWidth, intHeight, intRowSize, intColorConversionMode, blnPositive, False)
            txtAT2X.Text = dblOffsetX.ToString
            txtAT2Y.Text = dblOffsetY.ToString

            If bytImageBits IsNot Nothing Then
                Dim memStream2 As IO.MemoryStream
                memStream2 = New IO.MemoryStream(bytImageBits)

                picTop2.Image = Image.FromStream(memStream2)
                memStream2 = Nothing
                bytImageBits = Nothing
            End If

            'Top Component Assemblies ZOffset_____________________________________________
            'SequenceAlignments
            blnTopZ = True
            ' With blnTopZ now True, the two top Z-offset alignments fill the AlignTopZ boxes and
            ' picTopZ1 and picTopZ2.
            g_Dorrovel.GetSequenceAlignments(True, blnTopZ, 1, dblOffsetX, dblOffsetY, bytImageBits, intWidth, intHeight, intRowSize, intColorConversionMode, blnPositive, False)
            txtAlignTopZ1X.Text = dblOffsetX.ToString
            txtAlignTopZ1Y.Text = dblOffsetY.ToString

            If bytImageBits IsNot Nothing Then
                Dim memStreamTZ1 As IO.MemoryStream
                memStreamTZ1 = New IO.MemoryStream(bytImageBits)

                picTopZ1.Image = Image.FromStream(memStreamTZ1)
                memStreamTZ1 = Nothing
                bytImageBits = Nothing
            End If

            g_Dorrovel.GetSequenceAlignments(True, blnTopZ, 2, dblOffsetX, dblOffsetY, bytImageBits, intWidth, intHeight, intRowSize, intColorConversionMode, blnPositive, False)
            txtAlignTopZ2X.Text = dblOffsetX.ToString
            txtAlignTopZ2Y.Text = dblOffsetY.ToString

            If bytImageBits IsNot Nothing Then
                Dim memStreamTZ2 As IO.MemoryStream
                memStreamTZ2 = New IO.MemoryStream(bytImageBits)

                picTopZ2.Image = Image.FromStream(memStreamTZ2)
                memStreamTZ2 = Nothing
                bytImageBits = Nothing
            End If

            'BottomComponxAssemblies ____________________________________________________
            'SequenceAlignments
            blnTopZ = False
            ' A first argument of False switches to the bottom side, and blnTopZ was set back to
            ' False above for the two plain bottom alignments.
            g_Dorrovel.GetSequenceAlignments(False, blnTopZ, 1, dblOffsetX, dblOffsetY, bytImageBits, intWidth, intHeight, intRowSize, intColorConversionMode, blnPositive, False)
            txtAB1X.Text = dblOffsetX.ToString
            txtAB1Y.Text = dblOffsetY.ToString
            If bytImageBits IsNot Nothing Then
                Dim memStreamB1 As IO.MemoryStream
                memStreamB1 = New IO.MemoryStream(bytImageBits)

                picBottom1.Image = Image.FromStream(memStreamB1)
                memStreamB1 = Nothing
                bytImageBits = Nothing
            End If

            ' Bottom side, plain alignment, second position, filling the AB2 boxes and picBottom2.
            g_Dorrovel.GetSequenceAlignments(False, blnTopZ, 2, dblOffsetX, dblOffsetY, bytImageBits, intWidth, intHeight, intRowSize, intColorConversionMode, blnPositive, False)
            txtAB2X.Text = dblOffsetX.ToString
            txtAB2Y.Text = dblOffsetY.ToString
            If bytImageBits IsNot Nothing Then
                Dim memStreamB2 As IO.MemoryStream
                memStreamB2 = New IO.MemoryStream(bytImageBits)

                picBottom2.Image = Image.FromStream(memStreamB2)
                memStreamB2 = Nothing
                bytImageBits = Nothing
            End If

            'BottomComponxAssemblies ZOffset____________________________________________________
            'SequenceAlignments
            blnTopZ = True
            ' The bottom side with blnTopZ True fills the AlignBottomZ boxes and picBottomZ1 and
            ' picBottomZ2; these are the last two of the eight alignment calls.
            g_Dorrovel.GetSequenceAlignments(False, blnTopZ, 1, dblOffsetX, dblOffsetY, bytImageBits, intWidth, intHeight, intRowSize, intColorConversionMode, blnPositive, False)
            txtAlignBottomZ1X.Text = dblOffsetX.ToString
            txtAlignBottomZ1Y.Text = dblOffsetY.ToString
            If bytImageBits IsNot Nothing Then
                Dim memStreamZB1 As IO.MemoryStream
                memStreamZB1 = New IO.MemoryStream(bytImageBits)

                picBottomZ1.Image = Image.FromStream(memStreamZB1)
                memStreamZB1 = Nothing
                bytImageBits = Nothing
            End If

            g_Dorrovel.GetSequenceAlignments(False, blnTopZ, 2, dblOffsetX, dblOffsetY, bytImageBits, intWidth, intHeight, intRowSize, intColorConversionMode, blnPositive, False)
            txtAlignBottomZ2X.Text = dblOffsetX.ToString
            txtAlignBottomZ2Y.Text = dblOffsetY.ToString
            If bytImageBits IsNot Nothing Then
                Dim memStreamZB2 As IO.MemoryStream
                memStreamZB2 = New IO.MemoryStream(bytImageBits)

                picBottomZ2.Image = Image.FromStream(memStreamZB2)
                memStreamZB2 = Nothing
                bytImageBits = Nothing
            End If

            'Sequence Pictures
            Dim clsPictures As ClsBase
            Dim tblPictures As DataTable
            Dim tblPicturesRow As DataRow
            clsPictures = New ClsBase(gDatabaseObject, "SequencePictures", "PictureId")
            ' Returning here, or at the Nothing check below, also leaves the external device
            ' settings unloaded.
            If clsPictures Is Nothing Then Exit Sub
            tblPictures = New DataTable
            ' ExecuteQuery fills the new DataTable directly, unlike the other tables, which go
            ' through SetDataTable and GetDataTable with a True result required.
            clsPictures.ExecuteQuery("SELECT * FROM SequencePictures WHERE SeqId = " & lngSequenceId.ToString, tblPictures)

            If tblPictures Is Nothing Then
                clsPictures.Dispose(True, False)
                Exit Sub
            End If
            ' A row goes to the top controls when PictureSide equals "Top" and to the bottom
            ' controls for any other value, including an empty one. With several rows for one
            ' side, the last one read wins.
            For Each tblPicturesRow In tblPictures.Rows
                If ConvertToString(tblPicturesRow("PictureSide")) = "Top" Then
                    ' A NULL Picture leaves the board image unchanged, but the coordinates below
                    ' are still copied from the same row.
                    If Not IsDBNull(tblPicturesRow("Picture")) Then
                        Dim memTopStream As IO.MemoryStream = New IO.MemoryStream(ConvertToByteArray(tblPicturesRow("Picture")))
                        If memTopStream Is Nothing = False Then
                            ' As with the alignment images, the stream stays referenced by the
                            ' image and is not closed.
                            Dim imgTopBoard As System.Drawing.Image = Image.FromStream(memTopStream)
                            picTopBoardImage.Image = imgTopBoard
                            memTopStream = Nothing
                        End If
                    End If
                    ' Columns and boxes pair across names. BackRightX goes to the right X box,
                    ' BackRightY to the back Y box, LeftFrontX to the left X box and LeftFrontY to
                    ' the front Y box. Pixel sizes and offsets follow, each X and Y to its own
                    ' box.
                    txtTopRightX.Text = ConvertToString(tblPicturesRow("BackRightX"))
                    txtTopBackY.Text = ConvertToString(tblPicturesRow("BackRightY"))
                    txtTopLeftX.Text = ConvertToString(tblPicturesRow("LeftFrontX"))
                    txtTopFrontY.Text = ConvertToString(tblPicturesRow("LeftFrontY"))
                    txtTopPixelX.Text = ConvertToString(tblPicturesRow("PixelSizeX"))
                    txtTopPixelY.Text = ConvertToString(tblPicturesRow("PixelSizeY"))
                    txtTopOffsetX.Text = ConvertToString(tblPicturesRow("OffsetX"))
                    txtTopOffsetY.Text = ConvertToString(tblPicturesRow("OffsetY"))
                Else
                    ' The bottom board follows the same rules as the top: a NULL picture is
                    ' skipped and the image stream is kept open.
                    If Not IsDBNull(tblPicturesRow("Picture")) Then
                        Dim memBottomStream As IO.MemoryStream = New IO.MemoryStream(ConvertToByteArray(tblPicturesRow("Picture")))
                        If memBottomStream Is Nothing = False Then
                            Dim imgBottomBoard As System.Drawing.Image = Image.FromStream(memBottomStream)
                            picBottomBoardImage.Image = imgBottomBoard
                            memBottomStream = Nothing
                        End If
                    End If
                    ' Same column-to-box pairing as the top board, into the Bottom boxes.
                    txtBottomRightX.Text = ConvertToString(tblPicturesRow("BackRightX"))
                    txtBottomBackY.Text = ConvertToString(tblPicturesRow("BackRightY"))
                    txtBottomLeftX.Text = ConvertToString(tblPicturesRow("LeftFrontX"))
                    txtBottomFrontY.Text = ConvertToString(tblPicturesRow("LeftFrontY"))
                    txtBottomPixelX.Text = ConvertToString(tblPicturesRow("PixelSizeX"))
                    txtBottomPixelY.Text = ConvertToString(tblPicturesRow("PixelSizeY"))
                    txtBottomOffsetX.Text = ConvertToString(tblPicturesRow("OffsetX"))
                    txtBottomOffsetY.Text = ConvertToString(tblPicturesRow("OffsetY"))
                End If
            Next
            clsPictures.Dispose(True, False)

            'SequenceExternals
            Dim tblExternals As DataTable = Nothing
            Dim clsExternal As ClsBase
            Dim tblRow2 As DataRow

            clsExternal = New ClsBase(gDatabaseObject, "SequenceExternals", "ExtId")
            ' SequenceExternals rows are read by sequence id, and each row's ExternalNumber picks
            ' one control set.
            If clsExternal IsNot Nothing Then
                If clsExternal.SetDataTable("SELECT * FROM SequenceExternals WHERE SeqId = " & lngSequenceId.ToString) Then
                    If clsExternal.GetDataTable(tblExternals) Then
                        If tblExternals IsNot Nothing Then
                            ' ExternalNumber 1 to 4 selects the E1 to E4 controls, and other
                            ' numbers match no Case and are ignored. Two rows with the same number
                            ' overwrite each other, and the last one read wins.
                            For Each tblRow2 In tblExternals.Rows
                                Select Case ConvertToInteger(tblRow2("ExternalNumber"))
                                    Case 1
                                        ' Every external has six of each field, numbered 0 to 5:
                                        ' SettingN goes to the combo box, TextN to the text box
                                        ' and BooleanN to the check box with the same number.
                                        cboE1Setting0.Text = ConvertToString(tblRow2("Setting0"))
                                        cboE1Setting1.Text = ConvertToString(tblRow2("Setting1"))
                                        cboE1Setting2.Text = ConvertToString(tblRow2("Setting2"))
                                        cboE1Setting3.Text = ConvertToString(tblRow2("Setting3"))
                                        cboE1Setting4.Text = ConvertToString(tblRow2("Setting4"))
                                        cboE1Setting5.Text = ConvertToString(tblRow2("Setting5"))
                                        txtE1Text0.Text = ConvertToString(tblRow2("Text0"))
                                        txtE1Text1.Text = ConvertToString(tblRow2("Text1"))
                                        txtE1Text2.Text = ConvertToString(tblRow2("Text2"))
                                        txtE1Text3.Text = ConvertToString(tblRow2("Text3"))
                                        txtE1Text4.Text = ConvertToString(tblRow2("Text4"))
                                        txtE1Text5.Text = ConvertToString(tblRow2("Text5"))
                                        chkE1Boolean0.Checked = ConvertToBoolean(tblRow2("Boolean0"))
                                        chkE1Boolean1.Checked = ConvertToBoolean(tblRow2("Boolean1"))
                                        chkE1Boolean2.Checked = ConvertToBoolean(tblRow2("Boolean2"))
                                        chkE1Boolean3.Checked = ConvertToBoolean(tblRow2("Boolean3"))
                                        chkE1Boolean4.Checked = ConvertToBoolean(tblRow2("Boolean4"))
                                        chkE1Boolean5.Checked = ConvertToBoolean(tblRow2("Boolean5"))
                                    Case 2
                                        ' Same field layout for external 2.
                                        cboE2Setting0.Text = ConvertToString(tblRow2("Setting0"))
                                        cboE2Setting1.Text = ConvertToString(tblRow2("Setting1"))
                                        cboE2Setting2.Text = ConvertToString(tblRow2("Setting2"))
                                        cboE2Setting3.Text = ConvertToString(tblRow2("Setting3"))
                                        cboE2Setting4.Text = ConvertToString(tblRow2("Setting4"))
                                        cboE2Setting5.Text = ConvertToString(tblRow2("Setting5"))
                                        txtE2Text0.Text = ConvertToString(tblRow2("Text0"))
                                        txtE2Text1.Text = ConvertToString(tblRow2("Text1"))
                                        txtE2Text2.Text = ConvertToString(tblRow2("Text2"))
                                        txtE2Text3.Text = ConvertToString(tblRow2("Text3"))
                                        txtE2Text4.Text = ConvertToString(tblRow2("Text4"))
                                        txtE2Text5.Text = ConvertToString(tblRow2("Text5"))
                                        chkE2Boolean0.Checked = ConvertToBoolean(tblRow2("Boolean0"))
                                        chkE2Boolean1.Checked = ConvertToBoolean(tblRow2("Boolean1"))
                                        chkE2Boolean2.Checked = ConvertToBoolean(tblRow2("Boolean2"))
                                        chkE2Boolean3.Checked = ConvertToBoolean(tblRow2("Boolean3"))
                                        chkE2Boolean4.Checked = ConvertToBoolean(tblRow2("Boolean4"))
                                        chkE2Boolean5.Checked = ConvertToBoolean(tblRow2("Boolean5"))
                                    Case 3
                                        ' Same field layout for external 3.
                                        cboE3Setting0.Text = ConvertToString(tblRow2("Setting0"))
                                        cboE3Setting1.Text = ConvertToString(tblRow2("Setting1"))
                                        cboE3Setting2.Text = ConvertToString(tblRow2("Setting2"))
                                        cboE3Setting3.Text = ConvertToString(tblRow2("Setting3"))
                                        cboE3Setting4.Text = ConvertToString(tblRow2("Setting4"))
                                        cboE3Setting5.Text = ConvertToString(tblRow2("Setting5"))
                                        txtE3Text0.Text = ConvertToString(tblRow2("Text0"))
                                        txtE3Text1.Text = ConvertToString(tblRow2("Text1"))
                                        txtE3Text2.Text = ConvertToString(tblRow2("Text2"))
                                        txtE3Text3.Text = ConvertToString(tblRow2("Text3"))
                                        txtE3Text4.Text = ConvertToString(tblRow2("Text4"))
                                        txtE3Text5.Text = ConvertToString(tblRow2("Text5"))
                                        chkE3Boolean0.Checked = ConvertToBoolean(tblRow2("Boolean0"))
                                        chkE3Boolean1.Checked = ConvertToBoolean(tblRow2("Boolean1"))
                                        chkE3Boolean2.Checked = ConvertToBoolean(tblRow2("Boolean2"))
                                        chkE3Boolean3.Checked = ConvertToBoolean(tblRow2("Boolean3"))
                                        chkE3Boolean4.Checked = ConvertToBoolean(tblRow2("Boolean4"))
                                        chkE3Boolean5.Checked = ConvertToBoolean(tblRow2("Boolean5"))
                                    Case 4
                                        ' Same field layout for external 4.
                                        cboE4Setting0.Text = ConvertToString(tblRow2("Setting0"))
                                        cboE4Setting1.Text = ConvertToString(tblRow2("Setting1"))
                                        cboE4Setting2.Text = ConvertToString(tblRow2("Setting2"))
                                        cboE4Setting3.Text = ConvertToString(tblRow2("Setting3"))
                                        cboE4Setting4.Text = ConvertToString(tblRow2("Setting4"))
                                        cboE4Setting5.Text = ConvertToString(tblRow2("Setting5"))
                                        txtE4Text0.Text = ConvertToString(tblRow2("Text0"))
                                        txtE4Text1.Text = ConvertToString(tblRow2("Text1"))
                                        txtE4Text2.Text = ConvertToString(tblRow2("Text2"))
                                        txtE4Text3.Text = ConvertToString(tblRow2("Text3"))
                                        txtE4Text4.Text = ConvertToString(tblRow2("Text4"))
                                        txtE4Text5.Text = ConvertToString(tblRow2("Text5"))
                                        chkE4Boolean0.Checked = ConvertToBoolean(tblRow2("Boolean0"))
                                        chkE4Boolean1.Checked = ConvertToBoolean(tblRow2("Boolean1"))
                                        chkE4Boolean2.Checked = ConvertToBoolean(tblRow2("Boolean2"))
                                        chkE4Boolean3.Checked = ConvertToBoolean(tblRow2("Boolean3"))
                                        chkE4Boolean4.Checked = ConvertToBoolean(tblRow2("Boolean4"))
                                        chkE4Boolean5.Checked = ConvertToBoolean(tblRow2("Boolean5"))
                                End Select
                            Next
                        End If
                    End If
                End If
                ' Reached whenever no exception occurred, whichever of the tests above failed.
                clsExternal.Dispose(True, False)
            End If
        Catch ex As Exception
            ' Any exception from a query, a missing column, an image decode or an array index ends
            ' the load here. Controls filled before it keep their new values, and later sections
            ' stay as they were.
            DisplayException(ex)
            Exit Sub
        End Try
    End Sub

End Class
