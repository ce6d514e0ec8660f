Option Strict Off
Option Explicit On
Imports System.Math
Imports HWVDBConvert
Partial Public Class FormSignature
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Sweeps every voltage allowed for the selected resistance, reads a signature at each one,
    ''' scores it by the registry-chosen method and writes the winning voltage into cboVoltage.
    ''' Resistance and frequency stay fixed throughout. The method sends no SetVRF for the winner,
    ''' so after the loop the tracker still holds the last voltage tried.
    ''' </summary>
    Private Sub AutoRangeVoltage()
        Dim iVoltageMin As Integer
        Dim iVoltageMax As Integer
        Dim sngSignatureStore(199) As Byte
        Dim sngAutoRange() As String
        Dim TempAutoRange() As String
        ' Despite its name, sODMax holds the lowest score found so far. sODMin holds the lowest
        ' second-half score, which only SODMAX and SODMIN use.
        Dim sODMax&
        Dim sODMin&
        Dim sOD&
        Dim I%
        Dim VRFCount%
        Dim PICSOmax%
        Dim PICSOmin%
        Dim NICSOmax%
        Dim NICSOmin%
        Dim odShort2 As Long

        ' Only the first tab-separated field of the registry value is used, and it names the
        ' scoring method. The read happens before the Try block.
        TempAutoRange = Split(ModRegistry.GetRegKey("AutoRange", "SOD", "", Nothing), vbTab)

        Try
            ' With no tracker the method returns silently and leaves every combo box as it was.
            If g_Tracker Is Nothing Then
                Exit Sub
            End If

            ' The method name is checked before any hardware setting changes, so an unknown value
            ' leaves the tracker untouched. The empty cases accept the four known names.
            Select Case TempAutoRange(0)
                Case "SOD"
                Case "SODMAX"
                Case "SODMIN"
                Case "PEAK"
                Case Else
                    MsgBox("Invalid AutoRange Registry Setting", vbOKOnly, "Auto Range")
                    Exit Sub
            End Select

            ' The candidates are the tab-separated voltage strings allowed for the current
            ' resistance, kept in table order. Every stored index points into this order, and that
            ' order decides the SODMIN and SODMAX choice.
            sngAutoRange = Split(ConvertToString(Resistance_Voltages(cboResistance.Text)), vbTab)
            ' 99999 is above any possible score. A full SOD sum is at most 100 × 255 = 25500, a
            ' half sum at most 12750, and a PEAK score at most 510. So the first setting always
            ' becomes the initial best, and the strict comparisons keep the earlier setting on
            ' ties.
            sODMax = 99999
            sODMin = 99999

            For VRFCount = LBound(sngAutoRange) To UBound(sngAutoRange)
                ' A failed setting aborts the whole sweep. cboVoltage stays unchanged and the
                ' tracker stays at the last setting that was applied.
                If g_Tracker.SetVRF(sngAutoRange(VRFCount), cboResistance.Text, cboFrequency.Text) <> TrackerClass.DorrovelTracker.TrackerError.NoError Then
                    DisplayMessage("Cannot set voltage, resistance, and frequency on Tracker.", MsgBoxStyle.Critical, "Set VRF", True)
                    Exit Sub
                End If

                ' The signature is read after each setting is applied; a failed read aborts the
                ' sweep the same way.
                If g_Tracker.QuerySignature(sngSignatureStore, True, True, True, chkFilter.Checked, True) <> TrackerClass.DorrovelTracker.TrackerError.NoError Then
                    DisplayMessage("Cannot get signature data from Tracker.", MsgBoxStyle.Critical, "Get Signature Data", True)
                    Exit Sub
                End If

                Select Case TempAutoRange(0)
                    Case "SOD"
                        ' The score is the sum of absolute differences between the two halves, and
                        ' the smallest score wins. For example, sample 5 = 120 and sample 105 =
                        ' 110 adds 10.
                        sOD = 0

                        For I = 0 To 99
                            sOD = sOD + Abs(ConvertToShort(sngSignatureStore(I)) - ConvertToShort(sngSignatureStore(I + 100)))
                        Next

                        If sOD < sODMax Then
                            sODMax = sOD
                            iVoltageMax = VRFCount
                        End If

                    ' The halves are scored separately: samples 0-49 against 100-149 go into sOD,
                    ' and 50-99 against 150-199 go into odShort2. Each keeps its own best index:
                    ' the first half in iVoltageMin, the second in iVoltageMax.
                    Case "SODMAX", "SODMIN"
                        sOD = 0
                        For I = 0 To 49
                            sOD = sOD + Abs(ConvertToShort(sngSignatureStore(I)) - ConvertToShort(sngSignatureStore(I + 100)))
                        Next

                        odShort2 = 0
                        For I = 50 To 99
                            odShort2 = odShort2 + Abs(ConvertToShort(sngSignatureStore(I)) - ConvertToShort(sngSignatureStore(I + 100)))
                        Next

                        If sOD < sODMax Then
                            sODMax = sOD
                            iVoltageMin = VRFCount
                        End If

                        If odShort2 < sODMin Then
                            sODMin = odShort2
                            iVoltageMax = VRFCount
                        End If

                    Case "PEAK"
                        ' The start values sit at the edges of the byte range 0-255, so the first
                        ' sample always sets both the maximum and the minimum.
                        PICSOmax = 0
                        PICSOmin = 256
                        NICSOmax = 0
                        NICSOmin = 256

                        For I = 0 To 99
                            If ConvertToInteger(sngSignatureStore(I)) > PICSOmax Then
                                PICSOmax = ConvertToInteger(sngSignatureStore(I))
                            End If
                            If ConvertToInteger(sngSignatureStore(I)) < PICSOmin Then
                                PICSOmin = ConvertToInteger(sngSignatureStore(I))
                            End If
                            If ConvertToInteger(sngSignatureStore(I + 100)) > NICSOmax Then
                                NICSOmax = ConvertToInteger(sngSignatureStore(I + 100))
                            End If
                            If ConvertToInteger(sngSignatureStore(I + 100)) < NICSOmin Then
                                NICSOmin = ConvertToInteger(sngSignatureStore(I + 100))
                            End If
                        Next

                        ' The score compares the extremes of the two halves. For example, first
                        ' half max 200 and min 40 against second half max 190 and min 55 gives 10
                        ' + 15 = 25; the lowest score wins.
                        sOD = Abs(PICSOmax - NICSOmax) + Abs(PICSOmin - NICSOmin)

                        If sOD < sODMax Then
                            sODMax = sOD
                            iVoltageMax = VRFCount
                        End If
                End Select
            Next

            ' The winning index is looked up in the same candidate list the sweep used.
            Select Case TempAutoRange(0)
                Case "SOD"
                    cboVoltage.Text = sngAutoRange(iVoltageMax)
                Case "SODMIN"
                    ' SODMIN takes whichever half-winner comes earlier in the list. With
                    ' iVoltageMin = 4 and iVoltageMax = 1 it picks entry 1; equal indexes pick
                    ' that entry.
                    If iVoltageMax <= iVoltageMin Then
                        cboVoltage.Text = sngAutoRange(iVoltageMax)
                    Else
                        cboVoltage.Text = sngAutoRange(iVoltageMin)
                    End If
                Case "SODMAX"
                    ' SODMAX takes whichever half-winner comes later; the same example picks entry
                    ' 4.
                    If iVoltageMax >= iVoltageMin Then
                        cboVoltage.Text = sngAutoRange(iVoltageMax)
                    Else
                        cboVoltage.Text = sngAutoRange(iVoltageMin)
                    End If
                Case "PEAK"
                    cboVoltage.Text = sngAutoRange(iVoltageMax)
            End Select

        Catch ex As Exception
            ' An unexpected error is reported here. cboVoltage keeps its old text unless the error
            ' came from the final assignment.
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Holds the current voltage and frequency and tries each resistance in the table for this
    ''' hardware, starting at the first entry that allows the current voltage. Each curve is scored
    ''' exactly as in AutoRangeVoltage, and the chosen table entry is written into cboResistance.
    ''' The tracker is left at the last resistance tried.
    ''' </summary>
    Private Sub AutoRangeResistance()
        Dim iResolutionMin As Integer
        Dim iResolutionMax As Integer
        Dim sngSignatureStore(199) As Byte
        Dim sngAutoRange() As String
        Dim TempAutoRange() As String
        Dim sODMax&
        Dim sODMin&
        Dim sOD&
        Dim X%
        Dim I%
        Dim dblBinar As String
        Dim PICSOmax%
        Dim PICSOmin%
        Dim NICSOmax%
        Dim NICSOmin%
        Dim odShort2 As Long
        Dim arrGlobalDefaults() As String
        Dim iResolutionMinVmono As Integer
        Dim iResolutionMaxVmono As Integer
        Dim sngAutoRangeIndex%
        Dim SearchString2 As String

        TempAutoRange = Split(ModRegistry.GetRegKey("AutoRange", "SOD", "", Nothing), vbTab)

        Try

            ' The hardware defaults are split on tabs. Their mono2800 field decides, for the
            ' Normal tester, whether the 2800 resistance table is used.
            arrGlobalDefaults = Split(g_Defaults.GetHardwareDefaults, vbTab)

            If g_Tracker Is Nothing Then
                Exit Sub
            End If

            Select Case TempAutoRange(0)
                Case "SOD"
                Case "SODMIN"
                Case "SODMAX"
                Case "PEAK"
                Case Else
                    MsgBox("Invalid AutoRange Registry Setting", vbOKOnly, "Auto Range")
                    Exit Sub
            End Select


            ' This voltage text is the key searched for in each resistance's allowed-voltage list.
            SearchString2 = cboVoltage.Text

            ' Tracker2800 always uses ResistanceDigit2800. Normal uses the 2800 table when
            ' mono2800 is true, else ResistanceDigitHV when the prototype feature is on, else
            ' ResistanceDigit. The same three-way choice is repeated in the sweep and in the final
            ' assignment, and all copies must match because the stored indexes point into the
            ' chosen table.
            Select Case g_SoftwareTester
                Case SoftwareTester.Normal
                    If ConvertToBoolean(arrGlobalDefaults(HWDefaults.mono2800)) Then
                        For X = 0 To ResistanceDigit2800.Length - 1
                            dblBinar = ResistanceDigit2800(X)
                            sngAutoRange = Split(ConvertToString(Resistance_Voltages(dblBinar)), vbTab)
                            ' BinarySearch needs an array sorted with the same comparer, so the
                            ' list is sorted first. Sorting in place does no harm because the list
                            ' is rebuilt on each pass and only used for this lookup. A
                            ' non-negative result means an exact text match.
                            Array.Sort(sngAutoRange)
                            sngAutoRangeIndex = Array.BinarySearch(sngAutoRange, SearchString2)
                            If sngAutoRangeIndex >= 0 Then
                                ' The first resistance offering the current voltage becomes the
                                ' sweep's lower bound, and earlier entries are skipped. If no
                                ' entry offers it, the bound stays 0 and the whole table is swept.
                                iResolutionMinVmono = X
                                Exit For
                            End If
                        Next
                        ' The upper bound is always the table's last entry. The sweep therefore
                        ' runs from the first match to the end, without checking later entries for
                        ' the voltage.
                        iResolutionMaxVmono = ResistanceDigit2800.Length - 1
                    ElseIf Activation.GetPrototypeFeature() Then
                        For X = 0 To ResistanceDigitHV.Length - 1
                            dblBinar = ResistanceDigitHV(X)
                            sngAutoRange = Split(ConvertToString(Resistance_Voltages(dblBinar)), vbTab)
                            Array.Sort(sngAutoRange)
                            sngAutoRangeIndex = Array.BinarySearch(sngAutoRange, SearchString2)
                            If sngAutoRangeIndex >= 0 Then
                                iResolutionMinVmono = X
                                Exit For
                            End If
                        Next
                        iResolutionMaxVmono = ResistanceDigitHV.Length - 1

                    Else
                        For X = 0 To ResistanceDigit.Length - 1
                            dblBinar = ResistanceDigit(X)
                            sngAutoRange = Split(ConvertToString(Resistance_Voltages(dblBinar)), vbTab)
                            Array.Sort(sngAutoRange)
                            sngAutoRangeIndex = Array.BinarySearch(sngAutoRange, SearchString2)
                            If sngAutoRangeIndex >= 0 Then
                                iResolutionMinVmono = X
                                Exit For
                            End If
                        Next
                        iResolutionMaxVmono = ResistanceDigit.Length - 1
                    End If
                Case SoftwareTester.Tracker2800

                    For X = 0 To ResistanceDigit2800.Length - 1
                        dblBinar = ResistanceDigit2800(X)
                        sngAutoRange = Split(ConvertToString(Resistance_Voltages(dblBinar)), vbTab)
                        Array.Sort(sngAutoRange)
                        sngAutoRangeIndex = Array.BinarySearch(sngAutoRange, SearchString2)
                        If sngAutoRangeIndex >= 0 Then
                            iResolutionMinVmono = X
                            Exit For
                        End If
                    Next
                    iResolutionMaxVmono = ResistanceDigit2800.Length - 1
            End Select

            ' The same sentinel as in AutoRangeVoltage ensures the first swept resistance becomes
            ' the initial best. So the chosen indexes always fall inside the swept range.
            sODMax = 99999
            sODMin = 99999

            ' X is a table index, not a position within the sweep, so iResolutionMin and
            ' iResolutionMax can be used directly on the table.
            For X = iResolutionMinVmono To iResolutionMaxVmono
                Select Case g_SoftwareTester
                    Case SoftwareTester.Normal
                        If ConvertToBoolean(arrGlobalDefaults(HWDefaults.mono2800)) Then
                            ' Each branch sends the same voltage and frequency with the X-th entry
                            ' of its table; any failure aborts with cboResistance unchanged.
                            If g_Tracker.SetVRF(cboVoltage.Text, ResistanceDigit2800(X), cboFrequency.Text) <> TrackerClass.DorrovelTracker.TrackerError.NoError Then
                                DisplayMessage("Cannot set voltage, resistance, and frequency on Tracker.", MsgBoxStyle.Critical, "Set VRF", True)
                                Exit Sub
                            End If
                        ElseIf Activation.GetPrototypeFeature() Then
                            If g_Tracker.SetVRF(cboVoltage.Text, ResistanceDigitHV(X), cboFrequency.Text) <> TrackerClass.DorrovelTracker.TrackerError.NoError Then
                                DisplayMessage("Cannot set voltage, resistance, and frequency on Tracker.", MsgBoxStyle.Critical, "Set VRF", True)
                                Exit Sub
                            End If
                        Else
                            If g_Tracker.SetVRF(cboVoltage.Text, ResistanceDigit(X), cboFrequency.Text) <> TrackerClass.DorrovelTracker.TrackerError.NoError Then
                                DisplayMessage("Cannot set voltage, resistance, and frequency on Tracker.", MsgBoxStyle.Critical, "Set VRF", True)
                                Exit Sub
                            End If
                        End If
                    Case SoftwareTester.Tracker2800

                        If g_Tracker.SetVRF(cboVoltage.Text, ResistanceDigit2800(X), cboFrequency.Text) <> TrackerClass.DorrovelTracker.TrackerError.NoError Then
                            DisplayMessage("Cannot set voltage, resistance, and frequency on Tracker.", MsgBoxStyle.Critical, "Set VRF", True)
                            Exit Sub
                        End If
                End Select


                ' The curve is read after each setting; a failed read ends the sweep the same way.
                If g_Tracker.QuerySignature(sngSignatureStore, True, True, True, chkFilter.Checked, True) <> TrackerClass.DorrovelTracker.TrackerError.NoError Then
                    DisplayMessage("Cannot get signature data from Tracker. ", MsgBoxStyle.Critical, "Get Signature Data", True)
                    Exit Sub
                End If

                ' The scoring cases repeat those in AutoRangeVoltage. Here the first-half winner
                ' goes to iResolutionMin and the second-half, SOD and PEAK winners go to
                ' iResolutionMax.
                Select Case TempAutoRange(0)
                    Case "SOD"
                        sOD = 0

                        For I = 0 To 99
                            sOD = sOD + Abs(ConvertToShort(sngSignatureStore(I)) - ConvertToShort(sngSignatureStore(I + 100)))
                        Next

                        If sOD < sODMax Then
                            sODMax = sOD
                            iResolutionMax = X
                        End If

                    Case "SODMAX", "SODMIN"
                        sOD = 0
                        For I = 0 To 49
                            sOD = sOD + Abs(ConvertToShort(sngSignatureStore(I)) - ConvertToShort(sngSignatureStore(I + 100)))
                        Next

                        odShort2 = 0
                        For I = 50 To 99
                            odShort2 = odShort2 + Abs(ConvertToShort(sngSignatureStore(I)) - ConvertToShort(sngSignatureStore(I + 100)))
                        Next

                        If sOD < sODMax Then
                            sODMax = sOD
                            iResolutionMin = X
                        End If

                        If odShort2 < sODMin Then
                            sODMin = odShort2
                            iResolutionMax = X
                        End If

                    Case "PEAK"
                        PICSOmax = 0
                        PICSOmin = 256
                        NICSOmax = 0
                        NICSOmin = 256

                        For I = 0 To 99
                            If ConvertToInteger(sngSignatureStore(I)) > PICSOmax Then
                                PICSOmax = ConvertToInteger(sngSignatureStore(I))
                            End If
                            If ConvertToInteger(sngSignatureStore(I)) < PICSOmin Then
                                PICSOmin = ConvertToInteger(sngSignatureStore(I))
                            End If
                            If ConvertToInteger(sngSignatureStore(I + 100)) > NICSOmax Then
                                NICSOmax = ConvertToInteger(sngSignatureStore(I + 100))
                            End If
                            If ConvertToInteger(sngSignatureStore(I + 100)) < NICSOmin Then
                                NICSOmin = ConvertToInteger(sngSignatureStore(I + 100))
                            End If
                        Next

                        sOD = Abs(PICSOmax - NICSOmax) + Abs(PICSOmin - NICSOmin)

                        If sOD < sODMax Then
                            sODMax = sOD
                            iResolutionMax = X
                        End If
                End Select
            Next

            ' The winner is taken from the same table that was swept, chosen by the same tester
            ' and default checks.
            Select Case TempAutoRange(0)
                Case "SOD"
                    Select Case g_SoftwareTester
                        Case SoftwareTester.Normal
                            If ConvertToBoolean(arrGlobalDefaults(HWDefaults.mono2800)) Then
                                cboResistance.Text = ResistanceDigit2800(iResolutionMax)
                            ElseIf Activation.GetPrototypeFeature() Then
                                cboResistance.Text = ResistanceDigitHV(iResolutionMax)
                            Else
                                cboResistance.Text = ResistanceDigit(iResolutionMax)
                            End If
                        Case SoftwareTester.Tracker2800
                            cboResistance.Text = ResistanceDigit2800(iResolutionMax)
                    End Select
                Case "SODMIN"
                    ' SODMIN takes the lower table index of the two half-winners. With first-half
                    ' best at index 5 and second-half best at 3, it writes entry 3.
                    If iResolutionMin <= iResolutionMax Then
                        Select Case g_SoftwareTester
                            Case SoftwareTester.Normal
                                If ConvertToBoolean(arrGlobalDefaults(HWDefaults.mono2800)) Then
                                    cboResistance.Text = ResistanceDigit2800(iResolutionMin)
                                ElseIf Activation.GetPrototypeFeature() Then
                                    cboResistance.Text = ResistanceDigitHV(iResolutionMin)
                                Else
                                    cboResistance.Text = ResistanceDigit(iResolutionMin)
                                End If
                            Case SoftwareTester.Tracker2800
                                cboResistance.Text = ResistanceDigit2800(iResolutionMin)
                        End Select
                    Else
                        Select Case g_SoftwareTester
                            Case SoftwareTester.Normal
                                If ConvertToBoolean(arrGlobalDefaults(HWDefaults.mono2800)) Then
                                    cboResistance.Text = ResistanceDigit2800(iResolutionMax)
                                ElseIf Activation.GetPrototypeFeature() Then
                                    cboResistance.Text = ResistanceDigitHV(iResolutionMax)
                                Else
                                    cboResistance.Text = ResistanceDigit(iResolutionMax)
                                End If
                            Case SoftwareTester.Tracker2800
                                cboResistance.Text = ResistanceDigit2800(iResolutionMax)
                        End Select
                    End If

                Case "SODMAX"
                    ' SODMAX takes the higher table index; the same example writes entry 5. Equal
                    ' indexes give that entry in both modes.
                    If iResolutionMin >= iResolutionMax Then
                        Select Case g_SoftwareTester
                            Case SoftwareTester.Normal
                                If ConvertToBoolean(arrGlobalDefaults(HWDefaults.mono2800)) Then
                                    cboResistance.Text = ResistanceDigit2800(iResolutionMin)
                                ElseIf Activation.GetPrototypeFeature() Then
                                    cboResistance.Text = ResistanceDigitHV(iResolutionMin)
                                Else
                                    cboResistance.Text = ResistanceDigit(iResolutionMin)
                                End If
                            Case SoftwareTester.Tracker2800
                                cboResistance.Text = ResistanceDigit2800(iResolutionMin)
                        End Select
                    Else
                        Select Case g_SoftwareTester
                            Case SoftwareTester.Normal
                                If ConvertToBoolean(arrGlobalDefaults(HWDefaults.mono2800)) Then
                                    cboResistance.Text = ResistanceDigit2800(iResolutionMax)
                                ElseIf Activation.GetPrototypeFeature() Then
                                    cboResistance.Text = ResistanceDigitHV(iResolutionMax)
                                Else
                                    cboResistance.Text = ResistanceDigit(iResolutionMax)
                                End If
                            Case SoftwareTester.Tracker2800
                                cboResistance.Text = ResistanceDigit2800(iResolutionMax)
                        End Select
                    End If
                ' PEAK, like SOD, has one winner and always writes the entry at iResolutionMax.
                Case "PEAK"
                    Select Case g_SoftwareTester
                        Case SoftwareTester.Normal
                            If ConvertToBoolean(arrGlobalDefaults(HWDefaults.mono2800)) Then
                                cboResistance.Text = ResistanceDigit2800(iResolutionMax)
                            ElseIf Activation.GetPrototypeFeature() Then
                                cboResistance.Text = ResistanceDigitHV(iResolutionMax)
                            Else
                                cboResistance.Text = ResistanceDigit(iResolutionMax)
                            End If
                        Case SoftwareTester.Tracker2800
                            cboResistance.Text = ResistanceDigit2800(iResolutionMax)
                    End Select
            End Select
        Catch ex As Exception
            ' An unexpected error is reported here. cboResistance keeps its previous text unless
            ' the error came from the final assignment.
            DisplayException(ex)
        End Try
    End Sub

End Class
