Option Strict Off
Option Explicit On

Imports DorrovelAppDLL.ModTestDLL
Imports DorrovelAppDLL.ClsSequenceDLL
Imports DorrovelAppDLL.ClsDefaults

Partial Public Class FormNet
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads one net of the current component into the dialog, or fills defaults for a new one,
    ''' then validates the order number, saves through AddNet and raises NetDataChanged. The caller
    ''' sets the row with SetRowPosition, which stores m_Position and passes it to AllowBrowse. Load
    ''' then picks edit, insert or add mode from m_forEdit and m_OrderNumber. Edit mode reads the
    ''' g_Component data view at m_Position plus the ComponentInstructions and ComponentExternals
    ''' rows for its CompNetId; new nets get net defaults and a pin list instead. Field 23 of the
    ''' general defaults, when "True", selects the recInstructions editor over rtbInstructions
    ''' everywhere the instructions are shown or filled.
    ''' </summary>
    Public Sub SetRowPosition(ByVal p As Integer)
        m_Position = p
        AllowBrowse(p)
    End Sub

    ''' <summary>
    ''' Returns the index last stored by SetRowPosition, which GetNetData uses to pick the row from
    ''' the component data view.
    ''' </summary>
    Public Function GetRowPosition() As Integer
        Return m_Position
    End Function

    ''' <summary>
    ''' Keeps the caller's id in m_sId as given, without checking it.
    ''' </summary>
    Public Sub SetId(ByVal sId As String)
        m_sId = sId
    End Sub

    ''' <summary>
    ''' Copies one stored net into the controls in three passes: the component row, its instructions
    ''' blob, then up to four external-instrument rows. Any exception is shown through
    ''' DisplayException and leaves the controls only partly filled.
    ''' </summary>
    Private Sub GetNetData()
        Dim i As Integer
        Dim aDefaults() As String
        Dim dr As DataRow = Nothing
        Dim drExt As DataRow = Nothing
        Dim dt As DataTable = Nothing
        Dim dtExt As DataTable = Nothing, lCompNetId As Long
        Dim aBuffer() As Byte, dvRow As DataRowView

        Try
            aDefaults = Split(g_Defaults.GetGeneralDefaults(), vbTab)
            ' An m_Position outside the data view throws here, so nothing is filled and the catch
            ' reports it.
            dvRow = g_Component.GetDataView()(m_Position)

            txtCompNetId.Text = ConvertToString(ConvertToLong(dvRow("CompNetId")))
            lCompNetId = ConvertToLong(dvRow("CompNetId"))
            txtSeqId.Text = ConvertToString(ConvertToLong(dvRow("SeqId")))
            txtName.Text = ConvertToString(dvRow("Name"))
            txtOrderNumber.Text = ConvertToString(dvRow("OrderNumber"))
            cboNumberOfPins.Text = ConvertToString(dvRow("NumberOfPins"))
            ' Only the side named by the sequence's current row gets a pin list and is enabled.
            ' The loop runs from 0 up to the pin count inclusive, so 4 pins gives "All", 0, 1, 2,
            ' 3, 4, which is six items.
            cboTopPin.Items.Clear()
            cboBottomPin.Items.Clear()
            g_Sequence.GetCurrentDataRow(dr)
            If ConvertToString(dr("Side")) = "Top" Then
                cboTopPin.Items.Add("All")
                If cboNumberOfPins.Text <> "" Then
                    For i = 0 To ConvertToInteger(cboNumberOfPins.Text)
                        cboTopPin.Items.Add(i)
                    Next
                End If
                cboTopPin.Enabled = True
                cboBottomPin.Enabled = False
            Else
                cboBottomPin.Items.Add("All")
                If cboNumberOfPins.Text <> "" Then
                    For i = 0 To ConvertToInteger(cboNumberOfPins.Text)
                        cboBottomPin.Items.Add(i)
                    Next
                End If
                cboBottomPin.Enabled = True
                cboTopPin.Enabled = False
            End If
            ' Both combos take their stored text even though one of them is disabled for the
            ' current side.
            cboTopPin.Text = ConvertToString(dvRow("TopPin"))
            cboBottomPin.Text = ConvertToString(dvRow("BottomPin"))
            cboConnectionType.Text = ConvertToString(dvRow("ConnectionType"))
            cboOpenCheckType.Text = ConvertToString(dvRow("OpenCheckType"))
            cboOpenRecheckDepth.Text = ConvertToString(dvRow("OpenReCheckDepth"))
            cboCorrectionSteps.Text = ConvertToString(dvRow("CorrectionSteps"))
            chkPause.Checked = ConvertToBoolean(ConvertToString(dvRow("Pause")))
            ' A null Test value counts as checked, which matches the default SetNetDefaults gives
            ' new nets.
            If IsDBNull(dvRow("Test")) Then
                chkTest.Checked = True
            Else
                chkTest.Checked = ConvertToBoolean(dvRow("Test"))
            End If

            dr = Nothing
            Dim cBase As ClsBase = New ClsBase(gDatabaseObject, "ComponentInstructions", "InstId")
            If cBase IsNot Nothing Then
                ' The instructions are loaded only when exactly one row matches the CompNetId.
                ' Zero or several rows leave the editor unchanged.
                If cBase.SetDataTable("SELECT * FROM ComponentInstructions WHERE CompNetId = " & ConvertToString(ConvertToLong(dvRow("CompNetId")))) Then
                    If cBase.GetDataTable(dt) Then
                        If dt IsNot Nothing Then
                            If dt.Rows.Count = 1 Then
                                ' The stored bytes are decoded as UTF-16 (Encoding.Unicode) and
                                ' treated as RTF. The same field-23 check as in Load picks which
                                ' editor receives them.
                                aBuffer = ConvertToByteArray(dt.Rows(0)("Instructions"))
                                If aBuffer IsNot Nothing Then
                                    If aDefaults.Length >= 24 AndAlso aDefaults(23) = "True" Then
                                        recInstructions.Document.RtfText = System.Text.Encoding.Unicode.GetString(aBuffer)
                                    Else
                                        rtbInstructions.Rtf = System.Text.Encoding.Unicode.GetString(aBuffer)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
                cBase.Dispose(True, False)
            End If
            Dim cBaseExt As ClsBase = New ClsBase(gDatabaseObject, "ComponentExternals", "ExtId")
            If cBaseExt IsNot Nothing Then
                ' Uses the CompNetId captured before the first query, so both lookups are keyed by
                ' the same net.
                If cBaseExt.SetDataTable("SELECT * FROM ComponentExternals WHERE CompNetId = " & ConvertToString(lCompNetId)) Then
                    If cBaseExt.GetDataTable(dtExt) Then

                        If dtExt IsNot Nothing Then
                            ' ExternalNumber 1 to 4 chooses one control group; any other number is
                            ' ignored. If two rows share a number, the later row overwrites the
                            ' earlier one's values.
                            For Each drExt In dtExt.Rows
                                Select Case ConvertToInteger(drExt("ExternalNumber"))
                                    Case 1
                                        cboE1Setting0.Text = ConvertToString(drExt("Setting0"))
                                        cboE1Setting1.Text = ConvertToString(drExt("Setting1"))
                                        cboE1Setting2.Text = ConvertToString(drExt("Setting2"))
                                        cboE1Setting3.Text = ConvertToString(drExt("Setting3"))
                                        cboE1Setting4.Text = ConvertToString(drExt("Setting4"))
                                        cboE1Setting5.Text = ConvertToString(drExt("Setting5"))
                                        txtE1Text0.Text = ConvertToString(drExt("Text0"))
                                        txtE1Text1.Text = ConvertToString(drExt("Text1"))
                                        txtE1Text2.Text = ConvertToString(drExt("Text2"))
                                        txtE1Text3.Text = ConvertToString(drExt("Text3"))
                                        txtE1Text4.Text = ConvertToString(drExt("Text4"))
                                        txtE1Text5.Text = ConvertToString(drExt("Text5"))
                                        chkE1Boolean0.Checked = ConvertToBoolean(drExt("Boolean0"))
                                        chkE1Boolean1.Checked = ConvertToBoolean(drExt("Boolean1"))
                                        chkE1Boolean2.Checked = ConvertToBoolean(drExt("Boolean2"))
                                        chkE1Boolean3.Checked = ConvertToBoolean(drExt("Boolean3"))
                                        chkE1Boolean4.Checked = ConvertToBoolean(drExt("Boolean4"))
                                        chkE1Boolean5.Checked = ConvertToBoolean(drExt("Boolean5"))
                                    Case 2
                                        cboE2Setting0.Text = ConvertToString(drExt("Setting0"))
                                        cboE2Setting1.Text = ConvertToString(drExt("Setting1"))
                                        cboE2Setting2.Text = ConvertToString(drExt("Setting2"))
                                        cboE2Setting3.Text = ConvertToString(drExt("Setting3"))
                                        cboE2Setting4.Text = ConvertToString(drExt("Setting4"))
                                        cboE2Setting5.Text = ConvertToString(drExt("Setting5"))
                                        txtE2Text0.Text = ConvertToString(drExt("Text0"))
                                        txtE2Text1.Text = ConvertToString(drExt("Text1"))
                                        txtE2Text2.Text = ConvertToString(drExt("Text2"))
                                        txtE2Text3.Text = ConvertToString(drExt("Text3"))
                                        txtE2Text4.Text = ConvertToString(drExt("Text4"))
                                        txtE2Text5.Text = ConvertToString(drExt("Text5"))
                                        chkE2Boolean0.Checked = ConvertToBoolean(drExt("Boolean0"))
                                        chkE2Boolean1.Checked = ConvertToBoolean(drExt("Boolean1"))
                                        chkE2Boolean2.Checked = ConvertToBoolean(drExt("Boolean2"))
                                        chkE2Boolean3.Checked = ConvertToBoolean(drExt("Boolean3"))
                                        chkE2Boolean4.Checked = ConvertToBoolean(drExt("Boolean4"))
                                        chkE2Boolean5.Checked = ConvertToBoolean(drExt("Boolean5"))
                                    Case 3
                                        cboE3Setting0.Text = ConvertToString(drExt("Setting0"))
                                        cboE3Setting1.Text = ConvertToString(drExt("Setting1"))
                                        cboE3Setting2.Text = ConvertToString(drExt("Setting2"))
                                        cboE3Setting3.Text = ConvertToString(drExt("Setting3"))
                                        cboE3Setting4.Text = ConvertToString(drExt("Setting4"))
                                        cboE3Setting5.Text = ConvertToString(drExt("Setting5"))
                                        txtE3Text0.Text = ConvertToString(drExt("Text0"))
                                        txtE3Text1.Text = ConvertToString(drExt("Text1"))
                                        txtE3Text2.Text = ConvertToString(drExt("Text2"))
                                        txtE3Text3.Text = ConvertToString(drExt("Text3"))
                                        txtE3Text4.Text = ConvertToString(drExt("Text4"))
                                        txtE3Text5.Text = ConvertToString(drExt("Text5"))
                                        chkE3Boolean0.Checked = ConvertToBoolean(drExt("Boolean0"))
                                        chkE3Boolean1.Checked = ConvertToBoolean(drExt("Boolean1"))
                                        chkE3Boolean2.Checked = ConvertToBoolean(drExt("Boolean2"))
                                        chkE3Boolean3.Checked = ConvertToBoolean(drExt("Boolean3"))
                                        chkE3Boolean4.Checked = ConvertToBoolean(drExt("Boolean4"))
                                        chkE3Boolean5.Checked = ConvertToBoolean(drExt("Boolean5"))
                                    Case 4
                                        cboE4Setting0.Text = ConvertToString(drExt("Setting0"))
                                        cboE4Setting1.Text = ConvertToString(drExt("Setting1"))
                                        cboE4Setting2.Text = ConvertToString(drExt("Setting2"))
                                        cboE4Setting3.Text = ConvertToString(drExt("Setting3"))
                                        cboE4Setting4.Text = ConvertToString(drExt("Setting4"))
                                        cboE4Setting5.Text = ConvertToString(drExt("Setting5"))
                                        txtE4Text0.Text = ConvertToString(drExt("Text0"))
                                        txtE4Text1.Text = ConvertToString(drExt("Text1"))
                                        txtE4Text2.Text = ConvertToString(drExt("Text2"))
                                        txtE4Text3.Text = ConvertToString(drExt("Text3"))
                                        txtE4Text4.Text = ConvertToString(drExt("Text4"))
                                        txtE4Text5.Text = ConvertToString(drExt("Text5"))
                                        chkE4Boolean0.Checked = ConvertToBoolean(drExt("Boolean0"))
                                        chkE4Boolean1.Checked = ConvertToBoolean(drExt("Boolean1"))
                                        chkE4Boolean2.Checked = ConvertToBoolean(drExt("Boolean2"))
                                        chkE4Boolean3.Checked = ConvertToBoolean(drExt("Boolean3"))
                                        chkE4Boolean4.Checked = ConvertToBoolean(drExt("Boolean4"))
                                        chkE4Boolean5.Checked = ConvertToBoolean(drExt("Boolean5"))
                                End Select
                            Next drExt
                        End If
                    End If
                End If
                cBaseExt.Dispose(True, False)
            End If
        Catch ex As Exception
            Call DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills a new net from the tab-separated net defaults in a fixed order: pin count, connection
    ''' type, recheck depth index, open check type, correction steps, pause and instructions. With
    ''' fewer than seven fields the indexing throws and the catch skips all remaining steps.
    ''' </summary>
    Private Sub SetNetDefaults()
        Dim i As Integer
        Dim aDefaults() As String, aGeneralDefaults() As String
        Try
            aDefaults = Split(g_Defaults.GetNetDefaults(), vbTab)
            aGeneralDefaults = Split(g_Defaults.GetGeneralDefaults(), vbTab)
            ' Items.Add appends without clearing, so each call adds another 1 to 2048 run to the
            ' list.
            For i = 1 To 2048
                'Cast to String or error
                cboNumberOfPins.Items.Add(ConvertToString(i))
            Next i
            cboNumberOfPins.Text = aDefaults(0)
            cboConnectionType.Text = aDefaults(1)
            ' The depth is chosen by index rather than by text, because Load fills this list with
            ' unit-converted values. The default must therefore be a valid index into
            ' OpenRecheckDepthMils.
            cboOpenRecheckDepth.SelectedIndex = ConvertToInteger(aDefaults(2))
            cboOpenCheckType.Text = aDefaults(3)
            cboCorrectionSteps.Text = aDefaults(4)
            chkPause.Checked = ConvertToBoolean(aDefaults(5))
            ' Plain text is set first. If the default is not valid RTF, the Rtf assignment below
            ' throws ArgumentException, leaving this text in place while the catch skips the Test
            ' and SeqId steps.
            rtbInstructions.Text = aDefaults(6)
            If aGeneralDefaults.Length >= 24 AndAlso aGeneralDefaults(23) = "True" Then
                recInstructions.Document.RtfText = aDefaults(6)
            Else
                rtbInstructions.Rtf = aDefaults(6)
            End If
            chkTest.CheckState = System.Windows.Forms.CheckState.Checked
            ' A new net always takes the id of the sequence that is current when the dialog fills.
            txtSeqId.Text = g_Sequence.GetId()
        Catch ex As Exception
            Call DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the pin list for the current side like GetNetData, but selects from net default
    ''' field 7: true selects "All", otherwise "1". For example, a pin count of "2" gives the items
    ''' "All", 0, 1, 2 with "1" selected.
    ''' </summary>
    Private Sub SetTopBottomPin()
        Dim i As Integer, aDefaults() As String
        Dim dr As DataRow = Nothing
        ' The defaults are split outside the Try, so only the list building and selection below
        ' are covered by the catch.
        aDefaults = Split(g_Defaults.GetNetDefaults(), vbTab)

        Try
            cboTopPin.Items.Clear()
            cboBottomPin.Items.Clear()
            g_Sequence.GetCurrentDataRow(dr)
            If ConvertToString(dr("Side")) = "Top" Then
                cboTopPin.Items.Add("All")
                For i = 0 To ConvertToInteger(cboNumberOfPins.Text)
                    cboTopPin.Items.Add(i)
                Next
                cboTopPin.Enabled = True
                If ConvertToBoolean(aDefaults(7)) Then
                    cboTopPin.Text = "All"
                Else
                    cboTopPin.Text = "1"
                End If
                cboBottomPin.Enabled = False
            Else
                cboBottomPin.Items.Add("All")
                For i = 0 To ConvertToInteger(cboNumberOfPins.Text)
                    cboBottomPin.Items.Add(i)
                Next
                cboBottomPin.Enabled = True
                If ConvertToBoolean(aDefaults(7)) Then
                    cboBottomPin.Text = "All"
                Else
                    cboBottomPin.Text = "1"
                End If
                cboTopPin.Enabled = False
            End If
        Catch ex As Exception
            Call DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Prepares the shared lists first, then fills by mode, then sets up the external groups and
    ''' button states. The lists must be populated before GetNetData or SetNetDefaults sets their
    ''' text or index.
    ''' </summary>
    Private Sub FormNet_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim aOpenCheckTypes() As String
        Dim i As Integer, lCount As Long, sUnitOfMeasure As String
        Dim bEnable As Boolean, dr As DataRow = Nothing, drTopBottom As DataRow = Nothing, aTemp() As String

        Try
            aTemp = Split(g_Defaults.GetGeneralDefaults(), vbTab)

            ' The instructions editor is chosen by the same field-23 test used in GetNetData and
            ' SetNetDefaults, so the visible editor is the one those methods write to.
            If aTemp.Length >= 24 AndAlso aTemp(23) = "True" Then
                rtbInstructions.Visible = False
                recInstructions.Visible = True
            Else
                recInstructions.Visible = False
                rtbInstructions.Visible = True
            End If
            cboOpenRecheckDepth.Items.Clear()
            g_Board.GetCurrentDataRow(dr)
            sUnitOfMeasure = ConvertToString(dr("UnitOfMeasure"))
            ' Each recheck depth is stored in mils and converted to the board's unit of measure.
            ' Item i here always corresponds to OpenRecheckDepthMils(i), which is what the
            ' index-based default depends on.
            For i = 0 To UBound(OpenRecheckDepthMils)
                cboOpenRecheckDepth.Items.Add(g_Dorrovel.ConvertUOM(ConvertToDouble(OpenRecheckDepthMils(i)), sUnitOfMeasure, "Mils"))
            Next i
            dr = Nothing
            cboConnectionType.DataSource = ConnectionType
            cboOpenCheckType.DataSource = OpenCheckType
            ' Correction steps offer the strings "0" to "10".
            aOpenCheckTypes = New String() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10"}
            cboCorrectionSteps.DataSource = aOpenCheckTypes
            g_Sequence.GetCurrentDataRow(drTopBottom)
            If ConvertToString(drTopBottom("Side")) = "Top" Then
                bEnable = True
            Else
                bEnable = False
            End If
            ' Both combos get the same state here: enabled for the top side, disabled otherwise.
            ' GetNetData or SetTopBottomPin later sets each one per side.
            cboTopPin.Enabled = bEnable
            cboBottomPin.Enabled = cboTopPin.Enabled
            drTopBottom = Nothing

            ' Edit mode loads the stored net and locks the pin count. Otherwise a positive
            ' m_OrderNumber means insert at that position, and zero or less appends after the last
            ' row; with 5 rows the order number becomes 6.
            If m_forEdit Then
                Text = "Edit Net"
                GetNetData()
                cboNumberOfPins.Enabled = False
            Else
                If m_OrderNumber > 0 Then
                    Text = "Insert Net"
                    txtOrderNumber.Text = ConvertToString(m_OrderNumber)
                Else
                    Text = "Add New Net"
                    g_Component.GetRowCount(lCount)
                    txtOrderNumber.Text = ConvertToString(lCount + 1)
                End If
                ' Defaults must come first because SetTopBottomPin builds the pin list from the
                ' pin-count text that SetNetDefaults sets.
                SetNetDefaults()
                SetTopBottomPin()
            End If
            SetupExternal()
            txtName.Focus()
            EnableButtons()
        Catch ex As Exception
            Call DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the current net and then resets the dialog so another net can be added without closing
    ''' it.
    ''' </summary>
    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            Dim CompNetId As Long
            Dim lCount As Long

            If Not IsOrderNumber() Then Exit Sub
            CompNetId = AddNet()
            If CompNetId <= 0 Then Exit Sub
            ' The event fires after every successful save, with True as its second argument for a
            ' new net and False for an edit.
            RaiseEvent NetDataChanged(CompNetId, Not m_forEdit)
            ' From here on the dialog stays in add mode, and the order number becomes the new row
            ' count plus one.
            m_forEdit = False
            Text = "Add New Net"
            g_Component.GetRowCount(lCount)
            txtOrderNumber.Text = ConvertToString(lCount + 1)
            ' Clearing the id makes the next save go in as a new net. The pin list is not rebuilt
            ' here, so it keeps its current items.
            txtCompNetId.Text = ""
            SetNetDefaults()
            txtName.Text = ""
            txtName.Focus()
            Exit Sub
        Catch ex As Exception
            Call DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Closes the dialog and raises NetDataChanged only when AddNet returns a positive id. The
    ''' second argument is True for a new net and False for an edit. On a zero or negative id the
    ''' dialog stays open and the cursor is restored.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim CompNetId As Long
        If Not IsOrderNumber() Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        CompNetId = AddNet()
        If (CompNetId > 0) Then
            RaiseEvent NetDataChanged(CompNetId, Not m_forEdit)
            Me.Close()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Rejects an empty order number, one longer than 10 characters, or one IsNumeric refuses;
    ''' "12a" fails and "0012" passes. Since IsNumeric is the only format test, values such as "-3"
    ''' or "1.5" also pass. All three tests are evaluated because Or does not short-circuit.
    ''' </summary>
    Private Function IsOrderNumber() As Boolean
        If txtOrderNumber.Text = "" Or txtOrderNumber.Text.Length > 10 Or Not (IsNumeric(txtOrderNumber.Text)) Then
            Call DisplayMessage("Invalid order number.", MsgBoxStyle.OkOnly, Nothing, False)
            txtOrderNumber.Focus()
            Return False
        Else
            Return True
        End If
    End Function

End Class
