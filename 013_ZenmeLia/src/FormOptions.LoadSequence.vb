Option Explicit On

Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports ZenmeLia.ModGlobal
Imports Microsoft.Win32


Partial Public Class FormOptions
    Inherits System.Windows.Forms.Form

    ' ************************************************
    ' * LoadOptSequence
    ' * Load Sequence Page with values
    ' *
    ' * bFactory if true loads only factory default values
    ' *
    ' * The Sequence default values are stored in a variable and a variable for
    ' * all external devices. This is done to increase the speed of program
    ' * shutdown.
    ' *
    ' *
    ' ***********************************************
    Private Sub LoadOptSequence(Optional ByVal bFactory As Boolean = False)
        ' Fills the sequence page and the component page of the options dialog from one
        ' tab-separated string each, taken from either the saved defaults or the factory defaults.
        ' In factory mode, the defaults of every named external device are written into that
        ' string's fields before any control is touched. Both methods split the string into
        ' positional fields, rebuild each combo box's item list, then assign fields by fixed index
        ' to the core controls and to four 18-field blocks for external devices 1 to 4. The
        ' sequence page also fills eight stimulus entries. Field positions must match whatever
        ' produced the strings, and each combo's list is filled before its stored text or index is
        ' applied. Any exception is caught and shown through DisplayException, so controls stay
        ' filled up to the point of failure.
        Dim i As Integer
        Dim j As Integer
        Dim s() As String
        Dim values() As String
        Dim g() As String

        ' Sequence fields are laid out as 0 to 17 for core settings, 18 to 89 for four external
        ' blocks of 18 (six selections, six texts, six switches each), and 90 to 113 for stimulus
        ' names, paths and instructions. The split array therefore needs at least 114 entries, or
        ' loading stops at the first missing index.
        Try

            ' Factory mode starts from g_Defaults.DefSequence and overwrites the external blocks
            ' in the array before any control is set, so the assignment code below is the same for
            ' both modes.
            If bFactory Then
                ' get factory default values
                values = Split(g_Defaults.DefSequence, vbTab)

                ' set external values
                If g_External IsNot Nothing Then
                    ' j runs 0 to 3, while the device number passed to g_External is j + 1 and
                    ' that device's block starts at 18 + j*18. For device 3, j = 2, so its block
                    ' covers values(54) to values(71).
                    For j = 0 To 3
                        ' Only devices with a non-empty name get their factory defaults copied in.
                        ' An unnamed device keeps whatever DefSequence holds in its 18 fields.
                        ' Each of the three default arrays read below must hold at least six
                        ' entries.
                        If g_External.GetName(j + 1) <> "" Then
                            ' 0=E1, 1=E2, 2=E3, 3=E4
                            ' default for what is on
                            g = g_External.GetSequenceSettingDefaults(j + 1)
                            ' The six selection defaults go to block offsets 0 to 5: values(18) to
                            ' values(23) for device 1 (j = 0), and values(72) to values(77) for
                            ' device 4 (j = 3).
                            values(18 + (j * 18)) = g(0)
                            values(19 + (j * 18)) = g(1)
                            values(20 + (j * 18)) = g(2)
                            values(21 + (j * 18)) = g(3)
                            values(22 + (j * 18)) = g(4)
                            values(23 + (j * 18)) = g(5)

                            ' default for text values
                            g = g_External.GetSequenceTextDefaults(j + 1)
                            ' Text defaults fill block offsets 6 to 11. For device 2 (j = 1) these
                            ' are values(42) to values(47), which feed txtE2Text0 to txtE2Text5
                            ' below.
                            values(24 + (j * 18)) = g(0)
                            values(25 + (j * 18)) = g(1)
                            values(26 + (j * 18)) = g(2)
                            values(27 + (j * 18)) = g(3)
                            values(28 + (j * 18)) = g(4)
                            values(29 + (j * 18)) = g(5)

                            ' default for boolean values
                            g = g_External.GetSequenceBooleanDefaults(j + 1)
                            ' Switch defaults fill block offsets 12 to 17 as strings, which
                            ' ConvertToBoolean later turns into check states. For device 4 these
                            ' are values(84) to values(89), the last external fields before the
                            ' stimulus fields at 90.
                            values(30 + (j * 18)) = g(0)
                            values(31 + (j * 18)) = g(1)
                            values(32 + (j * 18)) = g(2)
                            values(33 + (j * 18)) = g(3)
                            values(34 + (j * 18)) = g(4)
                            values(35 + (j * 18)) = g(5)
                        End If
                    Next
                End If
            Else
                ' just get default values
                values = Split(g_Defaults.GetSequenceDefaults, vbTab)
            End If

            ' ##################################
            '       * Load Default values
            ' ##################################

            ' ##################################
            '       * Load Slot
            ' ##################################
            cmbSlot.Items.Clear()
            ' The slot list is cleared and rebuilt from the global array on every call, so
            ' repeated loads don't duplicate items. It is filled before values(6) is applied as
            ' its text.
            For i = 0 To UBound(Slot)
                cmbSlot.Items.Add(Slot(i))
            Next
            ' Compare priority items come from the ComparePriority array and must be present
            ' before values(7) is applied below.
            cmbComparePriority.Items.Clear()
            For i = 0 To UBound(ComparePriority)
                cmbComparePriority.Items.Add(ComparePriority(i))
            Next

            ' fill auto store level
            cmbAutoStoreLevel.Items.Clear()
            ' The auto store list is filled here so that values(9) can be applied to a populated
            ' list further down.
            For i = 0 To UBound(AutoStoreLevel)
                cmbAutoStoreLevel.Items.Add(AutoStoreLevel(i))
            Next

            ' SequenceType
            cmbSequenceType.Text = values(0)

            ' Test Side Text cannot store TestSide as the Text "Top" due to obfuscation so returning correct string
            'Look at what we are outputing to the screen which is a text string corresponding to value
            'this string cannot be tied the same as what is tied to the value 
            cmbSequenceSide.Text = values(1)

            ' Fields 2 to 5 are stored as strings in the tab list and map, in this order, to the
            ' four check boxes set here through ConvertToBoolean.
            chkZHomeBetweenComponent.Checked = ConvertToBoolean(values(2))
            chkShowInstructions.Checked = ConvertToBoolean(values(3))
            chkAutoStoreASCII.Checked = ConvertToBoolean(values(4))
            chkAutoStorePassed.Checked = ConvertToBoolean(values(5))
            ' Fields 6, 7 and 9 are applied as display text rather than as list positions, so the
            ' saved string must hold the item text itself.
            cmbSlot.Text = values(6)
            cmbComparePriority.Text = values(7)
            chkStoponFailedComponent.Checked = ConvertToBoolean(values(8))
            cmbAutoStoreLevel.Text = values(9)
            ' The current state of chkNewInstructions decides which editor shows values(10): the
            ' plain RichTextBox when unchecked, the XtraRichEdit control when checked. Only the
            ' visible editor receives the text, so the hidden one keeps its previous content.
            ' chkNewInstructions must therefore hold its intended state before this method runs.
            If chkNewInstructions.Checked = False Then
                recSeqInstructions.Visible = False
                rtbSeqInstructions.Visible = True
                rtbSeqInstructions.Rtf = values(10)
            Else
                rtbSeqInstructions.Visible = False
                recSeqInstructions.Visible = True
                ' The same stored RTF field feeds either editor; here it goes in through the
                ' XtraRichEdit document's RtfText.
                recSeqInstructions.Document.RtfText = values(10)
            End If
            ' values(11) goes into the text box unchanged, with no numeric conversion here.
            txtSortBandWidth.Text = values(11)
            chkSequenceTrackerEnable.Checked = ConvertToBoolean(values(12))
            ' Fields 13 to 16 enable external devices 1 to 4 in order. They are set even when
            ' g_External is Nothing, although the device blocks below are filled only when it
            ' exists.
            chkSequenceExternal1Enable.Checked = ConvertToBoolean(values(13))
            chkSequenceExternal2Enable.Checked = ConvertToBoolean(values(14))
            chkSequenceExternal3Enable.Checked = ConvertToBoolean(values(15))
            chkSequenceExternal4Enable.Checked = ConvertToBoolean(values(16))
            chkSequenceTHPEnable.Checked = ConvertToBoolean(values(17))

            ' ##################################
            '       * Load External
            ' ##################################

            If g_External IsNot Nothing Then
                ' external 1
                cboE1Setting0.Items.Clear()
                ' Each of the 24 selection combos gets its items from g_External by selection
                ' number (0 to 5) and device number (1 to 4). All four device numbers are
                ' requested whenever g_External exists, named or not. The stored value is applied
                ' as Text only after AddRange, so it is set against the current device's list.
                s = g_External.GetSequenceSelection0Values(1)
                cboE1Setting0.Items.AddRange(s)
                ' Device 1 uses fields 18 to 35: 18 to 23 for selections, 24 to 29 for text boxes
                ' and 30 to 35 for check boxes, in the same order the factory loop wrote them.
                cboE1Setting0.Text = values(18)
                cboE1Setting1.Items.Clear()
                s = g_External.GetSequenceSelection1Values(1)
                cboE1Setting1.Items.AddRange(s)
                cboE1Setting1.Text = values(19)
                cboE1Setting2.Items.Clear()
                s = g_External.GetSequenceSelection2Values(1)
                cboE1Setting2.Items.AddRange(s)
                cboE1Setting2.Text = values(20)
                cboE1Setting3.Items.Clear()
                s = g_External.GetSequenceSelection3Values(1)
                cboE1Setting3.Items.AddRange(s)
                cboE1Setting3.Text = values(21)
                cboE1Setting4.Items.Clear()
                s = g_External.GetSequenceSelection4Values(1)
                cboE1Setting4.Items.AddRange(s)
                cboE1Setting4.Text = values(22)
                cboE1Setting5.Items.Clear()
                s = g_External.GetSequenceSelection5Values(1)
                cboE1Setting5.Items.AddRange(s)
                cboE1Setting5.Text = values(23)

                ' Text fields are copied as-is, with no conversion.
                txtE1Text0.Text = values(24)
                txtE1Text1.Text = values(25)
                txtE1Text2.Text = values(26)
                txtE1Text3.Text = values(27)
                txtE1Text4.Text = values(28)
                txtE1Text5.Text = values(29)

                ' Switch fields for device 1 are converted with ConvertToBoolean, the same as the
                ' core check boxes.
                chkE1Boolean0.Checked = ConvertToBoolean(values(30))
                chkE1Boolean1.Checked = ConvertToBoolean(values(31))
                chkE1Boolean2.Checked = ConvertToBoolean(values(32))
                chkE1Boolean3.Checked = ConvertToBoolean(values(33))
                chkE1Boolean4.Checked = ConvertToBoolean(values(34))
                chkE1Boolean5.Checked = ConvertToBoolean(values(35))

                ' external 2
                cboE2Setting0.Items.Clear()
                ' Device 2 repeats the pattern with base 36 (18 + 1*18): selections 36 to 41,
                ' texts 42 to 47, switches 48 to 53.
                s = g_External.GetSequenceSelection0Values(2)
                cboE2Setting0.Items.AddRange(s)
                cboE2Setting0.Text = values(36)
                cboE2Setting1.Items.Clear()
                s = g_External.GetSequenceSelection1Values(2)
                cboE2Setting1.Items.AddRange(s)
                cboE2Setting1.Text = values(37)
                cboE2Setting2.Items.Clear()
                s = g_External.GetSequenceSelection2Values(2)
                cboE2Setting2.Items.AddRange(s)
                cboE2Setting2.Text = values(38)
                cboE2Setting3.Items.Clear()
                s = g_External.GetSequenceSelection3Values(2)
                cboE2Setting3.Items.AddRange(s)
                cboE2Setting3.Text = values(39)
                cboE2Setting4.Items.Clear()
                s = g_External.GetSequenceSelection4Values(2)
                cboE2Setting4.Items.AddRange(s)
                cboE2Setting4.Text = values(40)
                cboE2Setting5.Items.Clear()
                s = g_External.GetSequenceSelection5Values(2)
                cboE2Setting5.Items.AddRange(s)
                cboE2Setting5.Text = values(41)

                txtE2Text0.Text = values(42)
                txtE2Text1.Text = values(43)
                txtE2Text2.Text = values(44)
                txtE2Text3.Text = values(45)
                txtE2Text4.Text = values(46)
                txtE2Text5.Text = values(47)

                chkE2Boolean0.Checked = ConvertToBoolean(values(48))
                chkE2Boolean1.Checked = ConvertToBoolean(values(49))
                chkE2Boolean2.Checked = ConvertToBoolean(values(50))
                chkE2Boolean3.Checked = ConvertToBoolean(values(51))
                chkE2Boolean4.Checked = ConvertToBoolean(values(52))
                chkE2Boolean5.Checked = ConvertToBoolean(values(53))

                ' external 3
                cboE3Setting0.Items.Clear()
                ' Device 3 has base 54 (18 + 2*18): selections 54 to 59, texts 60 to 65, switches
                ' 66 to 71.
                s = g_External.GetSequenceSelection0Values(3)
                cboE3Setting0.Items.AddRange(s)
                cboE3Setting0.Text = values(54)
                cboE3Setting1.Items.Clear()
                s = g_External.GetSequenceSelection1Values(3)
                cboE3Setting1.Items.AddRange(s)
                cboE3Setting1.Text = values(55)
                cboE3Setting2.Items.Clear()
                s = g_External.GetSequenceSelection2Values(3)
                cboE3Setting2.Items.AddRange(s)
                cboE3Setting2.Text = values(56)
                cboE3Setting3.Items.Clear()
                s = g_External.GetSequenceSelection3Values(3)
                cboE3Setting3.Items.AddRange(s)
                cboE3Setting3.Text = values(57)
                cboE3Setting4.Items.Clear()
                s = g_External.GetSequenceSelection4Values(3)
                cboE3Setting4.Items.AddRange(s)
                cboE3Setting4.Text = values(58)
                cboE3Setting5.Items.Clear()
                s = g_External.GetSequenceSelection5Values(3)
                cboE3Setting5.Items.AddRange(s)
                cboE3Setting5.Text = values(59)

                txtE3Text0.Text = values(60)
                txtE3Text1.Text = values(61)
                txtE3Text2.Text = values(62)
                txtE3Text3.Text = values(63)
                txtE3Text4.Text = values(64)
                txtE3Text5.Text = values(65)

                chkE3Boolean0.Checked = ConvertToBoolean(values(66))
                chkE3Boolean1.Checked = ConvertToBoolean(values(67))
                chkE3Boolean2.Checked = ConvertToBoolean(values(68))
                chkE3Boolean3.Checked = ConvertToBoolean(values(69))
                chkE3Boolean4.Checked = ConvertToBoolean(values(70))
                chkE3Boolean5.Checked = ConvertToBoolean(values(71))

                ' external 4
                cboE4Setting0.Items.Clear()
                ' Device 4 has base 72 (18 + 3*18): selections 72 to 77, texts 78 to 83, switches
                ' 84 to 89.
                s = g_External.GetSequenceSelection0Values(4)
                cboE4Setting0.Items.AddRange(s)
                cboE4Setting0.Text = values(72)
                cboE4Setting1.Items.Clear()
                s = g_External.GetSequenceSelection1Values(4)
                cboE4Setting1.Items.AddRange(s)
                cboE4Setting1.Text = values(73)
                cboE4Setting2.Items.Clear()
                s = g_External.GetSequenceSelection2Values(4)
                cboE4Setting2.Items.AddRange(s)
                cboE4Setting2.Text = values(74)
                cboE4Setting3.Items.Clear()
                s = g_External.GetSequenceSelection3Values(4)
                cboE4Setting3.Items.AddRange(s)
                cboE4Setting3.Text = values(75)
                cboE4Setting4.Items.Clear()
                s = g_External.GetSequenceSelection4Values(4)
                cboE4Setting4.Items.AddRange(s)
                cboE4Setting4.Text = values(76)
                cboE4Setting5.Items.Clear()
                s = g_External.GetSequenceSelection5Values(4)
                cboE4Setting5.Items.AddRange(s)
                cboE4Setting5.Text = values(77)

                txtE4Text0.Text = values(78)
                txtE4Text1.Text = values(79)
                txtE4Text2.Text = values(80)
                txtE4Text3.Text = values(81)
                txtE4Text4.Text = values(82)
                txtE4Text5.Text = values(83)

                chkE4Boolean0.Checked = ConvertToBoolean(values(84))
                chkE4Boolean1.Checked = ConvertToBoolean(values(85))
                chkE4Boolean2.Checked = ConvertToBoolean(values(86))
                chkE4Boolean3.Checked = ConvertToBoolean(values(87))
                chkE4Boolean4.Checked = ConvertToBoolean(values(88))
                chkE4Boolean5.Checked = ConvertToBoolean(values(89))

            End If

            ' ##################################
            '       * Load Stimulus Objects
            ' ##################################

            txtStimulusName1.Text = values(90)
            ' Stimulus fields are read even when g_External is Nothing, so the string still needs
            ' positions 18 to 89 present for the names at 90 to 97 to line up.
            txtStimulusName2.Text = values(91)
            txtStimulusName3.Text = values(92)
            txtStimulusName4.Text = values(93)
            txtStimulusName5.Text = values(94)
            txtStimulusName6.Text = values(95)
            txtStimulusName7.Text = values(96)
            txtStimulusName8.Text = values(97)

            ' Paths occupy 98 to 105, so stimulus n's path is at 97 + n; for example, stimulus 3
            ' reads values(100).
            txtStimulusPath1.Text = values(98)
            txtStimulusPath2.Text = values(99)
            txtStimulusPath3.Text = values(100)
            txtStimulusPath4.Text = values(101)
            txtStimulusPath5.Text = values(102)
            txtStimulusPath6.Text = values(103)
            txtStimulusPath7.Text = values(104)
            txtStimulusPath8.Text = values(105)

            ' Instructions occupy 106 to 113. Unlike values(10), they always go to plain
            ' RichTextBox controls regardless of chkNewInstructions. Stimulus 8 at 113 is the last
            ' field read, and any fields beyond it are ignored.
            rtbStimulusInstructions1.Rtf = values(106)
            rtbStimulusInstructions2.Rtf = values(107)
            rtbStimulusInstructions3.Rtf = values(108)
            rtbStimulusInstructions4.Rtf = values(109)
            rtbStimulusInstructions5.Rtf = values(110)
            rtbStimulusInstructions6.Rtf = values(111)
            rtbStimulusInstructions7.Rtf = values(112)
            rtbStimulusInstructions8.Rtf = values(113)

        Catch ex As Exception
            ' Any failure lands here, including an index past the end of the split array. Controls
            ' set before the failure keep their new values, and the rest keep their old ones.
            DisplayException(ex)
        End Try

    End Sub

    ' ************************************************
    ' * LoadOptComponent
    ' * Load Component Page with values
    ' *
    ' * bFactory if true loads only factory default values
    ' *
    ' * The Component default values are stored in a variable and a variable for
    ' * all external devices. This is done to increase the speed of program
    ' * shutdown.
    ' *
    ' ***********************************************
    Private Sub LoadOptComponent(Optional ByVal bFactory As Boolean = False)

        ' Component fields are laid out as 0 to 12 for core settings and 13 to 84 for four
        ' external blocks of 18. The blocks use the same selection, text and switch order as the
        ' sequence page but start at 13 instead of 18, so s needs at least 85 entries.
        Dim i As Integer
        Dim j As Integer
        Dim s() As String
        Dim d() As String
        Dim g() As String

        Try
            ' Factory mode splits g_Defaults.DefComponent and writes the external defaults into s
            ' first, so the control code below reads one array in both modes.
            If bFactory Then
                ' get factory default values
                s = Split(g_Defaults.DefComponent, vbTab)

                ' set external device
                If g_External IsNot Nothing Then
                    ' The block for device j + 1 starts at 13 + j*18. For device 2 (j = 1) the
                    ' block is s(31) to s(48); for device 4 (j = 3) it is s(67) to s(84).
                    For j = 0 To 3
                        ' As on the sequence page, only named devices get factory defaults. d is
                        ' reused for each of the three default arrays, and each must hold six
                        ' entries.
                        If g_External.GetName(j + 1) <> "" Then
                            ' 0=E1, 1=E2, 2=E3, 3=E4
                            ' default for what is on
                            d = g_External.GetComponentSettingDefaults(j + 1)
                            ' Selection defaults go to block offsets 0 to 5; for device 3 (j = 2)
                            ' that is s(49) to s(54).
                            s(13 + (j * 18)) = d(0)
                            s(14 + (j * 18)) = d(1)
                            s(15 + (j * 18)) = d(2)
                            s(16 + (j * 18)) = d(3)
                            s(17 + (j * 18)) = d(4)
                            s(18 + (j * 18)) = d(5)

                            ' default for text value
                            d = g_External.GetComponentTextDefaults(j + 1)
                            ' Text defaults go to block offsets 6 to 11; for device 1 (j = 0) that
                            ' is s(19) to s(24).
                            s(19 + (j * 18)) = d(0)
                            s(20 + (j * 18)) = d(1)
                            s(21 + (j * 18)) = d(2)
                            s(22 + (j * 18)) = d(3)
                            s(23 + (j * 18)) = d(4)
                            s(24 + (j * 18)) = d(5)

                            ' default for checked values
                            d = g_External.GetComponentBooleanDefaults(j + 1)
                            ' Switch defaults go to block offsets 12 to 17; for device 4 (j = 3)
                            ' that is s(79) to s(84).
                            s(25 + (j * 18)) = d(0)
                            s(26 + (j * 18)) = d(1)
                            s(27 + (j * 18)) = d(2)
                            s(28 + (j * 18)) = d(3)
                            s(29 + (j * 18)) = d(4)
                            s(30 + (j * 18)) = d(5)
                        End If
                    Next
                End If
            Else
                ' get default values which do not include factory default
                s = Split(g_Defaults.GetComponentDefaults, vbTab)
            End If

            ' ##################################
            '       * Load Default values
            ' ##################################

            ' load package
            cboPackage.Items.Clear()
            ' The package list is rebuilt on each call and must be filled before s(0) is applied
            ' as SelectedIndex. Setting an index beyond the item count throws
            ' ArgumentOutOfRangeException.
            For i = 0 To UBound(Package)
                cboPackage.Items.Add(Package(i))
            Next

            ' load connection type
            cboConnectionType.Items.Clear()
            ' Connection types are filled before s(2) is applied as display text.
            For i = 0 To UBound(ConnectionType)
                cboConnectionType.Items.Add(ConnectionType(i))
            Next

            ' load open recheck
            If bFactory = False Then
                ' In factory mode this list is not rebuilt, so s(3) below indexes whatever list
                ' the control already holds.
                cboOpenRecheckDepth.Items.Clear()
                ' Each entry in OpenRecheckDepthMils is parsed with StringToDouble and passed to
                ' ConvertUOM along with the current cboUnitOfMeasure.Text and "Mils". The listed
                ' depths therefore follow the unit selected when this runs, and a later unit
                ' change does not refresh them here.
                For i = 0 To UBound(OpenRecheckDepthMils)
                    ' OpenRecheck always retrieved in mils so convert to correct uom for display
                    cboOpenRecheckDepth.Items.Add(g_Dorrovel.ConvertUOM(StringToDouble(OpenRecheckDepthMils(i)), cboUnitOfMeasure.Text, "Mils"))
                Next
            End If

            ' fill open check type
            cboOpenCheckType.Items.Clear()
            ' The open check and short check lists are filled before s(4) and s(5) are applied as
            ' text.
            For i = 0 To UBound(OpenCheckType)
                cboOpenCheckType.Items.Add(OpenCheckType(i))
            Next
            ' fill short check type
            cboShortCheckType.Items.Clear()
            For i = 0 To UBound(ShortCheck)
                cboShortCheckType.Items.Add(ShortCheck(i))
            Next

            ' load default values
            cboPackage.SelectedIndex = ConvertToInteger(s(0))
            cboNumberOfPins.Text = ConvertToString(s(1))
            cboConnectionType.Text = s(2)
            cboOpenRecheckDepth.SelectedIndex = ConvertToInteger(s(3))
            cboOpenCheckType.Text = s(4)
            cboShortCheckType.Text = s(5)
            chkRangesThenPin.Checked = ConvertToBoolean(s(6))
            chkPause.Checked = ConvertToBoolean(s(7))

            ' This is the same editor switch as on the sequence page. s(8) goes to the plain
            ' RichTextBox or the XtraRichEdit control according to chkNewInstructions, and only
            ' the visible editor is loaded.
            If chkNewInstructions.Checked = False Then
                recCompInstructions.Visible = False
                rtbCompInstructions.Visible = True
                rtbCompInstructions.Rtf = s(8)
            Else
                rtbCompInstructions.Visible = False
                recCompInstructions.Visible = True
                recCompInstructions.Document.RtfText = s(8)
            End If
            ' This combo's items are not filled here, so its list must already reach position
            ' s(9).
            cboProberCorrectionSteps.SelectedIndex = ConvertToInteger(s(9))

            ' Pin spacing is skipped in factory mode, so a factory reset keeps the pin spacing
            ' currently shown even though s(10) is present in the array.
            If bFactory = False Then
                txtPinSpacing.Text = s(10) ' use native value since text box
            End If
            ' s(11) and s(12) are the last core fields before the external block starting at 13.
            chkBuildClearXY.Checked = ConvertToBoolean(s(11))
            chkNoScansWithBuildRepeatCopyPaste.Checked = ConvertToBoolean(s(12))

            ' ##################################
            '       * Loaded External
            ' ##################################
            If g_External IsNot Nothing Then
                ' external 1
                cboE1CompSetting0.Items.Clear()
                ' Every component selection combo is refilled from g_External for its device and
                ' selection number before its stored text is set. All four devices are loaded
                ' whenever g_External exists, whether named or not.
                g = g_External.GetComponentSelection0Values(1)
                cboE1CompSetting0.Items.AddRange(g)
                ' Device 1 uses s(13) to s(18) for selections, s(19) to s(24) for texts and s(25)
                ' to s(30) for switches.
                cboE1CompSetting0.Text = s(13)
                cboE1CompSetting1.Items.Clear()
                g = g_External.GetComponentSelection1Values(1)
                cboE1CompSetting1.Items.AddRange(g)
                cboE1CompSetting1.Text = s(14)
                cboE1CompSetting2.Items.Clear()
                g = g_External.GetComponentSelection2Values(1)
                cboE1CompSetting2.Items.AddRange(g)
                cboE1CompSetting2.Text = s(15)
                cboE1CompSetting3.Items.Clear()
                g = g_External.GetComponentSelection3Values(1)
                cboE1CompSetting3.Items.AddRange(g)
                cboE1CompSetting3.Text = s(16)
                cboE1CompSetting4.Items.Clear()
                g = g_External.GetComponentSelection4Values(1)
                cboE1CompSetting4.Items.AddRange(g)
                cboE1CompSetting4.Text = s(17)
                cboE1CompSetting5.Items.Clear()
                g = g_External.GetComponentSelection5Values(1)
                cboE1CompSetting5.Items.AddRange(g)
                cboE1CompSetting5.Text = s(18)

                txtE1CompText0.Text = s(19)
                txtE1CompText1.Text = s(20)
                txtE1CompText2.Text = s(21)
                txtE1CompText3.Text = s(22)
                txtE1CompText4.Text = s(23)
                txtE1CompText5.Text = s(24)

                chkE1CompBoolean0.Checked = ConvertToBoolean(s(25))
                chkE1CompBoolean1.Checked = ConvertToBoolean(s(26))
                chkE1CompBoolean2.Checked = ConvertToBoolean(s(27))
                chkE1CompBoolean3.Checked = ConvertToBoolean(s(28))
                chkE1CompBoolean4.Checked = ConvertToBoolean(s(29))
                chkE1CompBoolean5.Checked = ConvertToBoolean(s(30))

                ' external 2
                cboE2CompSetting0.Items.Clear()
                ' Device 2 has base 31 (13 + 1*18): selections 31 to 36, texts 37 to 42, switches
                ' 43 to 48.
                g = g_External.GetComponentSelection0Values(2)
                cboE2CompSetting0.Items.AddRange(g)
                cboE2CompSetting0.Text = s(31)
                cboE2CompSetting1.Items.Clear()
                g = g_External.GetComponentSelection1Values(2)
                cboE2CompSetting1.Items.AddRange(g)
                cboE2CompSetting1.Text = s(32)
                cboE2CompSetting2.Items.Clear()
                g = g_External.GetComponentSelection2Values(2)
                cboE2CompSetting2.Items.AddRange(g)
                cboE2CompSetting2.Text = s(33)
                cboE2CompSetting3.Items.Clear()
                g = g_External.GetComponentSelection3Values(2)
                cboE2CompSetting3.Items.AddRange(g)
                cboE2CompSetting3.Text = s(34)
                cboE2CompSetting4.Items.Clear()
                g = g_External.GetComponentSelection4Values(2)
                cboE2CompSetting4.Items.AddRange(g)
                cboE2CompSetting4.Text = s(35)
                cboE2CompSetting5.Items.Clear()
                g = g_External.GetComponentSelection5Values(2)
                cboE2CompSetting5.Items.AddRange(g)
                cboE2CompSetting5.Text = s(36)

                txtE2CompText0.Text = s(37)
                txtE2CompText1.Text = s(38)
                txtE2CompText2.Text = s(39)
                txtE2CompText3.Text = s(40)
                txtE2CompText4.Text = s(41)
                txtE2CompText5.Text = s(42)

                chkE2CompBoolean0.Checked = ConvertToBoolean(s(43))
                chkE2CompBoolean1.Checked = ConvertToBoolean(s(44))
                chkE2CompBoolean2.Checked = ConvertToBoolean(s(45))
                chkE2CompBoolean3.Checked = ConvertToBoolean(s(46))
                chkE2CompBoolean4.Checked = ConvertToBoolean(s(47))
                chkE2CompBoolean5.Checked = ConvertToBoolean(s(48))

                ' external 3
                cboE3CompSetting0.Items.Clear()
                ' Device 3 has base 49 (13 + 2*18): selections 49 to 54, texts 55 to 60, switches
                ' 61 to 66.
                g = g_External.GetComponentSelection0Values(3)
                cboE3CompSetting0.Items.AddRange(g)
                cboE3CompSetting0.Text = s(49)
                cboE3CompSetting1.Items.Clear()
                g = g_External.GetComponentSelection1Values(3)
                cboE3CompSetting1.Items.AddRange(g)
                cboE3CompSetting1.Text = s(50)
                cboE3CompSetting2.Items.Clear()
                g = g_External.GetComponentSelection2Values(3)
                cboE3CompSetting2.Items.AddRange(g)
                cboE3CompSetting2.Text = s(51)
                cboE3CompSetting3.Items.Clear()
                g = g_External.GetComponentSelection3Values(3)
                cboE3CompSetting3.Items.AddRange(g)
                cboE3CompSetting3.Text = s(52)
                cboE3CompSetting4.Items.Clear()
                g = g_External.GetComponentSelection4Values(3)
                cboE3CompSetting4.Items.AddRange(g)
                cboE3CompSetting4.Text = s(53)
                cboE3CompSetting5.Items.Clear()
                g = g_External.GetComponentSelection5Values(3)
                cboE3CompSetting5.Items.AddRange(g)
                cboE3CompSetting5.Text = s(54)

                txtE3CompText0.Text = s(55)
                txtE3CompText1.Text = s(56)
                txtE3CompText2.Text = s(57)
                txtE3CompText3.Text = s(58)
                txtE3CompText4.Text = s(59)
                txtE3CompText5.Text = s(60)

                chkE3CompBoolean0.Checked = ConvertToBoolean(s(61))
                chkE3CompBoolean1.Checked = ConvertToBoolean(s(62))
                chkE3CompBoolean2.Checked = ConvertToBoolean(s(63))
                chkE3CompBoolean3.Checked = ConvertToBoolean(s(64))
                chkE3CompBoolean4.Checked = ConvertToBoolean(s(65))
                chkE3CompBoolean5.Checked = ConvertToBoolean(s(66))

                ' external 4
                cboE4CompSetting0.Items.Clear()
                ' Device 4 has base 67 (13 + 3*18): selections 67 to 72, texts 73 to 78, switches
                ' 79 to 84.
                g = g_External.GetComponentSelection0Values(4)
                cboE4CompSetting0.Items.AddRange(g)
                cboE4CompSetting0.Text = s(67)
                cboE4CompSetting1.Items.Clear()
                g = g_External.GetComponentSelection1Values(4)
                cboE4CompSetting1.Items.AddRange(g)
                cboE4CompSetting1.Text = s(68)
                cboE4CompSetting2.Items.Clear()
                g = g_External.GetComponentSelection2Values(4)
                cboE4CompSetting2.Items.AddRange(g)
                cboE4CompSetting2.Text = s(69)
                cboE4CompSetting3.Items.Clear()
                g = g_External.GetComponentSelection3Values(4)
                cboE4CompSetting3.Items.AddRange(g)
                cboE4CompSetting3.Text = s(70)
                cboE4CompSetting4.Items.Clear()
                g = g_External.GetComponentSelection4Values(4)
                cboE4CompSetting4.Items.AddRange(g)
                cboE4CompSetting4.Text = s(71)
                cboE4CompSetting5.Items.Clear()
                g = g_External.GetComponentSelection5Values(4)
                cboE4CompSetting5.Items.AddRange(g)
                cboE4CompSetting5.Text = s(72)

                txtE4CompText0.Text = s(73)
                txtE4CompText1.Text = s(74)
                txtE4CompText2.Text = s(75)
                txtE4CompText3.Text = s(76)
                txtE4CompText4.Text = s(77)
                txtE4CompText5.Text = s(78)

                ' s(84) is the last field read; fields beyond it are ignored, and a shorter array
                ' stops loading at the first missing index.
                chkE4CompBoolean0.Checked = ConvertToBoolean(s(79))
                chkE4CompBoolean1.Checked = ConvertToBoolean(s(80))
                chkE4CompBoolean2.Checked = ConvertToBoolean(s(81))
                chkE4CompBoolean3.Checked = ConvertToBoolean(s(82))
                chkE4CompBoolean4.Checked = ConvertToBoolean(s(83))
                chkE4CompBoolean5.Checked = ConvertToBoolean(s(84))
            End If

        Catch ex As Exception
            ' A failure partway through leaves earlier controls loaded and later ones unchanged,
            ' and the exception is only displayed, not passed to the caller.
            DisplayException(ex)
        End Try

    End Sub

End Class
