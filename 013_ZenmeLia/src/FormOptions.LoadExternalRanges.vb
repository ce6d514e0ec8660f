Option Strict On
Option Explicit On
Imports HWVDBDatabase
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.API
Imports DevExpress.XtraRichEdit.Model
Partial Public Class FormOptions
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Fills the probe-drive checkboxes and tracker combo boxes for all four ranges from one
    ''' tab-separated string of 24 fields. bFactory picks the factory string DefRangeTHP; otherwise
    ''' the saved values come from GetRangeTHPDefaults. If the string has fewer than 24 fields, an
    ''' index error jumps to the Catch. Controls already assigned keep their new values, and the
    ''' enable calls are skipped.
    ''' </summary>
    Private Sub LoadOptRangeTHP(Optional ByVal bFactory As Boolean = False)
        Dim RangeTHP() As String
        Try
            If bFactory = True Then
                RangeTHP = Split(g_Defaults.DefRangeTHP, vbTab)
            Else
                RangeTHP = Split(g_Defaults.GetRangeTHPDefaults, vbTab)
            End If
            ' Drive flags take fields 0 to 15, four per range in the order Z15V, Z25V, Z124V,
            ' Z224V, so range r starts at 4*(r-1). For example, range 3 Z124V is 8 + 2 = 10. Each
            ' field goes through ConvertToBoolean, so its text must be something that helper
            ' accepts.
            chkTHPRange1Z15VDrive.Checked = ConvertToBoolean(RangeTHP(0))
            chkTHPRange1Z25VDrive.Checked = ConvertToBoolean(RangeTHP(1))
            chkTHPRange1Z124VDrive.Checked = ConvertToBoolean(RangeTHP(2))
            chkTHPRange1Z224VDrive.Checked = ConvertToBoolean(RangeTHP(3))
            chkTHPRange2Z15VDrive.Checked = ConvertToBoolean(RangeTHP(4))
            chkTHPRange2Z25VDrive.Checked = ConvertToBoolean(RangeTHP(5))
            chkTHPRange2Z124VDrive.Checked = ConvertToBoolean(RangeTHP(6))
            chkTHPRange2Z224VDrive.Checked = ConvertToBoolean(RangeTHP(7))
            chkTHPRange3Z15VDrive.Checked = ConvertToBoolean(RangeTHP(8))
            chkTHPRange3Z25VDrive.Checked = ConvertToBoolean(RangeTHP(9))
            chkTHPRange3Z124VDrive.Checked = ConvertToBoolean(RangeTHP(10))
            chkTHPRange3Z224VDrive.Checked = ConvertToBoolean(RangeTHP(11))
            chkTHPRange4Z15VDrive.Checked = ConvertToBoolean(RangeTHP(12))
            chkTHPRange4Z25VDrive.Checked = ConvertToBoolean(RangeTHP(13))
            chkTHPRange4Z124VDrive.Checked = ConvertToBoolean(RangeTHP(14))
            chkTHPRange4Z224VDrive.Checked = ConvertToBoolean(RangeTHP(15))

            ' Tracker names follow the drive flags at 16 + 2*(r-1), two per range. For example,
            ' range 3 Z1 is 16 + 4 = 20. The text is copied as it stands, with no check that it
            ' matches an item in the combo box list.
            cboTHPRange1Z1Tracker.Text = RangeTHP(16)
            cboTHPRange1Z2Tracker.Text = RangeTHP(17)
            cboTHPRange2Z1Tracker.Text = RangeTHP(18)
            cboTHPRange2Z2Tracker.Text = RangeTHP(19)
            cboTHPRange3Z1Tracker.Text = RangeTHP(20)
            cboTHPRange3Z2Tracker.Text = RangeTHP(21)
            cboTHPRange4Z1Tracker.Text = RangeTHP(22)
            cboTHPRange4Z2Tracker.Text = RangeTHP(23)

            ' The enable updates run only after every drive flag and tracker value is in place, so
            ' any state they read from these controls is the state just loaded. They are not
            ' reached when a field lookup above throws.
            EnableRange1THP()
            EnableRange2THP()
            EnableRange3THP()
            EnableRange4THP()

        Catch ex As Exception
            ' Every failure in this method, including a short field list or a bad boolean string,
            ' is reported here instead of being passed to the caller.
            DisplayException(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Loads the 32 range settings of external instrument 1 into its tolerance boxes, setting
    ''' combos, text boxes and checkboxes, eight fields per range. Saved values come from
    ''' GetRangeExternal1Defaults. Factory values come from the instrument's own default pairs when
    ''' it has a name, and from the DefRangeExternal1 string when it does not. The combo lists are
    ''' rebuilt from the instrument before any value is assigned.
    ''' </summary>
    Private Sub LoadOptRangeExternal1(Optional ByVal bFactory As Boolean = False)

        Dim RangeExt() As String
        Try
            ' With no g_External object the method leaves every instrument 1 control untouched,
            ' even for a saved-values load that does not otherwise need g_External's defaults. The
            ' selection lists below do need g_External.
            If g_External Is Nothing Then Exit Sub
            Dim Temp() As String

            If bFactory = True Then
                ' A non-empty name for instrument 1 means its driver can supply the factory
                ' values. An empty name falls back to the fixed string in g_Defaults.
                If g_External.GetName(1) <> "" Then
                    ' Range(31) declares 32 elements, indexes 0 to 31, which is four blocks of
                    ' eight, one per range. Every slot is filled below, so no element is left
                    ' Nothing.
                    Dim Range(31) As String
                    ' Each Get*Defaults call must return at least two elements. Its pair is copied
                    ' into the same two offsets of all four blocks, so every range starts with
                    ' identical factory values. The tolerance pair fills offsets 0 and 1, which
                    ' are indexes 0, 1, 8, 9, 16, 17, 24 and 25.
                    Temp = g_External.GetToleranceDefaults(1)
                    Range(0) = Temp(0)
                    Range(1) = Temp(1)
                    Range(8) = Temp(0)
                    Range(9) = Temp(1)
                    Range(16) = Temp(0)
                    Range(17) = Temp(1)
                    Range(24) = Temp(0)
                    Range(25) = Temp(1)
                    ' The setting defaults fill offsets 2 and 3 of each block. These become the
                    ' starting text of the two setting combo boxes per range.
                    Temp = g_External.GetSettingDefaults(1)
                    Range(2) = Temp(0)
                    Range(3) = Temp(1)
                    Range(10) = Temp(0)
                    Range(11) = Temp(1)
                    Range(18) = Temp(0)
                    Range(19) = Temp(1)
                    Range(26) = Temp(0)
                    Range(27) = Temp(1)
                    ' The text defaults fill offsets 4 and 5 of each block.
                    Temp = g_External.GetTextDefaults(1)
                    Range(4) = Temp(0)
                    Range(5) = Temp(1)
                    Range(12) = Temp(0)
                    Range(13) = Temp(1)
                    Range(20) = Temp(0)
                    Range(21) = Temp(1)
                    Range(28) = Temp(0)
                    Range(29) = Temp(1)
                    ' The boolean defaults stay strings here. They become checkbox states only
                    ' later, through ConvertToBoolean, so they must use a form that helper
                    ' accepts.
                    Temp = g_External.GetBooleanDefaults(1)
                    Range(6) = Temp(0)
                    Range(7) = Temp(1)
                    Range(14) = Temp(0)
                    Range(15) = Temp(1)
                    Range(22) = Temp(0)
                    Range(23) = Temp(1)
                    Range(30) = Temp(0)
                    Range(31) = Temp(1)
                    ' RangeExt now refers to the same array Range. From here on, all three sources
                    ' are read through the same 32-field layout.
                    RangeExt = Range
                Else
                    ' This fixed factory string must itself split into at least 32 tab-separated
                    ' fields, or the reads below go out of range.
                    RangeExt = Split(g_Defaults.DefRangeExternal1, vbTab)
                End If
            Else
                ' Saved values are expected in the same 32-field layout as the factory array built
                ' above.
                RangeExt = Split(g_Defaults.GetRangeExternal1Defaults, vbTab)
            End If

            ' The lists are cleared on every load. Without this, loading saved values and then
            ' factory values would add the instrument's options to each combo box a second time.
            cbExternal1Range1Setting0.Items.Clear()
            cbExternal1Range1Setting1.Items.Clear()
            cbExternal1Range2Setting0.Items.Clear()
            cbExternal1Range2Setting1.Items.Clear()
            cbExternal1Range3Setting0.Items.Clear()
            cbExternal1Range3Setting1.Items.Clear()
            cbExternal1Range4Setting0.Items.Clear()
            cbExternal1Range4Setting1.Items.Clear()

            ' One options array from GetSelection0Values(1) is added to all four Setting0 boxes,
            ' and one from GetSelection1Values(1) to all four Setting1 boxes. This happens before
            ' any Text is set, so a stored value can match an item that is already in the list.
            Dim Items() As String = g_External.GetSelection0Values(1)
            cbExternal1Range1Setting0.Items.AddRange(Items)
            cbExternal1Range2Setting0.Items.AddRange(Items)
            cbExternal1Range3Setting0.Items.AddRange(Items)
            cbExternal1Range4Setting0.Items.AddRange(Items)
            Items = g_External.GetSelection1Values(1)
            cbExternal1Range1Setting1.Items.AddRange(Items)
            cbExternal1Range2Setting1.Items.AddRange(Items)
            cbExternal1Range3Setting1.Items.AddRange(Items)
            cbExternal1Range4Setting1.Items.AddRange(Items)

            ' Range r uses base = 8*(r-1). The offsets are: +0 positive tolerance, +1 negative
            ' tolerance, +2 and +3 settings, +4 and +5 texts, +6 and +7 booleans. For example,
            ' range 2 Setting1 is 8 + 3 = 11.
            txtExternal1Range1PosTol.Text = RangeExt(0)
            txtExternal1Range1NegTol.Text = RangeExt(1)
            cbExternal1Range1Setting0.Text = RangeExt(2)
            cbExternal1Range1Setting1.Text = RangeExt(3)
            txtExternal1Range1Text0.Text = RangeExt(4)
            txtExternal1Range1Text1.Text = RangeExt(5)
            ' Only the boolean offsets are converted. Tolerances, settings and texts are shown
            ' exactly as stored, with no parsing or range check.
            chkExternal1Range1Boolean0.Checked = ConvertToBoolean(RangeExt(6))
            chkExternal1Range1Boolean1.Checked = ConvertToBoolean(RangeExt(7))
            txtExternal1Range2PosTol.Text = RangeExt(8)
            txtExternal1Range2NegTol.Text = RangeExt(9)
            cbExternal1Range2Setting0.Text = RangeExt(10)
            cbExternal1Range2Setting1.Text = RangeExt(11)
            txtExternal1Range2Text0.Text = RangeExt(12)
            txtExternal1Range2Text1.Text = RangeExt(13)
            chkExternal1Range2Boolean0.Checked = ConvertToBoolean(RangeExt(14))
            chkExternal1Range2Boolean1.Checked = ConvertToBoolean(RangeExt(15))
            txtExternal1Range3PosTol.Text = RangeExt(16)
            txtExternal1Range3NegTol.Text = RangeExt(17)
            cbExternal1Range3Setting0.Text = RangeExt(18)
            cbExternal1Range3Setting1.Text = RangeExt(19)
            txtExternal1Range3Text0.Text = RangeExt(20)
            txtExternal1Range3Text1.Text = RangeExt(21)
            chkExternal1Range3Boolean0.Checked = ConvertToBoolean(RangeExt(22))
            chkExternal1Range3Boolean1.Checked = ConvertToBoolean(RangeExt(23))
            txtExternal1Range4PosTol.Text = RangeExt(24)
            txtExternal1Range4NegTol.Text = RangeExt(25)
            cbExternal1Range4Setting0.Text = RangeExt(26)
            cbExternal1Range4Setting1.Text = RangeExt(27)
            txtExternal1Range4Text0.Text = RangeExt(28)
            txtExternal1Range4Text1.Text = RangeExt(29)
            chkExternal1Range4Boolean0.Checked = ConvertToBoolean(RangeExt(30))
            chkExternal1Range4Boolean1.Checked = ConvertToBoolean(RangeExt(31))

            ' Enabling is updated only after all 32 fields are assigned, so each range's controls
            ' reflect the values just loaded.
            EnableRange1External1()
            EnableRange2External1()
            EnableRange3External1()
            EnableRange4External1()

        Catch ex As Exception
            ' A short field list, a Nothing from g_External or a bad boolean string all end up
            ' here. Any controls assigned before the failure keep their new values.
            DisplayException(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Does the same work as LoadOptRangeExternal1 for external instrument 2. Every g_External call
    ''' passes index 2, and the g_Defaults members used are DefRangeExternal2 and
    ''' GetRangeExternal2Defaults. It fills only the controls named External2.
    ''' </summary>
    Private Sub LoadOptRangeExternal2(Optional ByVal bFactory As Boolean = False)
        Dim RangeExt() As String
        Try
            If g_External Is Nothing Then Exit Sub
            Dim Temp() As String

            If bFactory = True Then
                ' Factory values come from instrument 2's driver only when GetName(2) is not
                ' empty.
                If g_External.GetName(2) <> "" Then
                    ' These are the same 32 slots in four blocks of eight. Each default pair is
                    ' again repeated into every range.
                    Dim Range(31) As String
                    Temp = g_External.GetToleranceDefaults(2)
                    Range(0) = Temp(0)
                    Range(1) = Temp(1)
                    Range(8) = Temp(0)
                    Range(9) = Temp(1)
                    Range(16) = Temp(0)
                    Range(17) = Temp(1)
                    Range(24) = Temp(0)
                    Range(25) = Temp(1)
                    Temp = g_External.GetSettingDefaults(2)
                    Range(2) = Temp(0)
                    Range(3) = Temp(1)
                    Range(10) = Temp(0)
                    Range(11) = Temp(1)
                    Range(18) = Temp(0)
                    Range(19) = Temp(1)
                    Range(26) = Temp(0)
                    Range(27) = Temp(1)
                    Temp = g_External.GetTextDefaults(2)
                    Range(4) = Temp(0)
                    Range(5) = Temp(1)
                    Range(12) = Temp(0)
                    Range(13) = Temp(1)
                    Range(20) = Temp(0)
                    Range(21) = Temp(1)
                    Range(28) = Temp(0)
                    Range(29) = Temp(1)
                    Temp = g_External.GetBooleanDefaults(2)
                    Range(6) = Temp(0)
                    Range(7) = Temp(1)
                    Range(14) = Temp(0)
                    Range(15) = Temp(1)
                    Range(22) = Temp(0)
                    Range(23) = Temp(1)
                    Range(30) = Temp(0)
                    Range(31) = Temp(1)
                    RangeExt = Range
                Else
                    ' This fallback string needs at least 32 tab-separated fields.
                    RangeExt = Split(g_Defaults.DefRangeExternal2, vbTab)
                End If
            Else
                ' Saved settings for instrument 2 use the same eight-field-per-range layout.
                RangeExt = Split(g_Defaults.GetRangeExternal2Defaults, vbTab)
            End If

            ' Clearing first keeps repeated loads from duplicating the option lists of instrument
            ' 2.
            cbExternal2Range1Setting0.Items.Clear()
            cbExternal2Range1Setting1.Items.Clear()
            cbExternal2Range2Setting0.Items.Clear()
            cbExternal2Range2Setting1.Items.Clear()
            cbExternal2Range3Setting0.Items.Clear()
            cbExternal2Range3Setting1.Items.Clear()
            cbExternal2Range4Setting0.Items.Clear()
            cbExternal2Range4Setting1.Items.Clear()

            ' The options are filled before the stored values are set, so matching items are
            ' already present. Both arrays are shared across the four ranges.
            Dim Items() As String = g_External.GetSelection0Values(2)
            cbExternal2Range1Setting0.Items.AddRange(Items)
            cbExternal2Range2Setting0.Items.AddRange(Items)
            cbExternal2Range3Setting0.Items.AddRange(Items)
            cbExternal2Range4Setting0.Items.AddRange(Items)
            Items = g_External.GetSelection1Values(2)
            cbExternal2Range1Setting1.Items.AddRange(Items)
            cbExternal2Range2Setting1.Items.AddRange(Items)
            cbExternal2Range3Setting1.Items.AddRange(Items)
            cbExternal2Range4Setting1.Items.AddRange(Items)

            ' With base 8*(r-1), range 4 negative tolerance is 24 + 1 = 25.
            txtExternal2Range1PosTol.Text = RangeExt(0)
            txtExternal2Range1NegTol.Text = RangeExt(1)
            cbExternal2Range1Setting0.Text = RangeExt(2)
            cbExternal2Range1Setting1.Text = RangeExt(3)
            txtExternal2Range1Text0.Text = RangeExt(4)
            txtExternal2Range1Text1.Text = RangeExt(5)
            chkExternal2Range1Boolean0.Checked = ConvertToBoolean(RangeExt(6))
            chkExternal2Range1Boolean1.Checked = ConvertToBoolean(RangeExt(7))
            txtExternal2Range2PosTol.Text = RangeExt(8)
            txtExternal2Range2NegTol.Text = RangeExt(9)
            cbExternal2Range2Setting0.Text = RangeExt(10)
            cbExternal2Range2Setting1.Text = RangeExt(11)
            txtExternal2Range2Text0.Text = RangeExt(12)
            txtExternal2Range2Text1.Text = RangeExt(13)
            chkExternal2Range2Boolean0.Checked = ConvertToBoolean(RangeExt(14))
            chkExternal2Range2Boolean1.Checked = ConvertToBoolean(RangeExt(15))
            txtExternal2Range3PosTol.Text = RangeExt(16)
            txtExternal2Range3NegTol.Text = RangeExt(17)
            cbExternal2Range3Setting0.Text = RangeExt(18)
            cbExternal2Range3Setting1.Text = RangeExt(19)
            txtExternal2Range3Text0.Text = RangeExt(20)
            txtExternal2Range3Text1.Text = RangeExt(21)
            chkExternal2Range3Boolean0.Checked = ConvertToBoolean(RangeExt(22))
            chkExternal2Range3Boolean1.Checked = ConvertToBoolean(RangeExt(23))
            txtExternal2Range4PosTol.Text = RangeExt(24)
            txtExternal2Range4NegTol.Text = RangeExt(25)
            cbExternal2Range4Setting0.Text = RangeExt(26)
            cbExternal2Range4Setting1.Text = RangeExt(27)
            txtExternal2Range4Text0.Text = RangeExt(28)
            txtExternal2Range4Text1.Text = RangeExt(29)
            chkExternal2Range4Boolean0.Checked = ConvertToBoolean(RangeExt(30))
            chkExternal2Range4Boolean1.Checked = ConvertToBoolean(RangeExt(31))

            ' These run last, so they see the fully loaded instrument 2 values.
            EnableRange1External2()
            EnableRange2External2()
            EnableRange3External2()
            EnableRange4External2()

        Catch ex As Exception
            DisplayException(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Instrument 3 version of the same loader. It uses index 3 for every g_External call, and
    ''' DefRangeExternal3 or GetRangeExternal3Defaults for the string sources.
    ''' </summary>
    Private Sub LoadOptRangeExternal3(Optional ByVal bFactory As Boolean = False)
        Dim RangeExt() As String
        Try
            If g_External Is Nothing Then Exit Sub
            Dim Temp() As String

            If bFactory = True Then
                ' If instrument 3 has no name, the fixed factory string is used instead of driver
                ' defaults.
                If g_External.GetName(3) <> "" Then
                    Dim Range(31) As String
                    Temp = g_External.GetToleranceDefaults(3)
                    Range(0) = Temp(0)
                    Range(1) = Temp(1)
                    Range(8) = Temp(0)
                    Range(9) = Temp(1)
                    Range(16) = Temp(0)
                    Range(17) = Temp(1)
                    Range(24) = Temp(0)
                    Range(25) = Temp(1)
                    Temp = g_External.GetSettingDefaults(3)
                    Range(2) = Temp(0)
                    Range(3) = Temp(1)
                    Range(10) = Temp(0)
                    Range(11) = Temp(1)
                    Range(18) = Temp(0)
                    Range(19) = Temp(1)
                    Range(26) = Temp(0)
                    Range(27) = Temp(1)
                    Temp = g_External.GetTextDefaults(3)
                    Range(4) = Temp(0)
                    Range(5) = Temp(1)
                    Range(12) = Temp(0)
                    Range(13) = Temp(1)
                    Range(20) = Temp(0)
                    Range(21) = Temp(1)
                    Range(28) = Temp(0)
                    Range(29) = Temp(1)
                    Temp = g_External.GetBooleanDefaults(3)
                    Range(6) = Temp(0)
                    Range(7) = Temp(1)
                    Range(14) = Temp(0)
                    Range(15) = Temp(1)
                    Range(22) = Temp(0)
                    Range(23) = Temp(1)
                    Range(30) = Temp(0)
                    Range(31) = Temp(1)
                    ' The built array replaces any split string, so the reads below see the
                    ' standard 32-slot layout.
                    RangeExt = Range
                Else
                    ' This fixed string must hold 32 tab-separated fields for the reads below.
                    RangeExt = Split(g_Defaults.DefRangeExternal3, vbTab)
                End If
            Else
                ' Saved instrument 3 settings.
                RangeExt = Split(g_Defaults.GetRangeExternal3Defaults, vbTab)
            End If

            ' Each load starts the combo lists empty so they hold exactly one copy of the
            ' instrument's options.
            cbExternal3Range1Setting0.Items.Clear()
            cbExternal3Range1Setting1.Items.Clear()
            cbExternal3Range2Setting0.Items.Clear()
            cbExternal3Range2Setting1.Items.Clear()
            cbExternal3Range3Setting0.Items.Clear()
            cbExternal3Range3Setting1.Items.Clear()
            cbExternal3Range4Setting0.Items.Clear()
            cbExternal3Range4Setting1.Items.Clear()

            ' The Setting0 options from GetSelection0Values(3) go into all four ranges, and the
            ' Setting1 options into the other four boxes.
            Dim Items() As String = g_External.GetSelection0Values(3)
            cbExternal3Range1Setting0.Items.AddRange(Items)
            cbExternal3Range2Setting0.Items.AddRange(Items)
            cbExternal3Range3Setting0.Items.AddRange(Items)
            cbExternal3Range4Setting0.Items.AddRange(Items)
            Items = g_External.GetSelection1Values(3)
            cbExternal3Range1Setting1.Items.AddRange(Items)
            cbExternal3Range2Setting1.Items.AddRange(Items)
            cbExternal3Range3Setting1.Items.AddRange(Items)
            cbExternal3Range4Setting1.Items.AddRange(Items)

            ' For example, range 3 Text0 is 16 + 4 = 20.
            txtExternal3Range1PosTol.Text = RangeExt(0)
            txtExternal3Range1NegTol.Text = RangeExt(1)
            cbExternal3Range1Setting0.Text = RangeExt(2)
            cbExternal3Range1Setting1.Text = RangeExt(3)
            txtExternal3Range1Text0.Text = RangeExt(4)
            txtExternal3Range1Text1.Text = RangeExt(5)
            chkExternal3Range1Boolean0.Checked = ConvertToBoolean(RangeExt(6))
            chkExternal3Range1Boolean1.Checked = ConvertToBoolean(RangeExt(7))
            txtExternal3Range2PosTol.Text = RangeExt(8)
            txtExternal3Range2NegTol.Text = RangeExt(9)
            cbExternal3Range2Setting0.Text = RangeExt(10)
            cbExternal3Range2Setting1.Text = RangeExt(11)
            txtExternal3Range2Text0.Text = RangeExt(12)
            txtExternal3Range2Text1.Text = RangeExt(13)
            chkExternal3Range2Boolean0.Checked = ConvertToBoolean(RangeExt(14))
            chkExternal3Range2Boolean1.Checked = ConvertToBoolean(RangeExt(15))
            txtExternal3Range3PosTol.Text = RangeExt(16)
            txtExternal3Range3NegTol.Text = RangeExt(17)
            cbExternal3Range3Setting0.Text = RangeExt(18)
            cbExternal3Range3Setting1.Text = RangeExt(19)
            txtExternal3Range3Text0.Text = RangeExt(20)
            txtExternal3Range3Text1.Text = RangeExt(21)
            chkExternal3Range3Boolean0.Checked = ConvertToBoolean(RangeExt(22))
            chkExternal3Range3Boolean1.Checked = ConvertToBoolean(RangeExt(23))
            txtExternal3Range4PosTol.Text = RangeExt(24)
            txtExternal3Range4NegTol.Text = RangeExt(25)
            cbExternal3Range4Setting0.Text = RangeExt(26)
            cbExternal3Range4Setting1.Text = RangeExt(27)
            txtExternal3Range4Text0.Text = RangeExt(28)
            txtExternal3Range4Text1.Text = RangeExt(29)
            chkExternal3Range4Boolean0.Checked = ConvertToBoolean(RangeExt(30))
            chkExternal3Range4Boolean1.Checked = ConvertToBoolean(RangeExt(31))

            ' Enabling is refreshed after all instrument 3 fields are set.
            EnableRange1External3()
            EnableRange2External3()
            EnableRange3External3()
            EnableRange4External3()

        Catch ex As Exception
            DisplayException(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Instrument 4 version of the range loader. It uses index 4 and the External4 controls, with
    ''' DefRangeExternal4 or GetRangeExternal4Defaults as the string sources.
    ''' </summary>
    Private Sub LoadOptRangeExternal4(Optional ByVal bFactory As Boolean = False)
        Dim RangeExt() As String
        Try
            If g_External Is Nothing Then Exit Sub
            Dim Temp() As String

            If bFactory = True Then
                ' Driver defaults are used only when instrument 4 has a non-empty name.
                If g_External.GetName(4) <> "" Then
                    Dim Range(31) As String
                    Temp = g_External.GetToleranceDefaults(4)
                    Range(0) = Temp(0)
                    Range(1) = Temp(1)
                    Range(8) = Temp(0)
                    Range(9) = Temp(1)
                    Range(16) = Temp(0)
                    Range(17) = Temp(1)
                    Range(24) = Temp(0)
                    Range(25) = Temp(1)
                    Temp = g_External.GetSettingDefaults(4)
                    Range(2) = Temp(0)
                    Range(3) = Temp(1)
                    Range(10) = Temp(0)
                    Range(11) = Temp(1)
                    Range(18) = Temp(0)
                    Range(19) = Temp(1)
                    Range(26) = Temp(0)
                    Range(27) = Temp(1)
                    Temp = g_External.GetTextDefaults(4)
                    Range(4) = Temp(0)
                    Range(5) = Temp(1)
                    Range(12) = Temp(0)
                    Range(13) = Temp(1)
                    Range(20) = Temp(0)
                    Range(21) = Temp(1)
                    Range(28) = Temp(0)
                    Range(29) = Temp(1)
                    Temp = g_External.GetBooleanDefaults(4)
                    Range(6) = Temp(0)
                    Range(7) = Temp(1)
                    Range(14) = Temp(0)
                    Range(15) = Temp(1)
                    Range(22) = Temp(0)
                    Range(23) = Temp(1)
                    Range(30) = Temp(0)
                    Range(31) = Temp(1)
                    ' The 32-element array built from the four default pairs becomes the source
                    ' for the assignments below.
                    RangeExt = Range
                Else
                    ' This fixed fallback must split into at least 32 fields.
                    RangeExt = Split(g_Defaults.DefRangeExternal4, vbTab)
                End If
            Else
                ' Saved instrument 4 settings in the same layout.
                RangeExt = Split(g_Defaults.GetRangeExternal4Defaults, vbTab)
            End If

            ' Clearing keeps the option lists from growing each time the dialog reloads.
            cbExternal4Range1Setting0.Items.Clear()
            cbExternal4Range1Setting1.Items.Clear()
            cbExternal4Range2Setting0.Items.Clear()
            cbExternal4Range2Setting1.Items.Clear()
            cbExternal4Range3Setting0.Items.Clear()
            cbExternal4Range3Setting1.Items.Clear()
            cbExternal4Range4Setting0.Items.Clear()
            cbExternal4Range4Setting1.Items.Clear()

            ' Items are loaded before the Text assignments, so stored values can line up with
            ' listed options.
            Dim Items() As String = g_External.GetSelection0Values(4)
            cbExternal4Range1Setting0.Items.AddRange(Items)
            cbExternal4Range2Setting0.Items.AddRange(Items)
            cbExternal4Range3Setting0.Items.AddRange(Items)
            cbExternal4Range4Setting0.Items.AddRange(Items)
            Items = g_External.GetSelection1Values(4)
            cbExternal4Range1Setting1.Items.AddRange(Items)
            cbExternal4Range2Setting1.Items.AddRange(Items)
            cbExternal4Range3Setting1.Items.AddRange(Items)
            cbExternal4Range4Setting1.Items.AddRange(Items)

            ' Range 4 Boolean1 is 24 + 7 = 31, the last field read. A split with only 31 fields
            ' fails at that read, after every earlier control has already been set.
            txtExternal4Range1PosTol.Text = RangeExt(0)
            txtExternal4Range1NegTol.Text = RangeExt(1)
            cbExternal4Range1Setting0.Text = RangeExt(2)
            cbExternal4Range1Setting1.Text = RangeExt(3)
            txtExternal4Range1Text0.Text = RangeExt(4)
            txtExternal4Range1Text1.Text = RangeExt(5)
            chkExternal4Range1Boolean0.Checked = ConvertToBoolean(RangeExt(6))
            chkExternal4Range1Boolean1.Checked = ConvertToBoolean(RangeExt(7))
            txtExternal4Range2PosTol.Text = RangeExt(8)
            txtExternal4Range2NegTol.Text = RangeExt(9)
            cbExternal4Range2Setting0.Text = RangeExt(10)
            cbExternal4Range2Setting1.Text = RangeExt(11)
            txtExternal4Range2Text0.Text = RangeExt(12)
            txtExternal4Range2Text1.Text = RangeExt(13)
            chkExternal4Range2Boolean0.Checked = ConvertToBoolean(RangeExt(14))
            chkExternal4Range2Boolean1.Checked = ConvertToBoolean(RangeExt(15))
            txtExternal4Range3PosTol.Text = RangeExt(16)
            txtExternal4Range3NegTol.Text = RangeExt(17)
            cbExternal4Range3Setting0.Text = RangeExt(18)
            cbExternal4Range3Setting1.Text = RangeExt(19)
            txtExternal4Range3Text0.Text = RangeExt(20)
            txtExternal4Range3Text1.Text = RangeExt(21)
            chkExternal4Range3Boolean0.Checked = ConvertToBoolean(RangeExt(22))
            chkExternal4Range3Boolean1.Checked = ConvertToBoolean(RangeExt(23))
            txtExternal4Range4PosTol.Text = RangeExt(24)
            txtExternal4Range4NegTol.Text = RangeExt(25)
            cbExternal4Range4Setting0.Text = RangeExt(26)
            cbExternal4Range4Setting1.Text = RangeExt(27)
            txtExternal4Range4Text0.Text = RangeExt(28)
            txtExternal4Range4Text1.Text = RangeExt(29)
            chkExternal4Range4Boolean0.Checked = ConvertToBoolean(RangeExt(30))
            chkExternal4Range4Boolean1.Checked = ConvertToBoolean(RangeExt(31))

            ' These run only when all 32 reads succeed.
            EnableRange1External4()
            EnableRange2External4()
            EnableRange3External4()
            EnableRange4External4()

        Catch ex As Exception
            DisplayException(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Loads seven test-behaviour fields from a tab-separated string, from DefTest or
    ''' GetTestDefaults. Each boolean field that is empty is treated as unchecked instead of being
    ''' passed to ConvertToBoolean. A string with fewer than seven fields still fails with an index
    ''' error.
    ''' </summary>
    Private Sub LoadOptTest(Optional ByVal bFactory As Boolean = False)
        Dim Test() As String
        Try
            If bFactory = True Then
                Test = Split(g_Defaults.DefTest, vbTab)
            Else
                Test = Split(g_Defaults.GetTestDefaults, vbTab)
            End If
            ' Field order is 0 file open, 1 sequence, 2 signal pane, 3 auto print, 4 auto PDF, 5
            ' detail level, 6 image pane. An empty field sets False explicitly, so an unset option
            ' clears the checkbox instead of leaving its old state.
            If Test(0) <> "" Then chkFileOpen.Checked = ConvertToBoolean(Test(0)) Else chkFileOpen.Checked = False
            If Test(1) <> "" Then chkSequence.Checked = ConvertToBoolean(Test(1)) Else chkSequence.Checked = False
            If Test(2) <> "" Then chkShowSigPane.Checked = ConvertToBoolean(Test(2)) Else chkShowSigPane.Checked = False

            If Test(3) <> "" Then chkAutoPrint.Checked = ConvertToBoolean(Test(3)) Else chkAutoPrint.Checked = False
            If Test(4) <> "" Then chkAutoPDF.Checked = ConvertToBoolean(Test(4)) Else chkAutoPDF.Checked = False

            ' The detail level is the only non-boolean field. It is copied as it stands, so an
            ' empty field leaves the combo text empty.
            cboDetailLevel.Text = Test(5)
            ' The image-pane flag is read after the detail level, at index 6, even though it is a
            ' checkbox like fields 0 to 4.
            If Test(6) <> "" Then chkShowImagePane.Checked = ConvertToBoolean(Test(6)) Else chkShowImagePane.Checked = False
        Catch ex As Exception
            ' If a field is missing, the checkboxes set before it keep their loaded values, and
            ' the rest keep their previous state.
            DisplayException(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Loads connection details for external instrument 1 from four tab-separated fields: 0 device
    ''' number, 1 port, 2 connection, 3 address. The fields come from DefExternal1 or
    ''' GetExternal1Defaults. A string with fewer than four fields stops at the missing index, and
    ''' the error is reported through DisplayException.
    ''' </summary>
    Private Sub LoadOptExternal1(Optional ByVal bFactory As Boolean = False)
        Dim External() As String
        Try
            If bFactory = True Then
                External = Split(g_Defaults.DefExternal1, vbTab)
            Else
                External = Split(g_Defaults.GetExternal1Defaults, vbTab)
            End If
            cboExternal1DeviceNumber.Text = External(0)
            cboExternal1Port.Text = External(1)
            ' When g_Dorrovel.IsDH2() is true, an empty connection field leaves the combo box's
            ' current text unchanged. In every other case, the field is assigned even when it is
            ' empty.
            If g_Dorrovel.IsDH2() Then
                If External(2) <> "" Then cboExternal1Connection.Text = External(2)
            Else
                cboExternal1Connection.Text = External(2)
            End If
            ' The address is copied to the text box without validation.
            txtExternal1Address.Text = External(3)


        Catch ex As Exception
            ' Failures are shown to the user. Controls already set keep their new values.
            DisplayException(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Same connection loader for external instrument 2, reading DefExternal2 or
    ''' GetExternal2Defaults into the External2 controls in the same four-field order.
    ''' </summary>
    Private Sub LoadOptExternal2(Optional ByVal bFactory As Boolean = False)
        Dim External() As String
        Try
            If bFactory = True Then
                External = Split(g_Defaults.DefExternal2, vbTab)
            Else
                External = Split(g_Defaults.GetExternal2Defaults, vbTab)
            End If
            cboExternal2DeviceNumber.Text = External(0)
            cboExternal2Port.Text = External(1)
            ' The same IsDH2 rule applies here: an empty connection field keeps the existing
            ' cboExternal2Connection text only on that path.
            If g_Dorrovel.IsDH2() Then
                If External(2) <> "" Then cboExternal2Connection.Text = External(2)
            Else
                cboExternal2Connection.Text = External(2)
            End If
            ' Field 3 is the address, read last. A three-field string therefore sets the first
            ' three controls before it fails.
            txtExternal2Address.Text = External(3)


        Catch ex As Exception
            DisplayException(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Same connection loader for external instrument 3, using DefExternal3 or GetExternal3Defaults
    ''' and the External3 controls.
    ''' </summary>
    Private Sub LoadOptExternal3(Optional ByVal bFactory As Boolean = False)
        Dim External() As String

        Try
            If bFactory = True Then
                External = Split(g_Defaults.DefExternal3, vbTab)
            Else
                External = Split(g_Defaults.GetExternal3Defaults, vbTab)
            End If
            cboExternal3DeviceNumber.Text = External(0)
            cboExternal3Port.Text = External(1)
            ' With IsDH2 true, an empty connection field does not overwrite the combo box.
            ' Otherwise the field is always written, even when empty.
            If g_Dorrovel.IsDH2() Then
                If External(2) <> "" Then cboExternal3Connection.Text = External(2)
            Else
                cboExternal3Connection.Text = External(2)
            End If
            ' The address comes from field 3, as for the other instruments.
            txtExternal3Address.Text = External(3)

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
End Class
