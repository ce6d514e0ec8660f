Imports System.Text
Partial Public Class FormPin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stores the row index into g_Pin's data view that GetPinData reads, then passes it to
    ''' AllowBrowse. Call this before the form loads: FormPin_Load calls GetPinData, which indexes
    ''' the view with m_Position. An index beyond the view's rows throws there, and DisplayException
    ''' reports it.
    ''' </summary>
    Public Sub SetRowPosition(p As Integer)
        m_Position = p
        AllowBrowse(m_Position)
    End Sub

    ''' <summary>
    ''' Returns the same index last stored by SetRowPosition, unchanged.
    ''' </summary>
    Public Function GetRowPosittion() As Integer
        Return m_Position
    End Function

    ''' <summary>
    ''' Fills the dialog in three passes. First comes the pin row at m_Position in g_Pin's view,
    ''' then the single PinInstructions row, then any PinExternals rows. The last two are looked up
    ''' by the PinId just written to txtPinId. Any exception stops filling at that point and is
    ''' shown by DisplayException, so later controls keep their designer values.
    ''' </summary>
    Private Sub GetPinData()
        Dim ilPinId As Long = CLng(Val(g_Pin.GetId))
        Dim dt As DataTable = Nothing
        Dim dt1 As DataTable = Nothing
        Try
            Dim dr As DataRow
            Dim dv As DataView
            Dim asDefaults() As String
            Dim abExternalExternalInstructions() As Byte

            ' General defaults arrive as one tab-separated string. Field 23 decides which
            ' instruction editor gets the text. For example, 24 fields with the last equal to
            ' "True" gives Length 24 and asDefaults(23) = "True", so the rich edit control is
            ' used. Fewer than 24 fields falls back to rtbInstructions.
            asDefaults = Split(g_Defaults.GetGeneralDefaults, vbTab)
            ' m_Position indexes the DataView, not the table, so it follows the view's current
            ' sort and filter. txtPinId is filled first because both later queries read the pin id
            ' back from that text box.
            dv = g_Pin.GetDataView

            'fields from the pins table
            txtPinId.Text = ConvertToString(dv.Item(m_Position).Item("PinId"))
            txtCompNetId.Text = ConvertToString(dv.Item(m_Position).Item("CompNetId"))
            txtNetName.Text = ConvertToString(dv.Item(m_Position).Item("NetName"))
            txtNum.Text = ConvertToString(dv.Item(m_Position).Item("PinNumber"))
            txtName.Text = ConvertToString(dv.Item(m_Position).Item("Name"))
            ' cboDutyCycle already holds "2%" to "50%" from Load, so a stored value in that same
            ' form matches a list entry.
            cboDutyCycle.Text = ConvertToString(dv.Item(m_Position).Item("DutyCycle"))
            chkAutoRange.Checked = ConvertToBoolean(dv.Item(m_Position).Item("AutoRange"))
            chkUniquePin.Checked = ConvertToBoolean(dv.Item(m_Position).Item("UniquePin"))
            chkScanPin.Checked = ConvertToBoolean(dv.Item(m_Position).Item("ScanPin"))
            ' Load binds these four combos to their data sources before calling GetPinData, so the
            ' text set here is not replaced by a later binding.
            cboPulseType.Text = ConvertToString(dv.Item(m_Position).Item("PulseType"))
            cboPulse.Text = ConvertToString(dv.Item(m_Position).Item("Pulse"))
            cboPulseLevel.Text = ConvertToString(dv.Item(m_Position).Item("PulseLevel"))
            cboChannel.Text = ConvertToString(dv.Item(m_Position).Item("Channel"))
            txtOrderNumber.Text = ConvertToString(dv.Item(m_Position).Item("OrderNumber"))
            txtRelayNumber.Text = ConvertToString(dv.Item(m_Position).Item("RelayNumber"))
            ' Z1 columns fill the test-probe boxes and Z2 columns fill the common-probe boxes, one
            ' coordinate per box.
            txtTestProbeX.Text = ConvertToString(dv.Item(m_Position).Item("Z1X"))
            txtTestProbeY.Text = ConvertToString(dv.Item(m_Position).Item("Z1Y"))
            txtTestProbeZ.Text = ConvertToString(dv.Item(m_Position).Item("Z1Z"))
            txtCommonProbeX.Text = ConvertToString(dv.Item(m_Position).Item("Z2X"))
            txtCommonProbeY.Text = ConvertToString(dv.Item(m_Position).Item("Z2Y"))
            txtCommonProbeZ.Text = ConvertToString(dv.Item(m_Position).Item("Z2Z"))
            txtShorts.Text = ConvertToString(dv.Item(m_Position).Item("Shorts"))
            txtCorrectionSteps.Text = ConvertToString(dv.Item(m_Position).Item("CorrectionSteps"))
            chkZ1Signal.Checked = ConvertToBoolean(dv.Item(m_Position).Item("Z1Signal"))
            chkGetImage.Checked = ConvertToBoolean(dv.Item(m_Position).Item("GetImage"))
            chkZ1Image.Checked = ConvertToBoolean(dv.Item(m_Position).Item("Z1Image"))
            chkPause.Checked = ConvertToBoolean(dv.Item(m_Position).Item("Pause"))
            txtAccessSurface.Text = ConvertToString(dv.Item(m_Position).Item("AccessSurface"))
            txtNetPotential.Text = ConvertToString(dv.Item(m_Position).Item("NetPotential"))
            txtPinFunction.Text = ConvertToString(dv.Item(m_Position).Item("PinFunction"))
            txtPinDirection.Text = ConvertToString(dv.Item(m_Position).Item("PinDirection"))
            txtXSize.Text = ConvertToString(dv.Item(m_Position).Item("XSize"))
            txtYSize.Text = ConvertToString(dv.Item(m_Position).Item("YSize"))
            txtPadShape.Text = ConvertToString(dv.Item(m_Position).Item("PadShape"))
            txtTechnology.Text = ConvertToString(dv.Item(m_Position).Item("Technology"))
            txtDrillSize.Text = ConvertToString(dv.Item(m_Position).Item("DrillSize"))
            ' Determine the state of the Z1Pulse CheckBox and if the signal power is set to 30 then check the UsePulse CheckBox
            Select Case (ConvertToInteger(dv.Item(m_Position).Item("ExtraInteger")))
                ' ExtraInteger drives two check boxes. 0 clears both, 1 checks both, and 2 checks
                ' only chkUsePulse. Any other value, such as 3 or -1, is treated like 0.
                Case 0
                    chkZ1Pulse.Checked = False
                    chkUsePulse.Checked = False
                Case 1
                    chkZ1Pulse.Checked = True
                    chkUsePulse.Checked = True
                Case 2
                    chkZ1Pulse.Checked = False
                    chkUsePulse.Checked = True
                Case Else
                    chkZ1Pulse.Checked = False
                    chkUsePulse.Checked = False
            End Select


            'fields from the pininstructions table
            Dim PinInstruction = New ClsBase(gDatabaseObject, "PinInstructions", "InstId")
            ' The pin id is read back from txtPinId through Val. A blank id gives 0, and a value
            ' like "12abc" gives 12. The query therefore runs against whatever number Val
            ' extracts.
            If Not PinInstruction Is Nothing Then
                Try
                If PinInstruction.SetDataTable("SELECT * FROM PinInstructions WHERE PinId = " & CLng(Val(txtPinId.Text))) Then
                    If PinInstruction.GetDataTable(dt) Then
                        If Not dt Is Nothing Then
                            ' Only a result of exactly one row is loaded. With zero or several
                            ' rows, txtInstructionsId and both editors keep whatever they held
                            ' before.
                            If dt.Rows.Count = 1 Then
                                txtInstructionsId.Text = ConvertToString(dt.Rows(0).Item("InstId"))
                                ' The instructions column holds RTF as bytes. It is decoded with
                                ' Encoding.Unicode (UTF-16 little-endian), so it must have been
                                ' stored with the same encoding to read back correctly.
                                abExternalExternalInstructions = ConvertToByteArray(dt.Rows(0).Item("Instructions"))
                                If abExternalExternalInstructions IsNot Nothing Then
                                    ' This is the same defaults test as in Load, so the text
                                    ' always lands in the editor Load made visible.
                                    If (asDefaults.Length >= 24 AndAlso asDefaults(23) = "True") Then
                                        recInstructions.Document.RtfText = Encoding.Unicode.GetString(abExternalExternalInstructions)
                                    Else
                                        rtbInstructions.Rtf = Encoding.Unicode.GetString(abExternalExternalInstructions)        'byte-array to string
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
                Finally
                    PinInstruction.Dispose(True, False)
                End Try
            End If

            'fields from the PinExternals table
            Dim PinExternals = New ClsBase(gDatabaseObject, "PinExternals", "ExtId")
            If Not PinExternals Is Nothing Then
                ' The pin id is parsed the same way as for the instructions query, so both lookups
                ' use the same number.
                If PinExternals.SetDataTable("SELECT * FROM PinExternals WHERE PinId = " & CLng(Val(txtPinId.Text))) Then
                    If PinExternals.GetDataTable(dt1) Then
                        If Not dt1 Is Nothing Then
                            ' Each row's ExternalNumber, from 1 to 4, picks which tab's controls
                            ' receive its six settings, six texts and six booleans. Rows with any
                            ' other number are skipped. If two rows share a number, the later row
                            ' overwrites the earlier one's values.
                            For Each dr In dt1.Rows
                                Select Case (ConvertToInteger(dr.Item("ExternalNumber")))
                                    Case 1
                                        cboE1Setting0.Text = ConvertToString(dr.Item("Setting0"))
                                        cboE1Setting1.Text = ConvertToString(dr.Item("Setting1"))
                                        cboE1Setting2.Text = ConvertToString(dr.Item("Setting2"))
                                        cboE1Setting3.Text = ConvertToString(dr.Item("Setting3"))
                                        cboE1Setting4.Text = ConvertToString(dr.Item("Setting4"))
                                        cboE1Setting5.Text = ConvertToString(dr.Item("Setting5"))
                                        txtE1Text0.Text = ConvertToString(dr.Item("Text0"))
                                        txtE1Text1.Text = ConvertToString(dr.Item("Text1"))
                                        txtE1Text2.Text = ConvertToString(dr.Item("Text2"))
                                        txtE1Text3.Text = ConvertToString(dr.Item("Text3"))
                                        txtE1Text4.Text = ConvertToString(dr.Item("Text4"))
                                        txtE1Text5.Text = ConvertToString(dr.Item("Text5"))
                                        chkE1Boolean0.Checked = ConvertToBoolean(dr.Item("Boolean0"))
                                        chkE1Boolean1.Checked = ConvertToBoolean(dr.Item("Boolean1"))
                                        chkE1Boolean2.Checked = ConvertToBoolean(dr.Item("Boolean2"))
                                        chkE1Boolean3.Checked = ConvertToBoolean(dr.Item("Boolean3"))
                                        chkE1Boolean4.Checked = ConvertToBoolean(dr.Item("Boolean4"))
                                        chkE1Boolean5.Checked = ConvertToBoolean(dr.Item("Boolean5"))
                                    Case 2
                                        cboE2Setting0.Text = ConvertToString(dr.Item("Setting0"))
                                        cboE2Setting1.Text = ConvertToString(dr.Item("Setting1"))
                                        cboE2Setting2.Text = ConvertToString(dr.Item("Setting2"))
                                        cboE2Setting3.Text = ConvertToString(dr.Item("Setting3"))
                                        cboE2Setting4.Text = ConvertToString(dr.Item("Setting4"))
                                        cboE2Setting5.Text = ConvertToString(dr.Item("Setting5"))
                                        txtE2Text0.Text = ConvertToString(dr.Item("Text0"))
                                        txtE2Text1.Text = ConvertToString(dr.Item("Text1"))
                                        txtE2Text2.Text = ConvertToString(dr.Item("Text2"))
                                        txtE2Text3.Text = ConvertToString(dr.Item("Text3"))
                                        txtE2Text4.Text = ConvertToString(dr.Item("Text4"))
                                        txtE2Text5.Text = ConvertToString(dr.Item("Text5"))
                                        chkE2Boolean0.Checked = ConvertToBoolean(dr.Item("Boolean0"))
                                        chkE2Boolean1.Checked = ConvertToBoolean(dr.Item("Boolean1"))
                                        chkE2Boolean2.Checked = ConvertToBoolean(dr.Item("Boolean2"))
                                        chkE2Boolean3.Checked = ConvertToBoolean(dr.Item("Boolean3"))
                                        chkE2Boolean4.Checked = ConvertToBoolean(dr.Item("Boolean4"))
                                        chkE2Boolean5.Checked = ConvertToBoolean(dr.Item("Boolean5"))
                                    Case 3
                                        cboE3Setting0.Text = ConvertToString(dr.Item("Setting0"))
                                        cboE3Setting1.Text = ConvertToString(dr.Item("Setting1"))
                                        cboE3Setting2.Text = ConvertToString(dr.Item("Setting2"))
                                        cboE3Setting3.Text = ConvertToString(dr.Item("Setting3"))
                                        cboE3Setting4.Text = ConvertToString(dr.Item("Setting4"))
                                        cboE3Setting5.Text = ConvertToString(dr.Item("Setting5"))
                                        txtE3Text0.Text = ConvertToString(dr.Item("Text0"))
                                        txtE3Text1.Text = ConvertToString(dr.Item("Text1"))
                                        txtE3Text2.Text = ConvertToString(dr.Item("Text2"))
                                        txtE3Text3.Text = ConvertToString(dr.Item("Text3"))
                                        txtE3Text4.Text = ConvertToString(dr.Item("Text4"))
                                        txtE3Text5.Text = ConvertToString(dr.Item("Text5"))
                                        chkE3Boolean0.Checked = ConvertToBoolean(dr.Item("Boolean0"))
                                        chkE3Boolean1.Checked = ConvertToBoolean(dr.Item("Boolean1"))
                                        chkE3Boolean2.Checked = ConvertToBoolean(dr.Item("Boolean2"))
                                        chkE3Boolean3.Checked = ConvertToBoolean(dr.Item("Boolean3"))
                                        chkE3Boolean4.Checked = ConvertToBoolean(dr.Item("Boolean4"))
                                        chkE3Boolean5.Checked = ConvertToBoolean(dr.Item("Boolean5"))
                                    Case 4
                                        cboE4Setting0.Text = ConvertToString(dr.Item("Setting0"))
                                        cboE4Setting1.Text = ConvertToString(dr.Item("Setting1"))
                                        cboE4Setting2.Text = ConvertToString(dr.Item("Setting2"))
                                        cboE4Setting3.Text = ConvertToString(dr.Item("Setting3"))
                                        cboE4Setting4.Text = ConvertToString(dr.Item("Setting4"))
                                        cboE4Setting5.Text = ConvertToString(dr.Item("Setting5"))
                                        txtE4Text0.Text = ConvertToString(dr.Item("Text0"))
                                        txtE4Text1.Text = ConvertToString(dr.Item("Text1"))
                                        txtE4Text2.Text = ConvertToString(dr.Item("Text2"))
                                        txtE4Text3.Text = ConvertToString(dr.Item("Text3"))
                                        txtE4Text4.Text = ConvertToString(dr.Item("Text4"))
                                        txtE4Text5.Text = ConvertToString(dr.Item("Text5"))
                                        chkE4Boolean0.Checked = ConvertToBoolean(dr.Item("Boolean0"))
                                        chkE4Boolean1.Checked = ConvertToBoolean(dr.Item("Boolean1"))
                                        chkE4Boolean2.Checked = ConvertToBoolean(dr.Item("Boolean2"))
                                        chkE4Boolean3.Checked = ConvertToBoolean(dr.Item("Boolean3"))
                                        chkE4Boolean4.Checked = ConvertToBoolean(dr.Item("Boolean4"))
                                        chkE4Boolean5.Checked = ConvertToBoolean(dr.Item("Boolean5"))
                                End Select
                            Next
                        End If
                    End If
                End If
                PinExternals.Dispose(True, False)
            End If

        Catch ex As Exception
            ' The error is shown, not rethrown. Load therefore goes on to SetupExternal and
            ' focusing the name box even after a partial fill.
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' The order of steps matters. Load picks the instruction editor, rebuilds the external tabs,
    ''' binds the combos and fills the duty-cycle list. Only after that does it call GetPinData, so
    ''' the loaded values land on controls that are already prepared, and then SetupExternal runs.
    ''' </summary>
    Private Sub FormPin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Dim i As Integer
            Dim strDutyCycle As String
            Dim asDefaults() As String

            asDefaults = Split(g_Defaults.GetGeneralDefaults, vbTab)

            ' The test mirrors the one in GetPinData: exactly one of the two instruction editors
            ' is visible.
            If (asDefaults.Length >= 24 AndAlso asDefaults(23) = "True") Then
                rtbInstructions.Visible = False
                recInstructions.Visible = True
            Else
                rtbInstructions.Visible = True
                recInstructions.Visible = False
            End If

            ' All four external tabs are removed first and then re-added only when their
            ' conditions hold. Added tabs therefore always follow the fixed tabs, in the order 1
            ' to 4. Tab 1 needs a non-empty first system name plus one of these: the NFSA,
            ' AccessRF or prototype feature, or the WorkstationSDK feature with a name other than
            ' "NFSA" or "N9938A".
            TabControl.Controls.Remove(tabExternal1)
            TabControl.Controls.Remove(tabExternal2)
            TabControl.Controls.Remove(tabExternal3)
            TabControl.Controls.Remove(tabExternal4)
            ' i am not sure how i feel about this but ill roll with it for now
            If (g_ExternalSystemNames(0) <> "" AndAlso (Activation.GetNFSAFeature() Or
               Activation.GetAccessRFFeature() Or
               (Activation.GetWorkstationSDKFeature() And g_ExternalSystemNames(0) <> "NFSA" And g_ExternalSystemNames(0) <> "N9938A") Or
                Activation.GetPrototypeFeature())) Then
                ' Or and And do not short-circuit, so every Activation call in the condition runs
                ' once the name check passes. The AndAlso stops evaluation only when the name is
                ' empty.
                TabControl.Controls.Add(tabExternal1)
                ' The tab just added is the last page, so Controls.Count - 1 addresses it. For
                ' example, if three pages exist before the add, Count becomes 4 and page 3 gets
                ' the name.
                TabControl.TabPages.Item(TabControl.Controls.Count - 1).Text = g_ExternalSystemNames(0)
            End If
            ' Tab 2 needs a non-empty second name plus one of these: the L3Scope, EME or prototype
            ' feature, or the WorkstationSDK feature with a name other than "L3 Scope" or "EME".
            If (g_ExternalSystemNames(1) <> "" AndAlso (Activation.GetL3ScopeFeature() Or
               Activation.GetEMEFeature() Or
               (Activation.GetWorkstationSDKFeature() And g_ExternalSystemNames(1) <> "L3 Scope" And g_ExternalSystemNames(1) <> "EME") Or
                Activation.GetPrototypeFeature())) Then
                TabControl.Controls.Add(tabExternal2)
                TabControl.TabPages.Item(TabControl.Controls.Count - 1).Text = g_ExternalSystemNames(1)
            End If
            ' Tab 3 needs a non-empty third name plus the NIScope, WorkstationSDK or prototype
            ' feature. No name exclusions apply here.
            If (g_ExternalSystemNames(2) <> "" AndAlso (Activation.GetNIScopeFeature() Or
               Activation.GetWorkstationSDKFeature() Or
               Activation.GetPrototypeFeature())) Then
                TabControl.Controls.Add(tabExternal3)
                TabControl.TabPages.Item(TabControl.Controls.Count - 1).Text = g_ExternalSystemNames(2)
            End If
            ' Tab 4 needs a non-empty fourth name plus the prototype or WorkstationSDK feature.
            If (g_ExternalSystemNames(3) <> "" AndAlso (Activation.GetPrototypeFeature() Or
               Activation.GetWorkstationSDKFeature() Or
               Activation.GetPrototypeFeature())) Then
                TabControl.Controls.Add(tabExternal4)
                TabControl.TabPages.Item(TabControl.Controls.Count - 1).Text = g_ExternalSystemNames(3)
            End If

            ' Binding happens before GetPinData sets each combo's Text, so the loaded value is
            ' what stays displayed.
            cboPulse.DataSource = Pulse
            cboPulseType.DataSource = PulseType
            cboChannel.DataSource = Channel
            cboPulseLevel.DataSource = PulseLevel

            ' Steps of 2 from 2 to 50 inclusive give 25 entries: "2%", "4%" and so on up to "50%".
            For i = 2 To 50 Step 2
                strDutyCycle = ConvertToString(i) & "%"
                cboDutyCycle.Items.Add(strDutyCycle)
            Next i

            ' added so in the prototype you have acces to the image buttons
            If Activation.GetPrototypeFeature() Then
                ' These boxes are only ever switched on here. Without the prototype feature they
                ' keep their designer visibility.
                chkGetImage.Visible = True
                chkZ1Image.Visible = True
            End If

            ' The pin data is loaded before SetupExternal runs, and focus goes to the name box
            ' last.
            GetPinData()
            SetupExternal()
            txtName.Focus()

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Closes without saving and without raising PinDataChanged, so the owning window sees no
    ''' change.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    ''' <summary>
    ''' Checks run in this order: the order number, then the name must not contain a single quote, a
    ''' backtick or a double quote. The first failure shows a message and returns, leaving the
    ''' dialog open. For example, "Pin'A" is rejected before any save.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Try
            If Not IsOrderNumber() Then Exit Sub
            If txtName.Text.Contains("'") Then
                DisplayMessage("Invalid Pin Name, Do not use '", vbOKOnly, "Pin", False)
                Exit Sub
            End If
            If txtName.Text.Contains("`") Then
                DisplayMessage("Invalid Pin Name, Do not use `", vbOKOnly, "Pin", False)
                Exit Sub
            End If
            If txtName.Text.Contains("""") Then
                DisplayMessage("Invalid Pin Name, Do not use """, vbOKOnly, "Pin", False)
                Exit Sub
            End If

            ' If UpdatePin throws, the catch skips both the event and Close, so the dialog stays
            ' open with the user's edits.
            UpdatePin()

            ' I added this so the pin data grid view would update on the parent form.
            RaiseEvent PinDataChanged(ConvertToInteger(g_Pin.GetId))
            Close()
        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Accepts the order number only if it is non-empty, at most 10 characters long and accepted by
    ''' IsNumeric. For example, "12345" passes, "12345678901" fails on length and "12a" fails
    ''' IsNumeric.
    ''' </summary>
    Private Function IsOrderNumber() As Boolean

        Try
            ' Or evaluates all three tests even when the first is already true. Each test is
            ' harmless on an empty string.
            If txtOrderNumber.Text = "" _
            Or txtOrderNumber.Text.Length > 10 _
            Or IsNumeric(txtOrderNumber.Text) = False Then
                DisplayMessage("Invalid order number.", vbOKOnly, "Is Order Number", False)
                ' Focus returns to the order number box so the user can correct it at once.
                txtOrderNumber.Focus()
                Return False
            End If

            Return True

        Catch ex As Exception
            DisplayException(ex)
        End Try

        ' This line is reached only after an exception has been shown. It returns False so
        ' btnOK_Click stops without saving.
        Return False

    End Function


End Class
