Option Strict Off
Option Explicit On

Imports HWVDBDatabase.ClsTable
Imports DorrovelAppDLL.ClsMain
Imports VB = Microsoft.VisualBasic
Partial Public Class FormRange
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Stores the row index that GetRangeData later uses to pick this range out of g_Range's data
    ''' view. GetRangeData reads the position only when it runs, so call this first.
    ''' </summary>
    Public Sub SetRowPosition(ByVal p As Integer)
        m_Position = p

    End Sub

    Public Function GetRowPosittion() As Integer
        'Returns the m_Position value set by SetRowPosition
        GetRowPosittion = m_Position

    End Function

    ''' <summary>
    ''' Copies the range row at m_Position into the form's controls, one column per control. It then
    ''' looks up the matching RangeExternals row by the RangeId just shown in txtRangeId and copies
    ''' that row's external-instrument fields. Controls that have no column here keep whatever
    ''' values they already held.
    ''' </summary>
    Private Sub GetRangeData()
        Const sTable As String = "Ranges"
        Const sPrime As String = "RangeId"

        Dim ETable As ClsBase
        Dim dr As DataRow
        Dim drv As DataRowView
        ' table starts as Nothing so that the check after GetDataTable catches a call that returns
        ' True without assigning a table.
        Dim table As DataTable = Nothing

        ' Any exception from the row lookup, a column read or the external query goes to
        ' DisplayException. Controls filled before the failing line keep their new values, and the
        ' rest keep their old ones.
        Try

            '***** get range from database *********************************
            drv = g_Range.GetDataView().Item(m_Position)
            '****************************************************************

            cboTester.Text = GetStringField(drv, "Tester")
            ' The RangeExternals query below reads the range id back from this text box, so this
            ' assignment must come before that query.
            txtRangeId.Text = GetStringField(drv, "RangeId")
            txtPinId.Text = GetStringField(drv, "PinId")
            txtNumber.Text = GetStringField(drv, "RangeNumber")
            ' Boolean columns go through ConvertToBoolean directly. Unlike the string columns,
            ' they are not trimmed.
            chkEnabled.Checked = GetBooleanField(drv, "Enable")
            cboVoltage.Text = GetStringField(drv, "Voltage")
            cboResistance.Text = GetStringField(drv, "Resistance")
            cboFrequency.Text = GetStringField(drv, "Frequency")
            chkFilter.Checked = GetBooleanField(drv, "Filter")
            cboCommonPin1.Text = GetStringField(drv, "CommonPin1")
            cboCommonPin2.Text = GetStringField(drv, "CommonPin2")
            cboProberCommonPin1.Text = GetStringField(drv, "ProberCommon1")
            cboProberCommonPin2.Text = GetStringField(drv, "ProberCommon2")
            txtRelayNumber1.Text = GetStringField(drv, "Common1Relay")
            txtRelayNumber2.Text = GetStringField(drv, "Common2Relay")
            cboMaxSamples.Text = GetStringField(drv, "MaxSamples")
            cboTolerance.Text = GetStringField(drv, "Tolerance")
            cboDelay.Text = GetStringField(drv, "Delay")
            chkZ15VDrive1.Checked = GetBooleanField(drv, "Z15VDrive1")
            chkZ15VDrive2.Checked = GetBooleanField(drv, "Z15VDrive2")
            chkZ15VDrive3.Checked = GetBooleanField(drv, "Z15VDrive3")
            chkZ15VDrive4.Checked = GetBooleanField(drv, "Z15VDrive4")
            chkZ25VDrive1.Checked = GetBooleanField(drv, "Z25VDrive1")
            chkZ25VDrive2.Checked = GetBooleanField(drv, "Z25VDrive2")
            chkZ25VDrive3.Checked = GetBooleanField(drv, "Z25VDrive3")
            chkZ25VDrive4.Checked = GetBooleanField(drv, "Z25VDrive4")
            chkZ124VDrive1.Checked = GetBooleanField(drv, "Z124VDrive1")
            chkZ124VDrive2.Checked = GetBooleanField(drv, "Z124VDrive2")
            chkZ124VDrive3.Checked = GetBooleanField(drv, "Z124VDrive3")
            chkZ124VDrive4.Checked = GetBooleanField(drv, "Z124VDrive4")
            chkZ224VDrive1.Checked = GetBooleanField(drv, "Z224VDrive1")
            chkZ224VDrive2.Checked = GetBooleanField(drv, "Z224VDrive2")
            chkZ224VDrive3.Checked = GetBooleanField(drv, "Z224VDrive3")
            chkZ224VDrive4.Checked = GetBooleanField(drv, "Z224VDrive4")
            cboZ1TrackerConnection.Text = GetStringField(drv, "TrackerConnZ1")
            cboZ2TrackerConnection.Text = GetStringField(drv, "TrackerConnZ2")
            chkDrain.Checked = GetBooleanField(drv, "Drain")
            txtCropX.Text = GetStringField(drv, "CropX")
            txtCropY.Text = GetStringField(drv, "CropY")
            txtROIX.Text = GetStringField(drv, "ROIX")
            txtROIY.Text = GetStringField(drv, "ROIY")
            txtScore.Text = GetStringField(drv, "Score")
            txtMinimumContrast.Text = GetStringField(drv, "MinimumContrast")
            chkSubPixel.Checked = GetBooleanField(drv, "SubPixel")
            cboOpenCheckType.Text = GetStringField(drv, "OpenCheckType")
            cboOpenRecheckDepth.Text = GetStringField(drv, "OpenReCheckDepth")

            'get related external information *************************************
            ETable = New ClsBase(gDatabaseObject, "RangeExternals", "ExtId")

            If ETable Is Nothing = False Then
                ' Val reads the leading number of the text, so empty or non-numeric text gives 0
                ' and the query asks for RangeId = 0. CLng turns the value into a whole number,
                ' and CStr writes it into the SQL as a bare literal. For example, "17abc" becomes
                ' "RangeId = 17", and "12.5" becomes 12 because CLng rounds halves to even.
                If ETable.SetDataTable("SELECT * FROM RangeExternals WHERE RangeId = " & CStr(CLng(Val(txtRangeId.Text)))) Then
                    If ETable.GetDataTable(table) Then
                        If table Is Nothing = False Then
                            ' Only a result of exactly one row is copied. With no rows or several
                            ' rows, every external control keeps the value it had before this
                            ' call.
                            If table.Rows.Count = 1 Then
                                dr = table.Rows(0)
                                ' External values pass through ConvertToString without the Trim
                                ' that GetStringField applies to the range columns, so any
                                ' surrounding spaces reach the controls.
                                txtExternalNumber.Text = ConvertToString(dr("ExternalNumber"))
                                txtPositiveTolerance.Text = ConvertToString(dr("PositiveTolerance"))
                                txtNegativeTolerance.Text = ConvertToString(dr("NegativeTolerance"))
                                cboSetting0.Text = ConvertToString(dr("Setting0"))
                                cboSetting1.Text = ConvertToString(dr("Setting1"))
                                cboSetting2.Text = ConvertToString(dr("Setting2"))
                                cboSetting3.Text = ConvertToString(dr("Setting3"))
                                cboSetting4.Text = ConvertToString(dr("Setting4"))
                                cboSetting5.Text = ConvertToString(dr("Setting5"))
                                txtText0.Text = ConvertToString(dr("Text0"))
                                txtText1.Text = ConvertToString(dr("Text1"))
                                txtText2.Text = ConvertToString(dr("Text2"))
                                txtText3.Text = ConvertToString(dr("Text3"))
                                txtText4.Text = ConvertToString(dr("Text4"))
                                txtText5.Text = ConvertToString(dr("Text5"))
                                chkBoolean0.Checked = ConvertToBoolean(dr("Boolean0"))
                                chkBoolean1.Checked = ConvertToBoolean(dr("Boolean1"))
                                chkBoolean2.Checked = ConvertToBoolean(dr("Boolean2"))
                                chkBoolean3.Checked = ConvertToBoolean(dr("Boolean3"))
                                chkBoolean4.Checked = ConvertToBoolean(dr("Boolean4"))
                                chkBoolean5.Checked = ConvertToBoolean(dr("Boolean5"))
                            End If
                        End If
                    End If
                End If

                ' Runs after the query chain whether or not a row was found or a query step
                ' returned False. It is skipped only when an exception jumps to the handler.
                ETable.Dispose(True, False)
            End If
        Catch ex As Exception
            DisplayException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Reads one column of the row view by name, converts it with ConvertToString and trims
    ''' surrounding spaces. This lets combobox text match list entries without padding. A column
    ''' name the view does not have throws, and GetRangeData's handler catches it.
    ''' </summary>
    Private Function GetStringField(ByVal drv As DataRowView, ByVal sField As String) As String

        GetStringField = ConvertToString(drv(sField)).Trim

    End Function

    ''' <summary>
    ''' Boolean counterpart of GetStringField: the same lookup by column name, converted with
    ''' ConvertToBoolean and with no trimming.
    ''' </summary>
    Private Function GetBooleanField(ByVal drv As DataRowView, ByVal sField As String) As Boolean

        GetBooleanField = ConvertToBoolean(drv(sField))

    End Function

    ''' <summary>
    ''' Fills the form with default values for the range numbered RangeNumber, counted from 1,
    ''' taking them from the tab-separated strings in g_Defaults and from g_External. Ranges 1 to 4
    ''' use the enable flag stored in the defaults. Enabled ranges get their per-range values.
    ''' Disabled ranges get fixed list positions and instrument-wide external defaults. When
    ''' bTabsOnly is True, the tester selection is left as it is. Every later comparison against
    ''' g_ExternalSystemNames then uses the tester already on the form.
    ''' </summary>
    Private Sub SetRangeDefaults(ByVal RangeNumber As Integer, Optional ByVal bTabsOnly As Boolean = False)

        Try

            Dim Strings() As String 'Array of strings to be processed from the database
            Dim THP() As String 'Array of strings to be processed from the database
            ' REX1 to REX4 hold the tab-split external defaults used when the tester matches
            ' g_ExternalSystemNames(0) to (3) respectively.
            Dim REX1() As String
            Dim REX2() As String
            Dim REX3() As String
            Dim REX4() As String
            ' Images holds seven image values per range, in the same order as the crop, ROI,
            ' score, contrast and sub-pixel controls.
            Dim Images() As String
            Dim nRange As Integer 'Zero based index into the Strings array
            Dim bEnabled As Boolean 'Used to determine whether to set defaults for enabled or disabled ranges
            ' Settings, Text and Booleans each receive one instrument's defaults from g_External.
            ' They are read at indexes 0 to 5 to match the six numbered setting, text and boolean
            ' controls.
            Dim Settings() As String 'Array of settings returned by ClsExternal.GetSettingDefaults
            Dim Text() As String 'Array of text values returned by ClsExternal.GetTextDefaults
            Dim Booleans() As String 'Array of boolean values returned by ClsExternal.GetBooleanDefaults


            'Retrieve the string from the application defaults object and split
            'into its componenent parts using tab as the token
            Strings = Split(g_Defaults.GetRangeDefaults, vbTab)
            ' THP starts with four drive flags per range in entries 0 to 15. Two
            ' tracker-connection values per range follow, starting at entry 16.
            THP = Split(g_Defaults.GetRangeTHPDefaults, vbTab)
            REX1 = Split(g_Defaults.GetRangeExternal1Defaults, vbTab)
            REX2 = Split(g_Defaults.GetRangeExternal2Defaults, vbTab)
            REX3 = Split(g_Defaults.GetRangeExternal3Defaults, vbTab)
            REX4 = Split(g_Defaults.GetRangeExternal4Defaults, vbTab)
            ' Images is read at (RangeNumber - 1) * 7 + k. For RangeNumber 2, that covers entries
            ' 7 through 13.
            Images = Split(g_Defaults.GetRangeImageDefaults, vbTab)

            'Note that the defaults string is arranged according to range number unlike most
            'other computationally derived arrays that are arranged with instruments
            'consecutive to external instruments.  The database retrieve statement requires
            'all of the enabled instrument ranges first, followed by all of the external
            'instrument ranges.  This keeps the range number sorting logic alive.

            'The Strings array contains eight values for each range number.  These values
            'represent the enable state, resistance, frequency, filter, MaxSamples, Tolerance
            'and Delay values respectively.  Unlike the database statements, all of these
            'values are stored sequentially.  Therefore the first index that points into the
            'strings array for a particular range needs to be calculated.

            'nRange represents the index into the Strings array for the currently processed range.
            nRange = (RangeNumber - 1) * 8

            'Ranges above four are always defaulted as disabled; otherwise the enable
            'state is taken from the defaults string
            If RangeNumber > 4 Then
                ' Because of this branch, Strings(nRange) is read only for ranges 1 to 4. For
                ' those ranges nRange stays between 0 and 24 inside the per-range block of
                ' Strings.
                bEnabled = False
            Else
                ' The comparison is an exact, case-sensitive string match. Any text other than
                ' "True", including "true" or an empty field, leaves the range disabled.
                If Strings(nRange) = "True" Then bEnabled = True Else bEnabled = False
            End If

            'Pick up the default values for the range, but bypass setting the general tab's
            'tester and delay if bTabsOnly is TRUE.  The structure for this method is the
            'same for the disabled ranges and the enabled ranges.  Consider copying one
            'of the other function's three clauses when making mods.
            txtExternalNumber.Text = "0"
            ' txtExternalNumber was just reset to "0". If no external name below matches the
            ' tester, it stays "0" for both enabled and disabled ranges.
            If bEnabled Then

                'Set the tester and delay for an enabled range
                If bTabsOnly = False Then

                    'Test the contents of the defaults array field against the contents of the
                    'combobox for the tester assignment.  Note that the tester assignment defaults
                    'are distributed among the latter part of the defaults string
                    If cboTester.Items.Contains(Strings(32 + (RangeNumber - 1))) = True Then

                        'Set the tester assignment to the same as the defaults value
                        cboTester.Text = Strings(32 + (RangeNumber - 1))
                    Else

                        'otherwise set the tester assignment to the first item in the combobox
                        If cboTester.Items.Count > 0 Then
                            ' Falls back to the first list entry when the default tester text is
                            ' not in the list. With an empty list, the tester text stays as it
                            ' was.
                            cboTester.SelectedIndex = 0
                        End If
                    End If

                    'Set the delay control
                    cboDelay.Text = Strings(nRange + 7)

                End If

                'Set the resistance, frequency, filter, MaxSamples, and Tolerance values
                cboVoltage.Text = Strings(nRange + 1)
                ' Each setting reads its own offset within the range's eight-entry block. For
                ' RangeNumber 3, nRange is 16, so voltage comes from entry 17, resistance from 18,
                ' frequency from 19, filter from 20, MaxSamples from 21, tolerance from 22 and
                ' delay from 23.
                cboFrequency.Text = Strings(nRange + 3)
                cboResistance.Text = Strings(nRange + 2)
                chkFilter.Checked = ConvertToBoolean(Strings(nRange + 4))
                cboMaxSamples.Text = Strings(nRange + 5)
                cboTolerance.Text = Strings(nRange + 6)

                ' Drain defaults sit after the tester entries, at 36 + (RangeNumber - 1). Range 1
                ' reads entry 36 and range 4 reads entry 39.
                chkDrain.Checked = ConvertToBoolean(Strings(36 + (RangeNumber - 1)))

                If bTabsOnly = False Then cboDelay.Text = Strings(nRange + 7)

                ' Image defaults for an enabled range come from its seven-entry block in Images.
                ' For RangeNumber 3, the crop, ROI, score, contrast and sub-pixel values read
                ' entries 14 through 20.
                txtCropX.Text = Images((RangeNumber - 1) * 7 + 0)
                txtCropY.Text = Images((RangeNumber - 1) * 7 + 1)
                txtROIX.Text = Images((RangeNumber - 1) * 7 + 2)
                txtROIY.Text = Images((RangeNumber - 1) * 7 + 3)
                txtScore.Text = Images((RangeNumber - 1) * 7 + 4)
                txtMinimumContrast.Text = Images((RangeNumber - 1) * 7 + 5)
                chkSubPixel.Checked = ConvertToBoolean(Images((RangeNumber - 1) * 7 + 6))

                ' When g_External is Nothing, no external control is touched and txtExternalNumber
                ' stays "0".
                If g_External Is Nothing = False Then
                    ' The tester must already be set, either above or by the caller when bTabsOnly
                    ' is True, because each instrument block is chosen by comparing its name with
                    ' cboTester.Text. The four tests are separate Ifs rather than ElseIf. If two
                    ' names equal the tester text, the later block overwrites the earlier one.
                    If g_ExternalSystemNames(0) = cboTester.Text Then
                        ' Names are indexed from 0 while external numbers and g_External's default
                        ' sets are numbered from 1. A match on g_ExternalSystemNames(0) therefore
                        ' loads default set 1 and shows external number "1".
                        Settings = g_External.GetSettingDefaults(1)
                        Text = g_External.GetTextDefaults(1)
                        Booleans = g_External.GetBooleanDefaults(1)
                        txtExternalNumber.Text = "1"
                        ' For an enabled range, the tolerances and the first two setting, text and
                        ' boolean values come from that instrument's per-range defaults array.
                        ' Entries 2 to 5 of each group come from the instrument-wide defaults in
                        ' g_External.
                        txtPositiveTolerance.Text = REX1(nRange + 0)
                        txtNegativeTolerance.Text = REX1(nRange + 1)
                        cboSetting0.Text = REX1(nRange + 2)
                        cboSetting1.Text = REX1(nRange + 3)
                        cboSetting2.Text = Settings(2)
                        cboSetting3.Text = Settings(3)
                        cboSetting4.Text = Settings(4)
                        cboSetting5.Text = Settings(5)
                        txtText0.Text = REX1(nRange + 4)
                        txtText1.Text = REX1(nRange + 5)
                        txtText2.Text = Text(2)
                        txtText3.Text = Text(3)
                        txtText4.Text = Text(4)
                        txtText5.Text = Text(5)
                        chkBoolean0.Checked = ConvertToBoolean(REX1(nRange + 6))
                        chkBoolean1.Checked = ConvertToBoolean(REX1(nRange + 7))
                        chkBoolean2.Checked = ConvertToBoolean(Booleans(2))
                        chkBoolean3.Checked = ConvertToBoolean(Booleans(3))
                        chkBoolean4.Checked = ConvertToBoolean(Booleans(4))
                        chkBoolean5.Checked = ConvertToBoolean(Booleans(5))
                    End If

                    ' Same fill as the first instrument, for the second name: default set 2,
                    ' external number "2", and the per-range values from REX2.
                    If g_ExternalSystemNames(1) = cboTester.Text Then
                        Settings = g_External.GetSettingDefaults(2)
                        Text = g_External.GetTextDefaults(2)
                        Booleans = g_External.GetBooleanDefaults(2)
                        txtExternalNumber.Text = "2"
                        txtPositiveTolerance.Text = REX2(nRange + 0)
                        txtNegativeTolerance.Text = REX2(nRange + 1)
                        cboSetting0.Text = REX2(nRange + 2)
                        cboSetting1.Text = REX2(nRange + 3)
                        cboSetting2.Text = Settings(2)
                        cboSetting3.Text = Settings(3)
                        cboSetting4.Text = Settings(4)
                        cboSetting5.Text = Settings(5)
                        txtText0.Text = REX2(nRange + 4)
                        txtText1.Text = REX2(nRange + 5)
                        txtText2.Text = Text(2)
                        txtText3.Text = Text(3)
                        txtText4.Text = Text(4)
                        txtText5.Text = Text(5)
                        chkBoolean0.Checked = ConvertToBoolean(REX2(nRange + 6))
                        chkBoolean1.Checked = ConvertToBoolean(REX2(nRange + 7))
                        chkBoolean2.Checked = ConvertToBoolean(Booleans(2))
                        chkBoolean3.Checked = ConvertToBoolean(Booleans(3))
                        chkBoolean4.Checked = ConvertToBoolean(Booleans(4))
                        chkBoolean5.Checked = ConvertToBoolean(Booleans(5))
                    End If

                    ' Same fill for the third name: default set 3, external number "3", and the
                    ' per-range values from REX3.
                    If g_ExternalSystemNames(2) = cboTester.Text Then
                        Settings = g_External.GetSettingDefaults(3)
                        Text = g_External.GetTextDefaults(3)
                        Booleans = g_External.GetBooleanDefaults(3)
                        txtExternalNumber.Text = "3"
                        txtPositiveTolerance.Text = REX3(nRange + 0)
                        txtNegativeTolerance.Text = REX3(nRange + 1)
                        cboSetting0.Text = REX3(nRange + 2)
                        cboSetting1.Text = REX3(nRange + 3)
                        cboSetting2.Text = Settings(2)
                        cboSetting3.Text = Settings(3)
                        cboSetting4.Text = Settings(4)
                        cboSetting5.Text = Settings(5)
                        txtText0.Text = REX3(nRange + 4)
                        txtText1.Text = REX3(nRange + 5)
                        txtText2.Text = Text(2)
                        txtText3.Text = Text(3)
                        txtText4.Text = Text(4)
                        txtText5.Text = Text(5)
                        chkBoolean0.Checked = ConvertToBoolean(REX3(nRange + 6))
                        chkBoolean1.Checked = ConvertToBoolean(REX3(nRange + 7))
                        chkBoolean2.Checked = ConvertToBoolean(Booleans(2))
                        chkBoolean3.Checked = ConvertToBoolean(Booleans(3))
                        chkBoolean4.Checked = ConvertToBoolean(Booleans(4))
                        chkBoolean5.Checked = ConvertToBoolean(Booleans(5))
                    End If

                    ' Same fill for the fourth name: default set 4, external number "4", and the
                    ' per-range values from REX4.
                    If g_ExternalSystemNames(3) = cboTester.Text Then
                        Settings = g_External.GetSettingDefaults(4)
                        Text = g_External.GetTextDefaults(4)
                        Booleans = g_External.GetBooleanDefaults(4)
                        txtExternalNumber.Text = "4"
                        txtPositiveTolerance.Text = REX4(nRange + 0)
                        txtNegativeTolerance.Text = REX4(nRange + 1)
                        cboSetting0.Text = REX4(nRange + 2)
                        cboSetting1.Text = REX4(nRange + 3)
                        cboSetting2.Text = Settings(2)
                        cboSetting3.Text = Settings(3)
                        cboSetting4.Text = Settings(4)
                        cboSetting5.Text = Settings(5)
                        txtText0.Text = REX4(nRange + 4)
                        txtText1.Text = REX4(nRange + 5)
                        txtText2.Text = Text(2)
                        txtText3.Text = Text(3)
                        txtText4.Text = Text(4)
                        txtText5.Text = Text(5)
                        chkBoolean0.Checked = ConvertToBoolean(REX4(nRange + 6))
                        chkBoolean1.Checked = ConvertToBoolean(REX4(nRange + 7))
                        chkBoolean2.Checked = ConvertToBoolean(Booleans(2))
                        chkBoolean3.Checked = ConvertToBoolean(Booleans(3))
                        chkBoolean4.Checked = ConvertToBoolean(Booleans(4))
                        chkBoolean5.Checked = ConvertToBoolean(Booleans(5))
                    End If
                End If

                'Set the two-headed prober fields
                If Activation.GetTwoHeadedProberFeature() Then
                    ' Runs only for enabled ranges, which are ranges 1 to 4 here, so the indexes
                    ' stay inside the 16 drive entries and the 8 tracker entries. For RangeNumber
                    ' 2, the drive flags read entries 4 to 7 and the trackers read entries 18 and
                    ' 19. Without the two-headed prober feature, these controls keep their
                    ' previous values.
                    chkZ15VDrive1.Checked = ConvertToBoolean(THP((RangeNumber - 1) * 4 + 0))
                    chkZ25VDrive1.Checked = ConvertToBoolean(THP((RangeNumber - 1) * 4 + 1))
                    chkZ124VDrive1.Checked = ConvertToBoolean(THP((RangeNumber - 1) * 4 + 2))
                    chkZ224VDrive1.Checked = ConvertToBoolean(THP((RangeNumber - 1) * 4 + 3))
                    cboZ1TrackerConnection.Text = THP(16 + (RangeNumber - 1) * 2)
                    cboZ2TrackerConnection.Text = THP(16 + (RangeNumber - 1) * 2 + 1)
                End If

            Else

                'Set the resistance, frequency, filter, MaxSamples, and Tolerance fields
                cboVoltage.SelectedIndex = 0
                ' Disabled ranges use fixed list positions, so each list must already hold enough
                ' items: at least 5 for MaxSamples and at least 6 for tolerance. A shorter list
                ' throws, and the handler then skips every later default, including the enable box
                ' and pin id.
                cboResistance.SelectedIndex = 0
                cboFrequency.SelectedIndex = 0
                chkFilter.Checked = True
                cboMaxSamples.SelectedIndex = 4
                cboTolerance.SelectedIndex = 5

                ' With bTabsOnly True, neither the tester nor the delay is touched for a disabled
                ' range.
                If bTabsOnly = False Then

                    'Set the tester and delay for a disabled range.  For this situation
                    'use the configuration of the first enabled range since it is disabled.
                    If RangeNumber > 4 Then

                        'Set the tester and delay for a disabled range
                        cboDelay.Text = Strings(7)

                        'Test the contents of the tester assignment field against the contents of the
                        'combobox.  Note that the tester assignment defaults
                        'are distributed among the latter part of the defaults string
                        If cboTester.Items.Contains(Strings(32)) = True Then

                            'Set the tester assignment to the same as the defaults value
                            cboTester.Text = Strings(32)
                        Else

                            'otherwise set the tester assignment to the first item in the combobox
                            If cboTester.Items.Count > 0 Then
                                ' Ranges above 4 have no tester or delay entries of their own, so
                                ' they reuse range 1's entries: Strings(32) for the tester and
                                ' Strings(7) for the delay. The first list item is the fallback.
                                cboTester.SelectedIndex = 0
                            End If
                        End If
                    Else

                        'Set the tester and delay for a disabled range
                        cboDelay.Text = Strings(nRange + 7)

                        'Test the contents of the tester assignment field against the contents of the
                        'combobox.  Note that the tester assignment defaults
                        'are distributed among the latter part of the defaults string
                        If cboTester.Items.Contains(Strings(32 + (RangeNumber - 1))) = True Then

                            'Set the tester assignment to the same as the defaults value
                            cboTester.Text = Strings(32 + (RangeNumber - 1))
                        Else

                            'otherwise set the tester assignment to the first item in the combobox
                            If cboTester.Items.Count > 0 Then
                                ' Ranges 1 to 4 read their own tester entry at 32 + (RangeNumber -
                                ' 1) and fall back to the first list item the same way.
                                cboTester.SelectedIndex = 0
                            End If
                        End If
                    End If

                End If

                ' Disabled ranges get these fixed image values rather than the Images array, so
                ' every disabled range starts with the same crop, ROI, score and contrast.
                txtCropX.Text = "640"
                txtCropY.Text = "480"
                txtROIX.Text = "160"
                txtROIY.Text = "120"
                txtScore.Text = "800"
                txtMinimumContrast.Text = "0"
                chkSubPixel.Checked = False

                ' For a disabled range, every external value, tolerances included, comes from the
                ' instrument-wide defaults in g_External. Nothing comes from the per-range REX
                ' arrays.
                If g_External Is Nothing = False Then

                    ' Tolerances is needed only on this path because enabled ranges take their
                    ' tolerances from the REX arrays.
                    Dim Tolerances() As String

                    If g_ExternalSystemNames(0) = cboTester.Text Then
                        Tolerances = g_External.GetToleranceDefaults(1)
                        Settings = g_External.GetSettingDefaults(1)
                        Text = g_External.GetTextDefaults(1)
                        Booleans = g_External.GetBooleanDefaults(1)
                        txtExternalNumber.Text = "1"
                        ' Entry 0 of the tolerance defaults feeds the positive tolerance and entry
                        ' 1 feeds the negative tolerance. The same pairing is used for every
                        ' instrument below.
                        txtPositiveTolerance.Text = (Tolerances(0))
                        txtNegativeTolerance.Text = Tolerances(1)
                        cboSetting0.Text = Settings(0)
                        cboSetting1.Text = Settings(1)
                        cboSetting2.Text = Settings(2)
                        cboSetting3.Text = Settings(3)
                        cboSetting4.Text = Settings(4)
                        cboSetting5.Text = Settings(5)
                        txtText0.Text = Text(0)
                        txtText1.Text = Text(1)
                        txtText2.Text = Text(2)
                        txtText3.Text = Text(3)
                        txtText4.Text = Text(4)
                        txtText5.Text = Text(5)
                        chkBoolean0.Checked = ConvertToBoolean(Booleans(0))
                        chkBoolean1.Checked = ConvertToBoolean(Booleans(1))
                        chkBoolean2.Checked = ConvertToBoolean(Booleans(2))
                        chkBoolean3.Checked = ConvertToBoolean(Booleans(3))
                        chkBoolean4.Checked = ConvertToBoolean(Booleans(4))
                        chkBoolean5.Checked = ConvertToBoolean(Booleans(5))
                    End If

                    ' Same instrument-wide fill for the second name, with default set 2 and
                    ' external number "2".
                    If g_ExternalSystemNames(1) = cboTester.Text Then
                        Tolerances = g_External.GetToleranceDefaults(2)
                        Settings = g_External.GetSettingDefaults(2)
                        Text = g_External.GetTextDefaults(2)
                        Booleans = g_External.GetBooleanDefaults(2)
                        txtExternalNumber.Text = "2"
                        txtPositiveTolerance.Text = (Tolerances(0))
                        txtNegativeTolerance.Text = Tolerances(1)
                        cboSetting0.Text = Settings(0)
                        cboSetting1.Text = Settings(1)
                        cboSetting2.Text = Settings(2)
                        cboSetting3.Text = Settings(3)
                        cboSetting4.Text = Settings(4)
                        cboSetting5.Text = Settings(5)
                        txtText0.Text = Text(0)
                        txtText1.Text = Text(1)
                        txtText2.Text = Text(2)
                        txtText3.Text = Text(3)
                        txtText4.Text = Text(4)
                        txtText5.Text = Text(5)
                        chkBoolean0.Checked = ConvertToBoolean(Booleans(0))
                        chkBoolean1.Checked = ConvertToBoolean(Booleans(1))
                        chkBoolean2.Checked = ConvertToBoolean(Booleans(2))
                        chkBoolean3.Checked = ConvertToBoolean(Booleans(3))
                        chkBoolean4.Checked = ConvertToBoolean(Booleans(4))
                        chkBoolean5.Checked = ConvertToBoolean(Booleans(5))
                    End If

                    ' Same instrument-wide fill for the third name, with default set 3 and
                    ' external number "3".
                    If g_ExternalSystemNames(2) = cboTester.Text Then
                        Tolerances = g_External.GetToleranceDefaults(3)
                        Settings = g_External.GetSettingDefaults(3)
                        Text = g_External.GetTextDefaults(3)
                        Booleans = g_External.GetBooleanDefaults(3)
                        txtExternalNumber.Text = "3"
                        txtPositiveTolerance.Text = (Tolerances(0))
                        txtNegativeTolerance.Text = Tolerances(1)
                        cboSetting0.Text = Settings(0)
                        cboSetting1.Text = Settings(1)
                        cboSetting2.Text = Settings(2)
                        cboSetting3.Text = Settings(3)
                        cboSetting4.Text = Settings(4)
                        cboSetting5.Text = Settings(5)
                        txtText0.Text = Text(0)
                        txtText1.Text = Text(1)
                        txtText2.Text = Text(2)
                        txtText3.Text = Text(3)
                        txtText4.Text = Text(4)
                        txtText5.Text = Text(5)
                        chkBoolean0.Checked = ConvertToBoolean(Booleans(0))
                        chkBoolean1.Checked = ConvertToBoolean(Booleans(1))
                        chkBoolean2.Checked = ConvertToBoolean(Booleans(2))
                        chkBoolean3.Checked = ConvertToBoolean(Booleans(3))
                        chkBoolean4.Checked = ConvertToBoolean(Booleans(4))
                        chkBoolean5.Checked = ConvertToBoolean(Booleans(5))
                    End If

                    ' Same instrument-wide fill for the fourth name, with default set 4 and
                    ' external number "4".
                    If g_ExternalSystemNames(3) = cboTester.Text Then
                        Tolerances = g_External.GetToleranceDefaults(4)
                        Settings = g_External.GetSettingDefaults(4)
                        Text = g_External.GetTextDefaults(4)
                        Booleans = g_External.GetBooleanDefaults(4)
                        txtExternalNumber.Text = "4"
                        txtPositiveTolerance.Text = (Tolerances(0))
                        txtNegativeTolerance.Text = Tolerances(1)
                        cboSetting0.Text = Settings(0)
                        cboSetting1.Text = Settings(1)
                        cboSetting2.Text = Settings(2)
                        cboSetting3.Text = Settings(3)
                        cboSetting4.Text = Settings(4)
                        cboSetting5.Text = Settings(5)
                        txtText0.Text = Text(0)
                        txtText1.Text = Text(1)
                        txtText2.Text = Text(2)
                        txtText3.Text = Text(3)
                        txtText4.Text = Text(4)
                        txtText5.Text = Text(5)
                        chkBoolean0.Checked = ConvertToBoolean(Booleans(0))
                        chkBoolean1.Checked = ConvertToBoolean(Booleans(1))
                        chkBoolean2.Checked = ConvertToBoolean(Booleans(2))
                        chkBoolean3.Checked = ConvertToBoolean(Booleans(3))
                        chkBoolean4.Checked = ConvertToBoolean(Booleans(4))
                        chkBoolean5.Checked = ConvertToBoolean(Booleans(5))
                    End If
                End If
            End If

            'All ranges, enabled or disabled
            cboCommonPin1.SelectedIndex = 0
            ' The common-pin lists are reset to their first item for every range, enabled or
            ' disabled. Each list must hold at least one item, or the exception skips the enable
            ' and pin-id lines that follow.
            cboCommonPin2.SelectedIndex = 0
            cboProberCommonPin1.SelectedIndex = 0
            cboProberCommonPin2.SelectedIndex = 0

            'Set the enable state to TRUE and the pin number to the current
            'g_Pin.GetId() value.
            chkEnabled.Checked = True
            ' The pin id comes from g_Pin whatever RangeNumber is. Under Option Strict Off, the
            ' value is converted to text implicitly.
            txtPinId.Text = g_Pin.GetId

        Catch ex As Exception

            ' Any failure in the defaults path, whether an array index past the end of a split
            ' string, an empty list or a g_External call, ends the method here. Controls already
            ' set keep their new values.
            DisplayException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Enables the OK button. bEnable is set to True and nothing here changes it, so the button
    ''' always ends up enabled.
    ''' </summary>
    Private Sub EnableButtons()
        Dim bEnable As Boolean

        'set the initial value to true.  Don't use FCheckAll
        'because that has the side effect of causing the
        'r_g_common series of object properties to be set in
        'the external object.
        bEnable = True

        Try
            ' Any exception from setting Enabled goes to DisplayException rather than to the
            ' caller.
            btnOK.Enabled = bEnable
        Catch ex As Exception

            DisplayException(ex)

        End Try

    End Sub
End Class
