Option Strict Off
Option Explicit On

Imports HWVDBDatabase
Imports DevExpress.XtraRichEdit

Partial Public Class FormPin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves the pin shown on the form to the project database and moves between pins. UpdatePin
    ''' packs the form's controls into a positional array for the shared g_Pin table object.
    ''' According to m_forEdit it either updates the current row or adds a new one. It then stores
    ''' the operator instructions as a Unicode-encoded RTF blob in PinInstructions, and finally
    ''' updates or inserts one PinExternals row for each external number 1 to 4. The Next and
    ''' Previous handlers save through UpdatePin, move the shared zero-based m_Position, reset the
    ''' browse flags through AllowBrowse, reload the controls and raise PinDataChanged.
    ''' </summary>
    Private Sub UpdatePin()
        Try
            Dim lngPinId As Long
            Dim lngRecordCount As Integer
            Dim lngColumnCount As Integer
            Dim arrData() As Object
            Dim arrAssignments() As Object
            Dim i As Integer
            Dim arrResult() As String
            Dim bytData() As Byte
            Dim objInstructions As ClsBase
            Dim objPinExternals As ClsBase
            Dim dtInstructions As DataTable = Nothing
            Dim dtPinExternals As DataTable = Nothing
            Dim drExternals As DataRow
            Dim lngAssignmentSequenceId As Integer
            Dim strMessage As String
            Dim arrExternalAssignment() As Object
            Dim arrExternalFound(4) As Boolean
            Dim intExternalType As Integer

            dtInstructions = Nothing
            dtPinExternals = Nothing
            ' The general defaults arrive as one tab-separated string. arrResult is read only at
            ' index 23 below, where it chooses which instruction editor supplies the RTF.
            arrResult = Split(g_Defaults.GetGeneralDefaults, vbTab)

            ' GetColumnCount fills lngColumnCount, and the array is sized from it so that each
            ' index lines up with a Pins column position.
            g_Pin.GetColumnCount(lngColumnCount)

            ' New Object(n) {} gives n+1 slots, indices 0 through n. The count must be at least 38
            ' or the write to index 38 raises IndexOutOfRangeException, which the Catch reports
            ' before anything is saved. Indices 36 and 37 are never assigned here and stay
            ' Nothing.
            arrData = New Object(lngColumnCount) {}
            arrData(0) = Nothing ' Column 0 is never used
            ' Unlike the pin number and the relay number below, blank text here is not mapped to
            ' DBNull; it goes through ConvertToLong as it is.
            arrData(1) = ConvertToLong(txtCompNetId.Text)
            arrData(2) = txtNetName.Text
            ' A blank pin number is stored as a database null instead of a converted number.
            If txtNum.Text <> "" Then
                arrData(3) = ConvertToInteger(txtNum.Text)
            Else
                arrData(3) = System.DBNull.Value
            End If

            arrData(4) = txtName.Text
            ' Combo boxes are saved by their displayed Text, not by their index, so the stored
            ' value is whatever string the box shows.
            arrData(5) = cboDutyCycle.Text
            ' Check boxes are stored as their Boolean Checked state.
            arrData(6) = chkAutoRange.Checked
            arrData(7) = chkUniquePin.Checked
            arrData(8) = chkScanPin.Checked
            arrData(9) = cboPulseType.Text
            arrData(10) = cboPulse.Text
            arrData(11) = cboPulseLevel.Text

            arrData(12) = cboChannel.Text
            ' The order number is always converted here; both navigation buttons call
            ' IsOrderNumber before they reach this save.
            arrData(13) = ConvertToInteger(txtOrderNumber.Text)

            ' Same blank-to-DBNull rule as the pin number.
            If txtRelayNumber.Text <> "" Then
                arrData(14) = ConvertToInteger(txtRelayNumber.Text)
            Else
                arrData(14) = System.DBNull.Value
            End If

            ' Probe coordinates go in as integers, test probe first and common probe second, each
            ' in X, Y, Z order across columns 15 to 20.
            arrData(15) = ConvertToInteger(txtTestProbeX.Text)
            arrData(16) = ConvertToInteger(txtTestProbeY.Text)
            arrData(17) = ConvertToInteger(txtTestProbeZ.Text)
            arrData(18) = ConvertToInteger(txtCommonProbeX.Text)
            arrData(19) = ConvertToInteger(txtCommonProbeY.Text)
            arrData(20) = ConvertToInteger(txtCommonProbeZ.Text)
            arrData(21) = txtShorts.Text
            arrData(22) = ConvertToInteger(txtCorrectionSteps.Text)
            arrData(23) = chkZ1Signal.Checked
            arrData(24) = chkGetImage.Checked
            arrData(25) = chkZ1Image.Checked
            arrData(26) = chkPause.Checked
            ' Columns 27 to 35 take the raw text of the layout fields with no conversion.
            arrData(27) = Me.txtAccessSurface.Text
            arrData(28) = Me.txtNetPotential.Text
            arrData(29) = Me.txtPinFunction.Text
            arrData(30) = Me.txtPinDirection.Text
            arrData(31) = Me.txtXSize.Text
            arrData(32) = Me.txtYSize.Text
            arrData(33) = Me.txtPadShape.Text
            arrData(34) = Me.txtTechnology.Text
            arrData(35) = Me.txtDrillSize.Text

            ' Column 38 folds two check boxes into one code: 0 when pulse is off, 1 when pulse is
            ' on with Z1 pulse, and 2 when pulse is on without it. For example, chkUsePulse
            ' checked and chkZ1Pulse cleared gives 2. chkZ1Pulse is ignored while chkUsePulse is
            ' cleared.
            If chkUsePulse.Checked Then
                If chkZ1Pulse.Checked Then
                    arrData(38) = 1
                Else
                    arrData(38) = 2
                End If
            Else
                arrData(38) = 0
            End If

            ' m_forEdit chooses between updating the current g_Pin row and inserting a new pin.
            ' Both paths set lngPinId, which the externals step further down uses as its key.
            If m_forEdit Then
                ' When CheckForExternalChanges reports a change, the user must agree to the
                ' deletion. Answering No returns before anything is written, the pin row included.
                If CheckForExternalChanges() Then
                    strMessage = "External settings have been changed, to keep the settings All sequence scans will be deleted)?"
                    If DisplayMessage(strMessage, MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                        Exit Sub
                    End If
                    ' Signatures are deleted before the pin row is updated, so once the user
                    ' confirms they are gone even if the update below fails.
                    g_Dorrovel.DeleteSignatures(True)
                End If
                ' The id of the current g_Pin row is read back and passed to UpdateDataRow as its
                ' key string.
                lngPinId = ConvertToLong(g_Pin.GetId)
                ' Instructions are written only when the pin row update succeeds.
                If g_Pin.UpdateDataRow(lngPinId.ToString, arrData) Then
                    ' Instructions live in their own table keyed by InstId and linked to the pin
                    ' through PinId. A new ClsBase is built for each save and disposed at the end
                    ' of this branch.
                    objInstructions = New ClsBase(gDatabaseObject, "PinInstructions", "InstId")
                    If Not objInstructions Is Nothing Then
                        If objInstructions.SetDataTable("SELECT * FROM PinInstructions WHERE PinId = " & ConvertToString(lngPinId)) Then
                            If objInstructions.GetDataTable(dtInstructions) AndAlso Not dtInstructions Is Nothing Then
                                ' Exactly one existing instruction row is overwritten in place.
                                ' Zero rows, or more than one, fall to the Else branch, which adds
                                ' a new row instead.
                                If dtInstructions.Rows.Count = 1 Then
                                    If Not objInstructions.GetColumnCount(lngColumnCount) Then DisplayMessage("Error Updating Instructions",, "Update Pin", True)
                                    ' Unlike arrData, this array is ReDim'd to the count minus
                                    ' one, so it holds exactly lngColumnCount slots. Index 0, the
                                    ' InstId key, stays Nothing.
                                    ReDim arrAssignments(lngColumnCount - 1)
                                    arrAssignments(1) = lngPinId ' Column 1 is PinId
                                    ' If the defaults string has at least 24 fields and the 24th
                                    ' equals Boolean.TrueString, the RTF comes from the DevExpress
                                    ' recInstructions editor; otherwise it comes from the standard
                                    ' rtbInstructions box. The length test stops an index error on
                                    ' a short defaults string.
                                    If arrResult.Length >= 24 AndAlso arrResult(23) = Boolean.TrueString Then
                                        ' ASCIIEncoding.Unicode is the shared Encoding.Unicode
                                        ' property reached through a derived class. The RTF is
                                        ' therefore stored as UTF-16 little-endian bytes, two per
                                        ' character, not as ASCII.
                                        bytData = System.Text.ASCIIEncoding.Unicode.GetBytes(Me.recInstructions.Document.RtfText)
                                    Else
                                        bytData = System.Text.ASCIIEncoding.Unicode.GetBytes(Me.rtbInstructions.Rtf)
                                    End If

                                    arrAssignments(2) = bytData
                                    ' The InstId of the single fetched row tells UpdateDataRow
                                    ' which row to overwrite.
                                    If Not objInstructions.UpdateDataRow(ConvertToString(dtInstructions.Rows(0).Item("InstId")), arrAssignments) Then
                                        DisplayMessage("Error Updating Instructions",, "Update Pin", True)
                                    End If
                                    ' Every slot is cleared, and ReDim to -1 then leaves an empty
                                    ' array of length zero before the variable is used again.
                                    For i = 0 To lngColumnCount - 1
                                        arrAssignments(i) = Nothing
                                    Next i
                                    ReDim arrAssignments(-1)
                                Else
                                    ' Reached when the pin has no instruction row, or more than
                                    ' one.
                                    If Not objInstructions.GetColumnCount(lngColumnCount) Then DisplayMessage("Error Adding Instructions",, "Update Pin", True)
                                    ReDim arrAssignments(lngColumnCount - 1)
                                    arrAssignments(1) = lngPinId
                                    If arrResult.Length >= 24 AndAlso arrResult(23) = Boolean.TrueString Then
                                        bytData = System.Text.ASCIIEncoding.Unicode.GetBytes(Me.recInstructions.Document.RtfText)
                                    Else
                                        bytData = System.Text.ASCIIEncoding.Unicode.GetBytes(Me.rtbInstructions.Rtf)
                                    End If

                                    arrAssignments(2) = bytData
                                    ' AddDataRow takes lngAssignmentSequenceId as its second
                                    ' argument; this method never reads that value afterwards.
                                    If Not objInstructions.AddDataRow(arrAssignments, lngAssignmentSequenceId) Then
                                        DisplayMessage("Error Adding Instructions",, "Update Pin", True)
                                    End If
                                    For i = 0 To lngColumnCount - 1
                                        arrAssignments(i) = Nothing
                                    Next i
                                    ReDim arrAssignments(-1)
                                End If
                            End If
                        End If
                        objInstructions.Dispose(True)
                    End If
                Else
                    DisplayMessage("Error Updating Pin",, "Update Pin", True)
                End If
            Else
                ' In add mode, the value AddDataRow leaves in lngRecordCount is used as the new
                ' PinId for the reload, the instruction row and the externals.
                If g_Pin.AddDataRow(arrData, lngRecordCount) Then
                    lngPinId = lngRecordCount
                    ' SetDataTable reloads g_Pin with just the new row, and it also gates the
                    ' instruction insert. If it fails, the pin row already added stays, and only
                    ' an error is shown.
                    If g_Pin.SetDataTable("SELECT * FROM Pins WHERE PinId = " & lngPinId.ToString) Then
                        objInstructions = New ClsBase(gDatabaseObject, "PinInstructions", "InstId")
                        If Not objInstructions Is Nothing Then
                            ' Same slot layout as in the edit path: index 1 holds the PinId and
                            ' index 2 the RTF bytes.
                            If Not objInstructions.GetColumnCount(lngColumnCount) Then DisplayMessage("Error Adding Instructions",, "Update Pin", True)
                            ReDim arrAssignments(lngColumnCount - 1)
                            arrAssignments(1) = lngPinId
                            ' Same editor choice, driven by the 24th default field, as in the edit
                            ' path.
                            If arrResult.Length >= 24 AndAlso arrResult(23) = Boolean.TrueString Then
                                bytData = System.Text.ASCIIEncoding.Unicode.GetBytes(Me.recInstructions.Document.RtfText)
                            Else
                                bytData = System.Text.ASCIIEncoding.Unicode.GetBytes(Me.rtbInstructions.Rtf)
                            End If

                            arrAssignments(2) = bytData
                            If Not objInstructions.AddDataRow(arrAssignments, lngAssignmentSequenceId) Then
                                DisplayMessage("Error Adding Instructions",, "Update Pin", True)
                            End If
                            For i = 0 To lngColumnCount - 1
                                arrAssignments(i) = Nothing
                            Next i
                            ReDim arrAssignments(-1)
                            objInstructions.Dispose(True)
                        End If
                    Else
                        DisplayMessage("Error Adding Pin",, "Update Pin", True)
                    End If
                Else
                    DisplayMessage("Error Adding Pin",, "Update Pin", True)
                    Exit Sub
                End If
            End If

            ' Externals are processed in both add and edit mode, after the pin and instruction
            ' writes, and are keyed by lngPinId.
            objPinExternals = New ClsBase(gDatabaseObject, "PinExternals", "ExtId")
            If Not objPinExternals Is Nothing Then
                ' AndAlso short-circuits, so GetDataTable runs only after SetDataTable succeeds,
                ' and the rows are walked only when the table is not Nothing. If any step fails,
                ' no external row is added or updated.
                If objPinExternals.SetDataTable("SELECT * FROM PinExternals WHERE PinId = " & lngPinId.ToString) AndAlso
                        objPinExternals.GetDataTable(dtPinExternals) AndAlso Not dtPinExternals Is Nothing Then
                    ' One column count serves every external row. Each row array gets
                    ' lngColumnCount slots, and index 0 (ExtId) is left Nothing.
                    If Not objPinExternals.GetColumnCount(lngColumnCount) Then DisplayMessage("Error Updating External",, "Add Pin", True)

                    ' The first pass overwrites the rows that already exist, choosing the control
                    ' group by ExternalNumber. A row numbered outside 1 to 4 matches no Case and
                    ' is left unchanged. Two rows with the same number are both overwritten with
                    ' the same values.
                    For Each drExternals In dtPinExternals.Rows
                        ReDim arrExternalAssignment(lngColumnCount - 1)
                        intExternalType = ConvertToInteger(drExternals("ExternalNumber"))
                        Select Case intExternalType
                            Case 1
                                ' All four groups use the same layout: index 1 PinId, 2 the
                                ' external number, 3 to 8 the six combo settings, 9 to 14 the six
                                ' text fields and 15 to 20 the six check boxes.
                                arrExternalAssignment(1) = lngPinId
                                arrExternalAssignment(2) = intExternalType
                                arrExternalAssignment(3) = Me.cboE1Setting0.Text
                                arrExternalAssignment(4) = Me.cboE1Setting1.Text
                                arrExternalAssignment(5) = Me.cboE1Setting2.Text
                                arrExternalAssignment(6) = Me.cboE1Setting3.Text
                                arrExternalAssignment(7) = Me.cboE1Setting4.Text
                                arrExternalAssignment(8) = Me.cboE1Setting5.Text
                                arrExternalAssignment(9) = Me.txtE1Text0.Text
                                arrExternalAssignment(10) = Me.txtE1Text1.Text
                                arrExternalAssignment(11) = Me.txtE1Text2.Text
                                arrExternalAssignment(12) = Me.txtE1Text3.Text
                                arrExternalAssignment(13) = Me.txtE1Text4.Text
                                arrExternalAssignment(14) = Me.txtE1Text5.Text
                                arrExternalAssignment(15) = Me.chkE1Boolean0.Checked
                                arrExternalAssignment(16) = Me.chkE1Boolean1.Checked
                                arrExternalAssignment(17) = Me.chkE1Boolean2.Checked
                                arrExternalAssignment(18) = Me.chkE1Boolean3.Checked
                                arrExternalAssignment(19) = Me.chkE1Boolean4.Checked
                                arrExternalAssignment(20) = Me.chkE1Boolean5.Checked
                                If Not objPinExternals.UpdateDataRow(ConvertToString(drExternals("ExtId")), arrExternalAssignment) Then
                                    DisplayMessage("Error Updating External", , "Add Pin", True)
                                Else
                                    ' The flag is set only on a successful update. A failed update
                                    ' leaves it False, so the second pass adds a new row for that
                                    ' number as well.
                                    arrExternalFound(intExternalType) = True
                                End If
                                For i = 0 To lngColumnCount - 1
                                    arrExternalAssignment(i) = Nothing
                                Next i
                                ReDim arrExternalAssignment(-1)
                            Case 2
                                arrExternalAssignment(1) = lngPinId
                                arrExternalAssignment(2) = intExternalType
                                arrExternalAssignment(3) = Me.cboE2Setting0.Text
                                arrExternalAssignment(4) = Me.cboE2Setting1.Text
                                arrExternalAssignment(5) = Me.cboE2Setting2.Text
                                arrExternalAssignment(6) = Me.cboE2Setting3.Text
                                arrExternalAssignment(7) = Me.cboE2Setting4.Text
                                arrExternalAssignment(8) = Me.cboE2Setting5.Text
                                arrExternalAssignment(9) = Me.txtE2Text0.Text
                                arrExternalAssignment(10) = Me.txtE2Text1.Text
                                arrExternalAssignment(11) = Me.txtE2Text2.Text
                                arrExternalAssignment(12) = Me.txtE2Text3.Text
                                arrExternalAssignment(13) = Me.txtE2Text4.Text
                                arrExternalAssignment(14) = Me.txtE2Text5.Text
                                arrExternalAssignment(15) = Me.chkE2Boolean0.Checked
                                arrExternalAssignment(16) = Me.chkE2Boolean1.Checked
                                arrExternalAssignment(17) = Me.chkE2Boolean2.Checked
                                arrExternalAssignment(18) = Me.chkE2Boolean3.Checked
                                arrExternalAssignment(19) = Me.chkE2Boolean4.Checked
                                arrExternalAssignment(20) = Me.chkE2Boolean5.Checked
                                If Not objPinExternals.UpdateDataRow(ConvertToString(drExternals("ExtId")), arrExternalAssignment) Then
                                    DisplayMessage("Error Updating External", , "Add Pin", True)
                                Else
                                    arrExternalFound(intExternalType) = True
                                End If
                                For i = 0 To lngColumnCount - 1
                                    arrExternalAssignment(i) = Nothing
                                Next i
                                ReDim arrExternalAssignment(-1)
                            Case 3
                                arrExternalAssignment(1) = lngPinId
                                arrExternalAssignment(2) = intExternalType
                                arrExternalAssignment(3) = Me.cboE3Setting0.Text
                                arrExternalAssignment(4) = Me.cboE3Setting1.Text
                                arrExternalAssignment(5) = Me.cboE3Setting2.Text
                                arrExternalAssignment(6) = Me.cboE3Setting3.Text
                                arrExternalAssignment(7) = Me.cboE3Setting4.Text
                                arrExternalAssignment(8) = Me.cboE3Setting5.Text
                                arrExternalAssignment(9) = Me.txtE3Text0.Text
                                arrExternalAssignment(10) = Me.txtE3Text1.Text
                                arrExternalAssignment(11) = Me.txtE3Text2.Text
                                arrExternalAssignment(12) = Me.txtE3Text3.Text
                                arrExternalAssignment(13) = Me.txtE3Text4.Text
                                arrExternalAssignment(14) = Me.txtE3Text5.Text
                                arrExternalAssignment(15) = Me.chkE3Boolean0.Checked
                                arrExternalAssignment(16) = Me.chkE3Boolean1.Checked
                                arrExternalAssignment(17) = Me.chkE3Boolean2.Checked
                                arrExternalAssignment(18) = Me.chkE3Boolean3.Checked
                                arrExternalAssignment(19) = Me.chkE3Boolean4.Checked
                                arrExternalAssignment(20) = Me.chkE3Boolean5.Checked
                                If Not objPinExternals.UpdateDataRow(ConvertToString(drExternals("ExtId")), arrExternalAssignment) Then
                                    DisplayMessage("Error Updating External", , "Add Pin", True)
                                Else
                                    arrExternalFound(intExternalType) = True
                                End If
                                For i = 0 To lngColumnCount - 1
                                    arrExternalAssignment(i) = Nothing
                                Next i
                                ReDim arrExternalAssignment(-1)
                            Case 4
                                arrExternalAssignment(1) = lngPinId
                                arrExternalAssignment(2) = intExternalType
                                arrExternalAssignment(3) = Me.cboE4Setting0.Text
                                arrExternalAssignment(4) = Me.cboE4Setting1.Text
                                arrExternalAssignment(5) = Me.cboE4Setting2.Text
                                arrExternalAssignment(6) = Me.cboE4Setting3.Text
                                arrExternalAssignment(7) = Me.cboE4Setting4.Text
                                arrExternalAssignment(8) = Me.cboE4Setting5.Text
                                arrExternalAssignment(9) = Me.txtE4Text0.Text
                                arrExternalAssignment(10) = Me.txtE4Text1.Text
                                arrExternalAssignment(11) = Me.txtE4Text2.Text
                                arrExternalAssignment(12) = Me.txtE4Text3.Text
                                arrExternalAssignment(13) = Me.txtE4Text4.Text
                                arrExternalAssignment(14) = Me.txtE4Text5.Text
                                arrExternalAssignment(15) = Me.chkE4Boolean0.Checked
                                arrExternalAssignment(16) = Me.chkE4Boolean1.Checked
                                arrExternalAssignment(17) = Me.chkE4Boolean2.Checked
                                arrExternalAssignment(18) = Me.chkE4Boolean3.Checked
                                arrExternalAssignment(19) = Me.chkE4Boolean4.Checked
                                arrExternalAssignment(20) = Me.chkE4Boolean5.Checked
                                If Not objPinExternals.UpdateDataRow(ConvertToString(drExternals("ExtId")), arrExternalAssignment) Then
                                    DisplayMessage("Error Updating External", , "Add Pin", True)
                                Else
                                    arrExternalFound(intExternalType) = True
                                End If
                                For i = 0 To lngColumnCount - 1
                                    arrExternalAssignment(i) = Nothing
                                Next i
                                ReDim arrExternalAssignment(-1)
                        End Select
                    Next drExternals

                    ' The second pass inserts a row for every number 1 to 4 that the first pass
                    ' did not mark. For example, if rows 1 and 3 exist and both update, rows 2 and
                    ' 4 are added, so a fully successful save leaves all four. Index 0 of
                    ' arrExternalFound is never used.
                    For intExternalType = 1 To 4
                        If Not arrExternalFound(intExternalType) Then
                            ' Slots are allocated afresh for each missing number, because the
                            ' first pass leaves the array empty.
                            ReDim arrExternalAssignment(lngColumnCount - 1)
                            Select Case intExternalType
                                Case 1
                                    arrExternalAssignment(1) = lngPinId
                                    arrExternalAssignment(2) = intExternalType
                                    arrExternalAssignment(3) = Me.cboE1Setting0.Text
                                    arrExternalAssignment(4) = Me.cboE1Setting1.Text
                                    arrExternalAssignment(5) = Me.cboE1Setting2.Text
                                    arrExternalAssignment(6) = Me.cboE1Setting3.Text
                                    arrExternalAssignment(7) = Me.cboE1Setting4.Text
                                    arrExternalAssignment(8) = Me.cboE1Setting5.Text
                                    arrExternalAssignment(9) = Me.txtE1Text0.Text
                                    arrExternalAssignment(10) = Me.txtE1Text1.Text
                                    arrExternalAssignment(11) = Me.txtE1Text2.Text
                                    arrExternalAssignment(12) = Me.txtE1Text3.Text
                                    arrExternalAssignment(13) = Me.txtE1Text4.Text
                                    arrExternalAssignment(14) = Me.txtE1Text5.Text
                                    arrExternalAssignment(15) = Me.chkE1Boolean0.Checked
                                    arrExternalAssignment(16) = Me.chkE1Boolean1.Checked
                                    arrExternalAssignment(17) = Me.chkE1Boolean2.Checked
                                    arrExternalAssignment(18) = Me.chkE1Boolean3.Checked
                                    arrExternalAssignment(19) = Me.chkE1Boolean4.Checked
                                    arrExternalAssignment(20) = Me.chkE1Boolean5.Checked
                                    ' Same field layout as the update pass, with AddDataRow in
                                    ' place of UpdateDataRow.
                                    If Not objPinExternals.AddDataRow(arrExternalAssignment, lngAssignmentSequenceId) Then
                                        DisplayMessage("Error Adding External", , "Add Pin", True)
                                    End If
                                    For i = 0 To lngColumnCount - 1
                                        arrExternalAssignment(i) = Nothing
                                    Next i
                                    ReDim arrExternalAssignment(-1)
                                Case 2
                                    arrExternalAssignment(1) = lngPinId
                                    arrExternalAssignment(2) = intExternalType
                                    arrExternalAssignment(3) = Me.cboE2Setting0.Text
                                    arrExternalAssignment(4) = Me.cboE2Setting1.Text
                                    arrExternalAssignment(5) = Me.cboE2Setting2.Text
                                    arrExternalAssignment(6) = Me.cboE2Setting3.Text
                                    arrExternalAssignment(7) = Me.cboE2Setting4.Text
                                    arrExternalAssignment(8) = Me.cboE2Setting5.Text
                                    arrExternalAssignment(9) = Me.txtE2Text0.Text
                                    arrExternalAssignment(10) = Me.txtE2Text1.Text
                                    arrExternalAssignment(11) = Me.txtE2Text2.Text
                                    arrExternalAssignment(12) = Me.txtE2Text3.Text
                                    arrExternalAssignment(13) = Me.txtE2Text4.Text
                                    arrExternalAssignment(14) = Me.txtE2Text5.Text
                                    arrExternalAssignment(15) = Me.chkE2Boolean0.Checked
                                    arrExternalAssignment(16) = Me.chkE2Boolean1.Checked
                                    arrExternalAssignment(17) = Me.chkE2Boolean2.Checked
                                    arrExternalAssignment(18) = Me.chkE2Boolean3.Checked
                                    arrExternalAssignment(19) = Me.chkE2Boolean4.Checked
                                    arrExternalAssignment(20) = Me.chkE2Boolean5.Checked
                                    If Not objPinExternals.AddDataRow(arrExternalAssignment, lngAssignmentSequenceId) Then
                                        DisplayMessage("Error Adding External", , "Add Pin", True)
                                    End If
                                    For i = 0 To lngColumnCount - 1
                                        arrExternalAssignment(i) = Nothing
                                    Next i
                                    ReDim arrExternalAssignment(-1)
                                Case 3
                                    arrExternalAssignment(1) = lngPinId
                                    arrExternalAssignment(2) = intExternalType
                                    arrExternalAssignment(3) = Me.cboE3Setting0.Text
                                    arrExternalAssignment(4) = Me.cboE3Setting1.Text
                                    arrExternalAssignment(5) = Me.cboE3Setting2.Text
                                    arrExternalAssignment(6) = Me.cboE3Setting3.Text
                                    arrExternalAssignment(7) = Me.cboE3Setting4.Text
                                    arrExternalAssignment(8) = Me.cboE3Setting5.Text
                                    arrExternalAssignment(9) = Me.txtE3Text0.Text
                                    arrExternalAssignment(10) = Me.txtE3Text1.Text
                                    arrExternalAssignment(11) = Me.txtE3Text2.Text
                                    arrExternalAssignment(12) = Me.txtE3Text3.Text
                                    arrExternalAssignment(13) = Me.txtE3Text4.Text
                                    arrExternalAssignment(14) = Me.txtE3Text5.Text
                                    arrExternalAssignment(15) = Me.chkE3Boolean0.Checked
                                    arrExternalAssignment(16) = Me.chkE3Boolean1.Checked
                                    arrExternalAssignment(17) = Me.chkE3Boolean2.Checked
                                    arrExternalAssignment(18) = Me.chkE3Boolean3.Checked
                                    arrExternalAssignment(19) = Me.chkE3Boolean4.Checked
                                    arrExternalAssignment(20) = Me.chkE3Boolean5.Checked
                                    If Not objPinExternals.AddDataRow(arrExternalAssignment, lngAssignmentSequenceId) Then
                                        DisplayMessage("Error Adding External", , "Add Pin", True)
                                    End If
                                    For i = 0 To lngColumnCount - 1
                                        arrExternalAssignment(i) = Nothing
                                    Next i
                                    ReDim arrExternalAssignment(-1)
                                Case 4
                                    arrExternalAssignment(1) = lngPinId
                                    arrExternalAssignment(2) = intExternalType
                                    arrExternalAssignment(3) = Me.cboE4Setting0.Text
                                    arrExternalAssignment(4) = Me.cboE4Setting1.Text
                                    arrExternalAssignment(5) = Me.cboE4Setting2.Text
                                    arrExternalAssignment(6) = Me.cboE4Setting3.Text
                                    arrExternalAssignment(7) = Me.cboE4Setting4.Text
                                    arrExternalAssignment(8) = Me.cboE4Setting5.Text
                                    arrExternalAssignment(9) = Me.txtE4Text0.Text
                                    arrExternalAssignment(10) = Me.txtE4Text1.Text
                                    arrExternalAssignment(11) = Me.txtE4Text2.Text
                                    arrExternalAssignment(12) = Me.txtE4Text3.Text
                                    arrExternalAssignment(13) = Me.txtE4Text4.Text
                                    arrExternalAssignment(14) = Me.txtE4Text5.Text
                                    arrExternalAssignment(15) = Me.chkE4Boolean0.Checked
                                    arrExternalAssignment(16) = Me.chkE4Boolean1.Checked
                                    arrExternalAssignment(17) = Me.chkE4Boolean2.Checked
                                    arrExternalAssignment(18) = Me.chkE4Boolean3.Checked
                                    arrExternalAssignment(19) = Me.chkE4Boolean4.Checked
                                    arrExternalAssignment(20) = Me.chkE4Boolean5.Checked
                                    If Not objPinExternals.AddDataRow(arrExternalAssignment, lngAssignmentSequenceId) Then
                                        DisplayMessage("Error Adding External", , "Add Pin", True)
                                    End If
                                    For i = 0 To lngColumnCount - 1
                                        arrExternalAssignment(i) = Nothing
                                    Next i
                                    ReDim arrExternalAssignment(-1)
                            End Select
                        End If
                    Next intExternalType
                End If
                objPinExternals.Dispose(True)
            End If
        Catch objException As Exception
            ' Any exception, including an index error from an unexpected column count, ends the
            ' save where it occurred and is shown through DisplayException.
            DisplayException(objException)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the current pin, then moves one row forward in g_Pin unless it is already on the last
    ''' row.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim lngRecordCount As Long
            ' When IsOrderNumber returns False, nothing is saved and the position does not change.
            If Not IsOrderNumber() Then Exit Sub
            Me.Cursor = Cursors.WaitCursor

            ' The save comes before the row count is read, so a pin just added in add mode is
            ' counted.
            UpdatePin()
            g_Pin.GetRowCount(lngRecordCount)
            ' m_Position is zero-based. With 5 rows, positions run 0 to 4, and Next stops moving
            ' at 4, although the save still happens there.
            If m_Position < CInt(lngRecordCount) - 1 Then
                m_Position = m_Position + 1
                AllowBrowse(m_Position)
                GetPinData()
                ' Listeners receive the id from txtPinId after GetPinData has refreshed it for the
                ' new position.
                RaiseEvent PinDataChanged(ConvertToInteger(txtPinId.Text))
            End If

        Catch objException As Exception
            DisplayException(objException)
        Finally
            ' Finally restores the cursor on every exit, including the early Exit Sub above.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of btnNext_Click, moving backwards. It needs no row count because the lower bound is
    ''' always position 0.
    ''' </summary>
    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If Not IsOrderNumber() Then Exit Sub
            Me.Cursor = Cursors.WaitCursor

            ' Saves before moving, as Next does, so the current edits are written even at position
            ' 0.
            UpdatePin()
            If m_Position > 0 Then
                m_Position = m_Position - 1
                AllowBrowse(m_Position)
                GetPinData()
                RaiseEvent PinDataChanged(ConvertToInteger(txtPinId.Text))
            End If

        Catch objException As Exception
            DisplayException(objException)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Maps a zero-based position to the two flags: the first is True when p is above 0, the second
    ''' when p is below the last index. With 3 rows, p=0 gives (False, True), p=1 gives (True, True)
    ''' and p=2 gives (True, False).
    ''' </summary>
    Private Sub AllowBrowse(ByVal p As Integer)
        Try
            Dim lngRecordCount As Long
            g_Pin.GetRowCount(lngRecordCount)
            ' The single-row case has to be tested first; otherwise p=0 would match the next
            ' branch and set the second flag. With zero rows the last index is -1, so p=0 falls
            ' through to the second branch.
            If p = CInt(lngRecordCount) - 1 And p = 0 Then
                SetBrowseButtons(False, False)
            ElseIf p = 0 Then
                SetBrowseButtons(False, True)
            ElseIf p = CInt(lngRecordCount) - 1 Then
                SetBrowseButtons(True, False)
            Else
                SetBrowseButtons(True, True)
            End If
        Catch objException As Exception
            DisplayException(objException)
        End Try
    End Sub

    Private Sub SetBrowseButtons(ByVal f1 As Boolean, ByVal f2 As Boolean)
    End Sub

    ''' <summary>
    ''' Opens the help file from the application's startup folder at a fixed topic id, with the form
    ''' as owner; the path is joined with a forward slash.
    ''' </summary>
    Private Sub btnHelp_Click_1(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnHelp.Click
        Try
            Call System.Windows.Forms.Help.ShowHelp(Me, System.Windows.Forms.Application.StartupPath & "/" & g_HelpFile, HelpNavigator.TopicId, "2171")
        Catch objException As Exception
            DisplayException(objException)
        End Try
    End Sub

End Class
