Option Strict Off
Option Explicit On

Imports HWVDBDatabase
Imports System.ComponentModel

Partial Public Class FormComponent
    Inherits System.Windows.Forms.Form

#Region "Misc. Methods"

    ''' <summary>
    ''' Stores the key that GetComponentData later passes to g_Component.GetDataRow, so it must be
    ''' set before the form loads in edit mode; otherwise the lookup runs with an empty key.
    ''' </summary>
    Public Sub SetId(ByVal sId As String)

        m_sId = sId

    End Sub
    ''' <summary>
    ''' Keeps the row position in m_Position and passes the same value straight on to AllowBrowse.
    ''' </summary>
    Public Sub SetRowPosition(ByVal p As Long)

        m_Position = p
        AllowBrowse(p)

    End Sub
    ''' <summary>
    ''' Fills the general tab, the instructions editor and up to four external-instrument tabs from
    ''' the component row selected by m_sId. Nothing is written if GetDataRow returns False. Any
    ''' exception is reported, and the controls filled before it keep their values.
    ''' </summary>
    Private Sub GetComponentData()

        '==================================================================================
        '   Purpose:    Retrieve data from the Component Table, and from the 
        '               Component Instructions table.
        '   Inputs:
        '       None
        '   Outputs:
        '       The text box controls on the form are updated.
        '==================================================================================

        Dim rowCmpData As System.Data.DataRow = Nothing
        ' Holds the single instruction row, when exactly one exists.
        Dim rowCmpInst As System.Data.DataRow = Nothing
        ' Receives the result of the ComponentInstructions query for this component's CompNetId.
        Dim tableCmpInst As System.Data.DataTable = Nothing
        ' Receives every ComponentExternals row for this component, at most one per tab by
        ' ExternalNumber.
        Dim tableCmpExt As System.Data.DataTable = Nothing
        Dim clsObject As ClsBase
        Dim cmpExternals As ClsBase
        Dim exRowData As DataRow
        Dim InstBlob() As Byte

        Try
            ' The general defaults arrive as one tab-separated string. Field index 23 chooses
            ' which rich-text control holds the instructions, and it must match the choice made in
            ' FormComponent_Load.
            Dim arrGeneralDefaults() As String = Split(g_Defaults.GetGeneralDefaults(), vbTab)

            ' All loading, including instructions and externals, happens only when the component
            ' row is found; a missing row leaves the form as it was.
            If g_Component.GetDataRow(m_sId, rowCmpData) Then

                ' SeqId and CompNetId go through ConvertToLong first, so the text boxes show whole
                ' numbers whatever the stored column type is.
                txtSeqId.Text = ConvertToString(ConvertToLong(rowCmpData.Item("SeqId")))
                txtCompNetId.Text = ConvertToString(ConvertToLong(rowCmpData.Item("CompNetId")))
                txtName.Text = ConvertToString(rowCmpData.Item("Name"))
                txtType.Text = ConvertToString(rowCmpData.Item("Type"))
                txtReplacement.Text = ConvertToString(rowCmpData.Item("Replacement"))
                txtSupplier.Text = ConvertToString(rowCmpData.Item("Supplier"))
                cboPackage.Text = ConvertToString(rowCmpData.Item("Package"))
                txtPartNumber.Text = ConvertToString(rowCmpData.Item("PartNumber"))
                txtPartPackage.Text = ConvertToString(rowCmpData.Item("PartPackage"))
                cboShortCheckType.Text = ConvertToString(rowCmpData.Item("ShortCheck"))
                cboNumberOfPins.Text = ConvertToString(rowCmpData.Item("NumberOfPins"))
                cboConnectionType.Text = ConvertToString(rowCmpData.Item("ConnectionType"))
                cboOpenCheckType.Text = ConvertToString(rowCmpData.Item("OpenCheckType"))
                cboOpenRecheckDepth.Text = ConvertToString(rowCmpData.Item("OpenReCheckDepth"))
                chkPause.Checked = ConvertToBoolean(rowCmpData.Item("Pause"))
                chkRangThenPin.Checked = ConvertToBoolean(rowCmpData.Item("RangesThenPins"))

                txtValue.Text = ConvertToString(rowCmpData.Item("PartValue"))

                txtPosTolerance.Text = ConvertToString(rowCmpData.Item("PartPosTol"))
                txtNegTolerance.Text = ConvertToString(rowCmpData.Item("PartNegTol"))

                txtPinSpacing.Text = ConvertToString(rowCmpData.Item("PinSpacing"))
                cboCorrectionSteps.Text = ConvertToString(rowCmpData.Item("CorrectionSteps"))
                txtX.Text = ConvertToString(rowCmpData.Item("X"))
                txtY.Text = ConvertToString(rowCmpData.Item("Y"))
                txtZ.Text = ConvertToString(rowCmpData.Item("Z"))
                txtOrderNumber.Text = ConvertToString(rowCmpData.Item("OrderNumber"))
                chkGrid.Checked = ConvertToBoolean(rowCmpData.Item("Grid"))
                txtRotation.Text = ConvertToString(rowCmpData.Item("Rotation"))
                txtSide.Text = ConvertToString(rowCmpData.Item("Side"))
                txtHeight.Text = ConvertToString(rowCmpData.Item("Height"))
                ' A NULL Test column counts as "tested", so rows stored without this value still
                ' appear checked.
                If IsDBNull(rowCmpData.Item("Test")) Then
                    chkTest.Checked = True
                Else
                    chkTest.Checked = ConvertToBoolean(rowCmpData.Item("Test"))
                End If

                ' A separate ClsBase over ComponentInstructions (key InstId) reads this
                ' component's instruction record.
                clsObject = New ClsBase(gDatabaseObject, "ComponentInstructions", "InstId")

                If Not clsObject Is Nothing Then
                    ' The filter uses the CompNetId from the component row, passed through
                    ' ConvertToLong so only a number is appended to the SQL text.
                    If clsObject.SetDataTable("SELECT * FROM ComponentInstructions WHERE CompNetId = " & ConvertToString(ConvertToLong(rowCmpData.Item("CompNetId")))) Then
                        If clsObject.GetDataTable(tableCmpInst) Then
                            If Not tableCmpInst Is Nothing Then
                                ' Instructions load only when exactly one row matches. Zero or
                                ' several rows leave txtInstructionsId and the editor untouched.
                                If tableCmpInst.Rows.Count = 1 Then
                                    rowCmpInst = tableCmpInst.Rows.Item(0)

                                    ' The instruction key is kept in a text box so the record can
                                    ' be found again from the form.
                                    txtInstructionsId.Text = ConvertToString(rowCmpInst.Item("InstId"))

                                    ' The stored blob holds the RTF as UTF-16 bytes. A Nothing
                                    ' result (for example a NULL column) skips the editor update.
                                    InstBlob = ConvertToByteArray(rowCmpInst.Item("Instructions"))

                                    If Not InstBlob Is Nothing Then
                                        ' If field 24 of the general defaults is "True", the
                                        ' DevExpress editor gets the text; otherwise the standard
                                        ' RichTextBox does. This is the same test
                                        ' FormComponent_Load uses to decide which control is
                                        ' visible.
                                        If Not ((arrGeneralDefaults.Length >= 24) AndAlso (arrGeneralDefaults(23) = "True")) Then
                                            ' Encoding.Unicode decodes the bytes as little-endian
                                            ' UTF-16 into the RTF markup string.
                                            rtbInstructions.Rtf = System.Text.Encoding.Unicode.GetString(InstBlob)
                                        Else
                                            recInstructions.Document.RtfText = System.Text.Encoding.Unicode.GetString(InstBlob)
                                        End If


                                    End If

                                End If
                            End If
                        End If
                    End If
                    ' The helper is disposed whether or not the query found a row.
                    clsObject.Dispose(True, False)
                End If

                ' Get external settings from table ComponentExternals
                cmpExternals = New ClsBase(gDatabaseObject, "ComponentExternals", "ExtId")

                ' External settings are read even if the instruction lookup found nothing.
                If Not cmpExternals Is Nothing Then
                    ' The filter reads the CompNetId back from txtCompNetId. This relies on that
                    ' box having been filled from the same row earlier in this method.
                    If cmpExternals.SetDataTable("SELECT * FROM ComponentExternals WHERE CompNetId = " & ConvertToString(ConvertToLong(txtCompNetId.Text))) Then
                        If cmpExternals.GetDataTable(tableCmpExt) Then
                            If Not tableCmpExt Is Nothing Then
                                ' Each row's ExternalNumber picks one of the four tabs, whose six
                                ' combo settings, six texts and six check boxes map column for
                                ' column. Numbers outside 1–4 are ignored. If two rows share a
                                ' number, the later row's values remain.
                                For Each exRowData In tableCmpExt.Rows

                                    Select Case ConvertToInteger(exRowData.Item("ExternalNumber"))

                                        Case 1
                                            cboE1Setting0.Text = ConvertToString(exRowData.Item("Setting0"))
                                            cboE1Setting1.Text = ConvertToString(exRowData.Item("Setting1"))
                                            cboE1Setting2.Text = ConvertToString(exRowData.Item("Setting2"))
                                            cboE1Setting3.Text = ConvertToString(exRowData.Item("Setting3"))
                                            cboE1Setting4.Text = ConvertToString(exRowData.Item("Setting4"))
                                            cboE1Setting5.Text = ConvertToString(exRowData.Item("Setting5"))
                                            txtE1Text0.Text = ConvertToString(exRowData.Item("Text0"))
                                            txtE1Text1.Text = ConvertToString(exRowData.Item("Text1"))
                                            txtE1Text2.Text = ConvertToString(exRowData.Item("Text2"))
                                            txtE1Text3.Text = ConvertToString(exRowData.Item("Text3"))
                                            txtE1Text4.Text = ConvertToString(exRowData.Item("Text4"))
                                            txtE1Text5.Text = ConvertToString(exRowData.Item("Text5"))
                                            chkE1Boolean0.Checked = ConvertToBoolean(exRowData.Item("Boolean0"))
                                            chkE1Boolean1.Checked = ConvertToBoolean(exRowData.Item("Boolean1"))
                                            chkE1Boolean2.Checked = ConvertToBoolean(exRowData.Item("Boolean2"))
                                            chkE1Boolean3.Checked = ConvertToBoolean(exRowData.Item("Boolean3"))
                                            chkE1Boolean4.Checked = ConvertToBoolean(exRowData.Item("Boolean4"))
                                            chkE1Boolean5.Checked = ConvertToBoolean(exRowData.Item("Boolean5"))

                                        Case 2
                                            cboE2Setting0.Text = ConvertToString(exRowData.Item("Setting0"))
                                            cboE2Setting1.Text = ConvertToString(exRowData.Item("Setting1"))
                                            cboE2Setting2.Text = ConvertToString(exRowData.Item("Setting2"))
                                            cboE2Setting3.Text = ConvertToString(exRowData.Item("Setting3"))
                                            cboE2Setting4.Text = ConvertToString(exRowData.Item("Setting4"))
                                            cboE2Setting5.Text = ConvertToString(exRowData.Item("Setting5"))
                                            txtE2Text0.Text = ConvertToString(exRowData.Item("Text0"))
                                            txtE2Text1.Text = ConvertToString(exRowData.Item("Text1"))
                                            txtE2Text2.Text = ConvertToString(exRowData.Item("Text2"))
                                            txtE2Text3.Text = ConvertToString(exRowData.Item("Text3"))
                                            txtE2Text4.Text = ConvertToString(exRowData.Item("Text4"))
                                            txtE2Text5.Text = ConvertToString(exRowData.Item("Text5"))
                                            chkE2Boolean0.Checked = ConvertToBoolean(exRowData.Item("Boolean0"))
                                            chkE2Boolean1.Checked = ConvertToBoolean(exRowData.Item("Boolean1"))
                                            chkE2Boolean2.Checked = ConvertToBoolean(exRowData.Item("Boolean2"))
                                            chkE2Boolean3.Checked = ConvertToBoolean(exRowData.Item("Boolean3"))
                                            chkE2Boolean4.Checked = ConvertToBoolean(exRowData.Item("Boolean4"))
                                            chkE2Boolean5.Checked = ConvertToBoolean(exRowData.Item("Boolean5"))

                                        Case 3
                                            cboE3Setting0.Text = ConvertToString(exRowData.Item("Setting0"))
                                            cboE3Setting1.Text = ConvertToString(exRowData.Item("Setting1"))
                                            cboE3Setting2.Text = ConvertToString(exRowData.Item("Setting2"))
                                            cboE3Setting3.Text = ConvertToString(exRowData.Item("Setting3"))
                                            cboE3Setting4.Text = ConvertToString(exRowData.Item("Setting4"))
                                            cboE3Setting5.Text = ConvertToString(exRowData.Item("Setting5"))
                                            txtE3Text0.Text = ConvertToString(exRowData.Item("Text0"))
                                            txtE3Text1.Text = ConvertToString(exRowData.Item("Text1"))
                                            txtE3Text2.Text = ConvertToString(exRowData.Item("Text2"))
                                            txtE3Text3.Text = ConvertToString(exRowData.Item("Text3"))
                                            txtE3Text4.Text = ConvertToString(exRowData.Item("Text4"))
                                            txtE3Text5.Text = ConvertToString(exRowData.Item("Text5"))
                                            chkE3Boolean0.Checked = ConvertToBoolean(exRowData.Item("Boolean0"))
                                            chkE3Boolean1.Checked = ConvertToBoolean(exRowData.Item("Boolean1"))
                                            chkE3Boolean2.Checked = ConvertToBoolean(exRowData.Item("Boolean2"))
                                            chkE3Boolean3.Checked = ConvertToBoolean(exRowData.Item("Boolean3"))
                                            chkE3Boolean4.Checked = ConvertToBoolean(exRowData.Item("Boolean4"))
                                            chkE3Boolean5.Checked = ConvertToBoolean(exRowData.Item("Boolean5"))

                                        Case 4
                                            cboE4Setting0.Text = ConvertToString(exRowData.Item("Setting0"))
                                            cboE4Setting1.Text = ConvertToString(exRowData.Item("Setting1"))
                                            cboE4Setting2.Text = ConvertToString(exRowData.Item("Setting2"))
                                            cboE4Setting3.Text = ConvertToString(exRowData.Item("Setting3"))
                                            cboE4Setting4.Text = ConvertToString(exRowData.Item("Setting4"))
                                            cboE4Setting5.Text = ConvertToString(exRowData.Item("Setting5"))
                                            txtE4Text0.Text = ConvertToString(exRowData.Item("Text0"))
                                            txtE4Text1.Text = ConvertToString(exRowData.Item("Text1"))
                                            txtE4Text2.Text = ConvertToString(exRowData.Item("Text2"))
                                            txtE4Text3.Text = ConvertToString(exRowData.Item("Text3"))
                                            txtE4Text4.Text = ConvertToString(exRowData.Item("Text4"))
                                            txtE4Text5.Text = ConvertToString(exRowData.Item("Text5"))
                                            chkE4Boolean0.Checked = ConvertToBoolean(exRowData.Item("Boolean0"))
                                            chkE4Boolean1.Checked = ConvertToBoolean(exRowData.Item("Boolean1"))
                                            chkE4Boolean2.Checked = ConvertToBoolean(exRowData.Item("Boolean2"))
                                            chkE4Boolean3.Checked = ConvertToBoolean(exRowData.Item("Boolean3"))
                                            chkE4Boolean4.Checked = ConvertToBoolean(exRowData.Item("Boolean4"))
                                            chkE4Boolean5.Checked = ConvertToBoolean(exRowData.Item("Boolean5"))

                                    End Select
                                Next

                            End If
                        End If
                    End If
                    cmpExternals.Dispose(True, False)
                End If

            End If

        Catch ex As Exception
            ' Errors are reported to the user rather than passed on, so the form still opens with
            ' whatever was loaded.
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets up the dialog before it is shown. It chooses the instruction editor, decides which
    ''' instrument tabs appear, fills the choice lists, and then loads, presets or proposes values
    ''' depending on whether the form is editing, inserting or adding.
    ''' </summary>
    Private Sub FormComponent_Load(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Holds the single Boards row read to get the unit of measure.
        Dim rowData As System.Data.DataRow
        ' The order number proposed for a new component; it stays 0 unless the add path sets it.
        Dim lCmpCount As Long = 0
        ' Receives MAX(OrderNumber) as a Double from GetScalar.
        Dim dCmpOrder As Double = 0
        ' Receives the component row count, which decides whether the MAX query runs at all.
        Dim lCmpCountTmp As Long
        Dim sQuery As String

        Try
            Dim arrDefaults() As String = Split(g_Defaults.GetGeneralDefaults, vbTab)

            ' If recInstructions is not visible then rich-text control is used

            If Not ((arrDefaults.Length >= 24) AndAlso (arrDefaults(23) = "True")) Then
                ' Only one editor is ever visible. GetComponentData writes to the same control,
                ' chosen by the same field-24 test.
                recInstructions.Visible = False
                rtbInstructions.Visible = True
            Else
                rtbInstructions.Visible = False
                recInstructions.Visible = True
            End If


            ' The image tab and all four external tabs are removed first. The allowed ones are
            ' then added back in the order 1 to 4, so the visible tab order never depends on the
            ' designer layout.
            TabControl1.Controls.Remove(tabImage)

            TabControl1.Controls.Remove(tabExternal1)
            TabControl1.Controls.Remove(tabExternal2)
            TabControl1.Controls.Remove(tabExternal3)
            TabControl1.Controls.Remove(tabExternal4)

            ' Show an external system tab only if its access key feature is enabled

            If g_ExternalSystemNames(0) <> "" Then
                ' In Visual Basic, And binds tighter than Or. The tab therefore shows with the
                ' NFSA feature, with the workstation SDK feature when the name is not "NFSA", with
                ' the AccessRF feature when the name is "N9938A", or with the prototype feature.
                ' Or does not short-circuit, so every feature function is called.
                If GetNFSAFeature() Or GetWorkstationSDKFeature() And (g_ExternalSystemNames(0) <> "NFSA") Or GetAccessRFFeature() And (g_ExternalSystemNames(0) = "N9938A") Or GetPrototypeFeature() Then
                    TabControl1.Controls.Add(tabExternal1)
                    ' The page just added is the last child of the tab control, so index Count-1
                    ' selects it for its caption.
                    TabControl1.TabPages.Item(TabControl1.Controls.Count - 1).Text = g_ExternalSystemNames(0)
                End If
            End If

            If g_ExternalSystemNames(1) <> "" Then
                ' With the same precedence, the second tab shows with the L3 Scope or EME feature,
                ' with the SDK feature when the name is neither "L3 Scope" nor "EME", or with the
                ' prototype feature.
                If GetL3ScopeFeature() Or GetEMEFeature() Or GetWorkstationSDKFeature() And (g_ExternalSystemNames(1) <> "L3 Scope") And (g_ExternalSystemNames(1) <> "EME") Or GetPrototypeFeature() Then
                    TabControl1.Controls.Add(tabExternal2)
                    TabControl1.TabPages.Item(TabControl1.Controls.Count - 1).Text = g_ExternalSystemNames(1)
                End If
            End If

            If g_ExternalSystemNames(2) <> "" Then
                ' The third tab needs any one of the NI scope, SDK or prototype features, with no
                ' check on its name.
                If GetNIScopeFeature() Or GetWorkstationSDKFeature() Or GetPrototypeFeature() Then
                    TabControl1.Controls.Add(tabExternal3)
                    TabControl1.TabPages.Item(TabControl1.Controls.Count - 1).Text = g_ExternalSystemNames(2)
                End If
            End If

            If g_ExternalSystemNames(3) <> "" Then
                ' The fourth tab shows whenever the prototype or SDK feature is enabled and a
                ' fourth name is configured.
                If GetPrototypeFeature() Or GetWorkstationSDKFeature() Or GetPrototypeFeature() Then
                    TabControl1.Controls.Add(tabExternal4)
                    TabControl1.TabPages.Item(TabControl1.Controls.Count - 1).Text = g_ExternalSystemNames(3)
                End If
            End If


            ' g_SetPackages receives the package combo so its list is filled before any stored
            ' package text is assigned.
            g_SetPackages(cboPackage)

            'Setting Open Recheck Depth from mils (10 Mils ->0.0254 cm ->0.01 inches ->254 microns)
            'Populating the combo box in the board's unit of measure for Display

            cboOpenRecheckDepth.Items.Clear()

            Dim ds As New DataTable
            ' The unit comes from the board with BoardId 1. If that query returns no rows,
            ' ds.Rows(0) throws, the outer handler reports it, and the rest of the setup is
            ' skipped.
            g_Board.ExecuteQuery("SELECT UnitOfMeasure FROM Boards WHERE BoardId = 1", ds)

            rowData = ds.Rows(0)

            Dim sBrdUnitOfMeasure As String = ConvertToString(rowData.Item("UnitOfMeasure"))

            With cboOpenRecheckDepth
                Dim n As Integer

                For n = 0 To UBound(OpenRecheckDepthMils)
                    ' The items follow the order of OpenRecheckDepthMils, one converted value per
                    ' entry. The list must be filled before GetComponentData sets the combo text,
                    ' so the stored depth can match an item.
                    cboOpenRecheckDepth.Items.Add(g_Dorrovel.ConvertUOM(ConvertToDouble(OpenRecheckDepthMils(n)), sBrdUnitOfMeasure, "Mils"))
                Next

            End With
            ' Binding a DataSource resets the combo to its first item. All bindings therefore
            ' happen before GetComponentData or SetComponentDefaults, so the values those methods
            ' assign are not overwritten.
            cboConnectionType.DataSource = ConnectionType
            cboOpenCheckType.DataSource = OpenCheckType
            cboShortCheckType.DataSource = ShortCheck

            ' Correction steps are limited to the eleven fixed choices 0 through 10.
            Dim arrCorrectionSteps() As String = {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10"}
            cboCorrectionSteps.DataSource = arrCorrectionSteps

            ' This inner handler keeps a failure while loading or defaulting values from skipping
            ' the final focus step.
            Try

                ' Edit mode (m_forEdit) loads the stored component. A positive m_OrderNumber means
                ' insert. Anything else means add, which proposes the next order number.
                If m_forEdit Then
                    Text = "Edit Component"
                    GetComponentData()
                Else
                    If m_OrderNumber > 0 Then
                        Text = "Insert Component"
                        txtOrderNumber.Text = ConvertToString(m_OrderNumber)
                    Else
                        Text = "Add New Component"
                        ' If the row count cannot be read, or the table is empty, the proposal is
                        ' 1 and the MAX query is not run.
                        If g_Component.GetRowCount(lCmpCountTmp) Then
                            If lCmpCountTmp > 0 Then

                                ' The maximum is taken only over components of the current
                                ' sequence, whose id comes from g_Sequence.GetId.
                                sQuery = "SELECT MAX(OrderNumber) FROM Components WHERE SeqId = " & g_Sequence.GetId
                                If g_Component.GetScalar(sQuery, dCmpOrder) Then
                                    ' Math.Round uses banker's rounding. A maximum of 7 gives 8,
                                    ' 7.6 gives 9, and 2.5 rounds to 2 and so gives 3. A negative
                                    ' maximum is clamped to 0, which gives 1.
                                    lCmpCount = System.Math.Round(dCmpOrder)
                                    If lCmpCount < 0 Then
                                        lCmpCount = 0
                                    End If
                                    lCmpCount = lCmpCount + 1
                                Else
                                    ' If the scalar query fails, numbering restarts at 1 instead
                                    ' of raising an error.
                                    lCmpCount = 1
                                End If

                            Else
                                lCmpCount = 1
                            End If
                        Else
                            lCmpCount = 1
                        End If
                        txtOrderNumber.Text = ConvertToString(lCmpCount)
                    End If
                    ' Default field values are applied only when no stored component is loaded,
                    ' that is, on the insert and add paths.
                    SetComponentDefaults()
                    ' The flag is cleared after the defaults are set, and only on the insert and
                    ' add paths.
                    m_UpdatePkgNumPins = False
                End If

                ' The external setup and the button states run after the fields are filled in
                ' every mode, so they see the final loaded or default values.
                SetupExternal()
                EnableButtons()
            Catch ex As Exception
                DisplayException(ex)
            End Try

            ' Focus goes to the name field even when loading failed, because the inner handler has
            ' already reported the error.
            txtName.Focus()

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub


#End Region
End Class
