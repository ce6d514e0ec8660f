Partial Public Class FormOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the fourth external instrument's connection controls from one tab-separated record:
    ''' the factory record when bFactory is True, otherwise the stored record. Fields are read by
    ''' position: 0 is the device number, 1 the port, 2 the connection and 3 the address. A record
    ''' with fewer than four fields throws IndexOutOfRangeException partway through. That exception
    ''' goes to DisplayException, and any controls already assigned keep their new text while the
    ''' later ones keep their old text.
    ''' </summary>
    Private Sub LoadOptExternal4(Optional ByVal bFactory As Boolean = False)
        Try

            Dim sLine() As String
            ' Both sources give the same field layout, so the assignments below serve either
            ' choice. Calling with no argument loads the stored settings.
            If bFactory Then
                sLine = Split(g_Defaults.DefExternal4, vbTab)
            Else
                sLine = Split(g_Defaults.GetExternal4Defaults, vbTab)
            End If
            cboExternal4DeviceNumber.Text = sLine(0)
            cboExternal4Port.Text = sLine(1)
            ' On an IsDH2 system an empty connection field leaves cboExternal4Connection showing
            ' whatever it held before. On other systems the empty field is written through and
            ' clears it. For example, the record "2<tab>5<tab><tab>X" keeps the old connection on
            ' IsDH2 and blanks it elsewhere.
            If g_Dorrovel.IsDH2 Then
                If sLine(2) <> "" Then cboExternal4Connection.Text = sLine(2)
            Else
                cboExternal4Connection.Text = sLine(2)
            End If
            ' The address is the last field read, so it is the first to be skipped when a record
            ' is short.
            txtExternal4Address.Text = sLine(3)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Enables range 1's signal controls only while the range is checked and its tester is
    ''' "Tracker" or blank, so a blank tester counts as Tracker. Checked with "Tracker" gives True.
    ''' Checked with any other tester name gives False. Unchecked gives False whatever the tester
    ''' says.
    ''' </summary>
    Private Sub EnableRange1()
        Try
            ' The VB And/Or here are non-short-circuit, but on Booleans they give the same result
            ' as AndAlso/OrElse. Both text comparisons are exact and case-sensitive under the
            ' default Option Compare Binary, so "tracker" would not enable the group.
            Dim bEnable As Boolean = chkR1.Checked And (cboTesterR1.Text = "Tracker" Or cboTesterR1.Text = "")
            cboVoltageR1.Enabled = bEnable
            cboResistanceR1.Enabled = bEnable
            cboFrequencyR1.Enabled = bEnable
            chkFilterR1.Enabled = bEnable
            cboMaxSamplesR1.Enabled = bEnable
            cboToleranceR1.Enabled = bEnable
            chkR1Drain.Enabled = bEnable
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The tester and delay selectors follow only the range checkbox, so the user can pick a tester
    ''' as soon as the range is on. Disabling cboTesterR1 keeps its text. The tester-dependent
    ''' methods still read that text, but their chkR1 term keeps them off.
    ''' </summary>
    Private Sub EnableRange1General()
        Try
            cboTesterR1.Enabled = chkR1.Checked
            cboDelayR1.Enabled = chkR1.Checked
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The image-matching fields depend only on whether range 1 is on, not on which tester is
    ''' chosen. They stay enabled alongside whichever tester group is active.
    ''' </summary>
    Private Sub EnableRange1Image()
        Try
            txtCropXR1.Enabled = chkR1.Checked
            txtCropYR1.Enabled = chkR1.Checked
            txtROIXR1.Enabled = chkR1.Checked
            txtROIYR1.Enabled = chkR1.Checked
            txtScoreR1.Enabled = chkR1.Checked
            txtMinimumContrastR1.Enabled = chkR1.Checked
            chkSubPixelR1.Enabled = chkR1.Checked
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The probe drive checkboxes for range 1 are switched by chkR1 alone, independent of the
    ''' tester choice.
    ''' </summary>
    Private Sub EnableRange1THP()
        Try
            chkTHPRange1Z15VDrive.Enabled = chkR1.Checked
            chkTHPRange1Z25VDrive.Enabled = chkR1.Checked
            chkTHPRange1Z124VDrive.Enabled = chkR1.Checked
            chkTHPRange1Z224VDrive.Enabled = chkR1.Checked
            ' Both tracker selectors for range 1 also follow chkR1.
            cboTHPRange1Z1Tracker.Enabled = chkR1.Checked
            cboTHPRange1Z2Tracker.Enabled = chkR1.Checked
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Enables the first external instrument's range 1 tolerances and settings only when range 1 is
    ''' on and its tester text equals g_ExternalSystemNames(0). Indexes 0 to 3 of that array pair
    ''' with External1 to External4. Because the text is compared with each name, one range normally
    ''' enables a single group. Two equal names, or a name equal to "Tracker" or blank, would enable
    ''' more than one group at once.
    ''' </summary>
    Private Sub EnableRange1External1()
        Try
            ' If g_ExternalSystemNames has no element 0, the index throws before any control
            ' changes, and the exception is shown through DisplayException.
            Dim bEnable As Boolean = chkR1.Checked And (cboTesterR1.Text = g_ExternalSystemNames(0))
            txtExternal1Range1PosTol.Enabled = bEnable
            txtExternal1Range1NegTol.Enabled = bEnable
            cbExternal1Range1Setting0.Enabled = bEnable
            cbExternal1Range1Setting1.Enabled = bEnable
            txtExternal1Range1Text0.Enabled = bEnable
            txtExternal1Range1Text1.Enabled = bEnable
            chkExternal1Range1Boolean0.Enabled = bEnable
            chkExternal1Range1Boolean1.Enabled = bEnable
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same rule as the first instrument's range 1 group, keyed to g_ExternalSystemNames(1) and the
    ''' External2 controls.
    ''' </summary>
    Private Sub EnableRange1External2()
        Try
            Dim bEnable As Boolean = chkR1.Checked And (cboTesterR1.Text = g_ExternalSystemNames(1))
            txtExternal2Range1PosTol.Enabled = bEnable
            txtExternal2Range1NegTol.Enabled = bEnable
            cbExternal2Range1Setting0.Enabled = bEnable
            cbExternal2Range1Setting1.Enabled = bEnable
            txtExternal2Range1Text0.Enabled = bEnable
            txtExternal2Range1Text1.Enabled = bEnable
            chkExternal2Range1Boolean0.Enabled = bEnable
            chkExternal2Range1Boolean1.Enabled = bEnable
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same rule, keyed to g_ExternalSystemNames(2) and the External3 controls for range 1.
    ''' </summary>
    Private Sub EnableRange1External3()
        Try
            Dim bEnable As Boolean = chkR1.Checked And (cboTesterR1.Text = g_ExternalSystemNames(2))
            txtExternal3Range1PosTol.Enabled = bEnable
            txtExternal3Range1NegTol.Enabled = bEnable
            cbExternal3Range1Setting0.Enabled = bEnable
            cbExternal3Range1Setting1.Enabled = bEnable
            txtExternal3Range1Text0.Enabled = bEnable
            txtExternal3Range1Text1.Enabled = bEnable
            chkExternal3Range1Boolean0.Enabled = bEnable
            chkExternal3Range1Boolean1.Enabled = bEnable
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same rule, keyed to g_ExternalSystemNames(3). This is the highest index read, so the array
    ''' needs at least four elements for range 1's groups to update without an exception.
    ''' </summary>
    Private Sub EnableRange1External4()
        Try
            Dim bEnable As Boolean = chkR1.Checked And (cboTesterR1.Text = g_ExternalSystemNames(3))
            txtExternal4Range1PosTol.Enabled = bEnable
            txtExternal4Range1NegTol.Enabled = bEnable
            cbExternal4Range1Setting0.Enabled = bEnable
            cbExternal4Range1Setting1.Enabled = bEnable
            txtExternal4Range1Text0.Enabled = bEnable
            txtExternal4Range1Text1.Enabled = bEnable
            chkExternal4Range1Boolean0.Enabled = bEnable
            chkExternal4Range1Boolean1.Enabled = bEnable
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Range 2's copy of the Tracker rule: checked chkR2 plus a "Tracker" or blank cboTesterR2
    ''' enables the signal controls. Otherwise they are all disabled.
    ''' </summary>
    Private Sub EnableRange2()
        Try
            Dim bEnable As Boolean = chkR2.Checked And (cboTesterR2.Text = "Tracker" Or cboTesterR2.Text = "")
            cboVoltageR2.Enabled = bEnable
            cboResistanceR2.Enabled = bEnable
            cboFrequencyR2.Enabled = bEnable
            chkFilterR2.Enabled = bEnable
            cboMaxSamplesR2.Enabled = bEnable
            cboToleranceR2.Enabled = bEnable
            ' The drain checkbox is included in the same enable flag, so it is unavailable
            ' whenever another tester is selected.
            chkR2Drain.Enabled = bEnable
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Range 2's tester and delay selectors follow chkR2 alone.
    ''' </summary>
    Private Sub EnableRange2General()
        Try
            cboTesterR2.Enabled = chkR2.Checked
            cboDelayR2.Enabled = chkR2.Checked
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Range 2's image fields follow chkR2 alone, regardless of tester.
    ''' </summary>
    Private Sub EnableRange2Image()
        Try
            txtCropXR2.Enabled = chkR2.Checked
            txtCropYR2.Enabled = chkR2.Checked
            txtROIXR2.Enabled = chkR2.Checked
            txtROIYR2.Enabled = chkR2.Checked
            txtScoreR2.Enabled = chkR2.Checked
            txtMinimumContrastR2.Enabled = chkR2.Checked
            chkSubPixelR2.Enabled = chkR2.Checked
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Range 2's probe drive checkboxes follow chkR2.
    ''' </summary>
    Private Sub EnableRange2THP()
        Try
            chkTHPRange2Z15VDrive.Enabled = chkR2.Checked
            chkTHPRange2Z25VDrive.Enabled = chkR2.Checked
            chkTHPRange2Z124VDrive.Enabled = chkR2.Checked
            chkTHPRange2Z224VDrive.Enabled = chkR2.Checked
            cboTHPRange2Z1Tracker.Enabled = chkR2.Checked
            cboTHPRange2Z2Tracker.Enabled = chkR2.Checked
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Range 2 with the first external instrument: enabled only when chkR2 is checked and
    ''' cboTesterR2 matches g_ExternalSystemNames(0) exactly.
    ''' </summary>
    Private Sub EnableRange2External1()
        Try
            Dim bEnable As Boolean = chkR2.Checked And (cboTesterR2.Text = g_ExternalSystemNames(0))
            txtExternal1Range2PosTol.Enabled = bEnable
            txtExternal1Range2NegTol.Enabled = bEnable
            cbExternal1Range2Setting0.Enabled = bEnable
            cbExternal1Range2Setting1.Enabled = bEnable
            txtExternal1Range2Text0.Enabled = bEnable
            txtExternal1Range2Text1.Enabled = bEnable
            chkExternal1Range2Boolean0.Enabled = bEnable
            chkExternal1Range2Boolean1.Enabled = bEnable
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Range 2 with the second external instrument, matched against g_ExternalSystemNames(1).
    ''' </summary>
    Private Sub EnableRange2External2()
        Try
            Dim bEnable As Boolean = chkR2.Checked And (cboTesterR2.Text = g_ExternalSystemNames(1))
            txtExternal2Range2PosTol.Enabled = bEnable
            txtExternal2Range2NegTol.Enabled = bEnable
            cbExternal2Range2Setting0.Enabled = bEnable
            cbExternal2Range2Setting1.Enabled = bEnable
            txtExternal2Range2Text0.Enabled = bEnable
            txtExternal2Range2Text1.Enabled = bEnable
            chkExternal2Range2Boolean0.Enabled = bEnable
            chkExternal2Range2Boolean1.Enabled = bEnable
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Range 2 with the third external instrument, matched against g_ExternalSystemNames(2).
    ''' </summary>
    Private Sub EnableRange2External3()
        Try
            Dim bEnable As Boolean = chkR2.Checked And (cboTesterR2.Text = g_ExternalSystemNames(2))
            txtExternal3Range2PosTol.Enabled = bEnable
            txtExternal3Range2NegTol.Enabled = bEnable
            cbExternal3Range2Setting0.Enabled = bEnable
            cbExternal3Range2Setting1.Enabled = bEnable
            txtExternal3Range2Text0.Enabled = bEnable
            txtExternal3Range2Text1.Enabled = bEnable
            chkExternal3Range2Boolean0.Enabled = bEnable
            chkExternal3Range2Boolean1.Enabled = bEnable
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Range 2 with the fourth external instrument, matched against g_ExternalSystemNames(3). If
    ''' the name does not match, all eight controls are disabled, not just left unchanged.
    ''' </summary>
    Private Sub EnableRange2External4()
        Try
            Dim bEnable As Boolean = chkR2.Checked And (cboTesterR2.Text = g_ExternalSystemNames(3))
            txtExternal4Range2PosTol.Enabled = bEnable
            txtExternal4Range2NegTol.Enabled = bEnable
            cbExternal4Range2Setting0.Enabled = bEnable
            cbExternal4Range2Setting1.Enabled = bEnable
            txtExternal4Range2Text0.Enabled = bEnable
            txtExternal4Range2Text1.Enabled = bEnable
            chkExternal4Range2Boolean0.Enabled = bEnable
            chkExternal4Range2Boolean1.Enabled = bEnable
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Range 3's copy of the Tracker rule, keyed to chkR3 and cboTesterR3. A blank tester again
    ''' counts as Tracker.
    ''' </summary>
    Private Sub EnableRange3()
        Try
            Dim bEnable As Boolean = chkR3.Checked And (cboTesterR3.Text = "Tracker" Or cboTesterR3.Text = "")
            cboVoltageR3.Enabled = bEnable
            cboResistanceR3.Enabled = bEnable
            cboFrequencyR3.Enabled = bEnable
            chkFilterR3.Enabled = bEnable
            cboMaxSamplesR3.Enabled = bEnable
            cboToleranceR3.Enabled = bEnable
            chkR3Drain.Enabled = bEnable
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Range 3's tester and delay selectors follow chkR3 alone, so they stay usable whatever tester
    ''' is picked.
    ''' </summary>
    Private Sub EnableRange3General()
        Try
            cboTesterR3.Enabled = chkR3.Checked
            cboDelayR3.Enabled = chkR3.Checked
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Range 3's image fields follow chkR3 alone.
    ''' </summary>
    Private Sub EnableRange3Image()
        Try
            txtCropXR3.Enabled = chkR3.Checked
            txtCropYR3.Enabled = chkR3.Checked
            txtROIXR3.Enabled = chkR3.Checked
            txtROIYR3.Enabled = chkR3.Checked
            txtScoreR3.Enabled = chkR3.Checked
            txtMinimumContrastR3.Enabled = chkR3.Checked
            chkSubPixelR3.Enabled = chkR3.Checked
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Range 3's probe drive checkboxes follow chkR3.
    ''' </summary>
    Private Sub EnableRange3THP()
        Try
            chkTHPRange3Z15VDrive.Enabled = chkR3.Checked
            chkTHPRange3Z25VDrive.Enabled = chkR3.Checked
            chkTHPRange3Z124VDrive.Enabled = chkR3.Checked
            chkTHPRange3Z224VDrive.Enabled = chkR3.Checked
            cboTHPRange3Z1Tracker.Enabled = chkR3.Checked
            cboTHPRange3Z2Tracker.Enabled = chkR3.Checked
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Range 3 with the first external instrument, matched against g_ExternalSystemNames(0).
    ''' </summary>
    Private Sub EnableRange3External1()
        Try
            Dim bEnable As Boolean = chkR3.Checked And (cboTesterR3.Text = g_ExternalSystemNames(0))
            txtExternal1Range3PosTol.Enabled = bEnable
            txtExternal1Range3NegTol.Enabled = bEnable
            cbExternal1Range3Setting0.Enabled = bEnable
            cbExternal1Range3Setting1.Enabled = bEnable
            txtExternal1Range3Text0.Enabled = bEnable
            txtExternal1Range3Text1.Enabled = bEnable
            chkExternal1Range3Boolean0.Enabled = bEnable
            chkExternal1Range3Boolean1.Enabled = bEnable
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Range 3 with the second external instrument, matched against g_ExternalSystemNames(1).
    ''' </summary>
    Private Sub EnableRange3External2()
        Try
            Dim bEnable As Boolean = chkR3.Checked And (cboTesterR3.Text = g_ExternalSystemNames(1))
            txtExternal2Range3PosTol.Enabled = bEnable
            txtExternal2Range3NegTol.Enabled = bEnable
            cbExternal2Range3Setting0.Enabled = bEnable
            cbExternal2Range3Setting1.Enabled = bEnable
            txtExternal2Range3Text0.Enabled = bEnable
            txtExternal2Range3Text1.Enabled = bEnable
            chkExternal2Range3Boolean0.Enabled = bEnable
            chkExternal2Range3Boolean1.Enabled = bEnable
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Range 3 with the third external instrument, matched against g_ExternalSystemNames(2).
    ''' </summary>
    Private Sub EnableRange3External3()
        Try
            Dim bEnable As Boolean = chkR3.Checked And (cboTesterR3.Text = g_ExternalSystemNames(2))
            txtExternal3Range3PosTol.Enabled = bEnable
            txtExternal3Range3NegTol.Enabled = bEnable
            cbExternal3Range3Setting0.Enabled = bEnable
            cbExternal3Range3Setting1.Enabled = bEnable
            txtExternal3Range3Text0.Enabled = bEnable
            txtExternal3Range3Text1.Enabled = bEnable
            chkExternal3Range3Boolean0.Enabled = bEnable
            chkExternal3Range3Boolean1.Enabled = bEnable
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Range 3 with the fourth external instrument, matched against g_ExternalSystemNames(3).
    ''' </summary>
    Private Sub EnableRange3External4()
        Try
            Dim bEnable As Boolean = chkR3.Checked And (cboTesterR3.Text = g_ExternalSystemNames(3))
            txtExternal4Range3PosTol.Enabled = bEnable
            txtExternal4Range3NegTol.Enabled = bEnable
            cbExternal4Range3Setting0.Enabled = bEnable
            cbExternal4Range3Setting1.Enabled = bEnable
            txtExternal4Range3Text0.Enabled = bEnable
            txtExternal4Range3Text1.Enabled = bEnable
            chkExternal4Range3Boolean0.Enabled = bEnable
            chkExternal4Range3Boolean1.Enabled = bEnable
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Range 4's copy of the Tracker rule, keyed to chkR4 and cboTesterR4. Unchecking range 4
    ''' disables these controls even if the tester is "Tracker".
    ''' </summary>
    Private Sub EnableRange4()
        Try
            Dim bEnable As Boolean = chkR4.Checked And (cboTesterR4.Text = "Tracker" Or cboTesterR4.Text = "")
            cboVoltageR4.Enabled = bEnable
            cboResistanceR4.Enabled = bEnable
            cboFrequencyR4.Enabled = bEnable
            chkFilterR4.Enabled = bEnable
            cboMaxSamplesR4.Enabled = bEnable
            cboToleranceR4.Enabled = bEnable
            chkR4Drain.Enabled = bEnable
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Range 4's tester and delay selectors follow chkR4 alone.
    ''' </summary>
    Private Sub EnableRange4General()
        Try
            cboTesterR4.Enabled = chkR4.Checked
            cboDelayR4.Enabled = chkR4.Checked
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Range 4's image fields follow chkR4 alone.
    ''' </summary>
    Private Sub EnableRange4Image()
        Try
            txtCropXR4.Enabled = chkR4.Checked
            txtCropYR4.Enabled = chkR4.Checked
            txtROIXR4.Enabled = chkR4.Checked
            txtROIYR4.Enabled = chkR4.Checked
            txtScoreR4.Enabled = chkR4.Checked
            txtMinimumContrastR4.Enabled = chkR4.Checked
            chkSubPixelR4.Enabled = chkR4.Checked
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Range 4's probe drive checkboxes follow chkR4.
    ''' </summary>
    Private Sub EnableRange4THP()
        Try
            chkTHPRange4Z15VDrive.Enabled = chkR4.Checked
            chkTHPRange4Z25VDrive.Enabled = chkR4.Checked
            chkTHPRange4Z124VDrive.Enabled = chkR4.Checked
            chkTHPRange4Z224VDrive.Enabled = chkR4.Checked
            cboTHPRange4Z1Tracker.Enabled = chkR4.Checked
            cboTHPRange4Z2Tracker.Enabled = chkR4.Checked
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Range 4 with the first external instrument, matched against g_ExternalSystemNames(0).
    ''' </summary>
    Private Sub EnableRange4External1()
        Try
            Dim bEnable As Boolean = chkR4.Checked And (cboTesterR4.Text = g_ExternalSystemNames(0))
            txtExternal1Range4PosTol.Enabled = bEnable
            txtExternal1Range4NegTol.Enabled = bEnable
            cbExternal1Range4Setting0.Enabled = bEnable
            cbExternal1Range4Setting1.Enabled = bEnable
            txtExternal1Range4Text0.Enabled = bEnable
            txtExternal1Range4Text1.Enabled = bEnable
            chkExternal1Range4Boolean0.Enabled = bEnable
            chkExternal1Range4Boolean1.Enabled = bEnable
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Range 4 with the second external instrument, matched against g_ExternalSystemNames(1).
    ''' </summary>
    Private Sub EnableRange4External2()
        Try
            Dim bEnable As Boolean = chkR4.Checked And (cboTesterR4.Text = g_ExternalSystemNames(1))
            txtExternal2Range4PosTol.Enabled = bEnable
            txtExternal2Range4NegTol.Enabled = bEnable
            cbExternal2Range4Setting0.Enabled = bEnable
            cbExternal2Range4Setting1.Enabled = bEnable
            txtExternal2Range4Text0.Enabled = bEnable
            txtExternal2Range4Text1.Enabled = bEnable
            chkExternal2Range4Boolean0.Enabled = bEnable
            chkExternal2Range4Boolean1.Enabled = bEnable
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Range 4 with the third external instrument, matched against g_ExternalSystemNames(2).
    ''' </summary>
    Private Sub EnableRange4External3()
        Try
            Dim bEnable As Boolean = chkR4.Checked And (cboTesterR4.Text = g_ExternalSystemNames(2))
            txtExternal3Range4PosTol.Enabled = bEnable
            txtExternal3Range4NegTol.Enabled = bEnable
            cbExternal3Range4Setting0.Enabled = bEnable
            cbExternal3Range4Setting1.Enabled = bEnable
            txtExternal3Range4Text0.Enabled = bEnable
            txtExternal3Range4Text1.Enabled = bEnable
            chkExternal3Range4Boolean0.Enabled = bEnable
            chkExternal3Range4Boolean1.Enabled = bEnable
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Range 4 with the fourth external instrument, matched against g_ExternalSystemNames(3). Like
    ''' every enable method here, it sets its controls in order, so an exception partway through
    ''' leaves the earlier controls updated and the later ones unchanged.
    ''' </summary>
    Private Sub EnableRange4External4()
        Try
            Dim bEnable As Boolean = chkR4.Checked And (cboTesterR4.Text = g_ExternalSystemNames(3))
            txtExternal4Range4PosTol.Enabled = bEnable
            txtExternal4Range4NegTol.Enabled = bEnable
            cbExternal4Range4Setting0.Enabled = bEnable
            cbExternal4Range4Setting1.Enabled = bEnable
            txtExternal4Range4Text0.Enabled = bEnable
            txtExternal4Range4Text1.Enabled = bEnable
            chkExternal4Range4Boolean0.Enabled = bEnable
            chkExternal4Range4Boolean1.Enabled = bEnable
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

End Class
