Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports System.Data
Imports System.Drawing
Imports System.Drawing.Imaging

Imports HWVDBConvert
Imports System.Collections.Generic

Partial Public Class FormRange
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Handlers of this shape receive only the number of the range whose data changed.
    ''' </summary>
    Public Delegate Sub RangeDataChangedEventHandler(ByVal RangeNumber As Integer)
    ''' <summary>
    ''' Takes no arguments, so a handler must read any range state it needs from shared objects
    ''' itself.
    ''' </summary>
    Public Delegate Sub RangeDelSignatureEventHandler()


#Region "External Subroutines and Functions"
    ''' <summary>
    ''' Rebuilds the tester tabs and the external setting controls from the tester chosen in
    ''' cboTester. The tester is mapped to an external number, where 0 means Tracker or no match.
    ''' For numbers above 0, the six selection, six text and six boolean slots are filled from
    ''' g_External for that number. The chosen number is written to txtExternalNumber.
    ''' CheckForExternalChanges maps the tester text the same way and compares against the values
    ''' shown here.
    ''' </summary>
    Private Sub SetupExternal()

        'Setup the form and update variables
        'UPGRADE_WARNING: Couldn't resolve default property of object cboTester.Text. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Dim nExternalNumber As Integer
        ' sToopTips is reused for the tolerance, selection, text and boolean tooltip sets in turn,
        ' so each block must read it before the next Get…Tooltips call replaces it.
        Dim sSelections, sBooleans, sToopTips As String()
        Dim sTexts As String()
        Dim sTextDefaults, sSettingDefaults, sBooleanDefaults As String()

        'Remove all pages
        Me.TabControl1.TabPages.Remove(Me.TrackerPage)
        ' All optional pages are removed before any are added back, so the tab order is always the
        ' tester page first, then ImagePage, then TwoHeadedProberPage, whatever was shown before.
        Me.TabControl1.TabPages.Remove(Me.ExternalPage)
        Me.TabControl1.TabPages.Remove(Me.TwoHeadedProberPage)
        Me.TabControl1.TabPages.Remove(Me.ImagePage)
        ' AddRange below appends, so the lists are emptied first; otherwise choosing a tester
        ' twice would list its values twice.
        cboSetting0.Items.Clear()
        cboSetting1.Items.Clear()
        cboSetting2.Items.Clear()
        cboSetting3.Items.Clear()
        cboSetting4.Items.Clear()
        cboSetting5.Items.Clear()
        'Select the tab to display
        'UPGRADE_WARNING: Couldn't resolve default property of object cboTester.Text. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Select Case cboTester.Text.Trim
            ' Select Case takes the first matching case, so "Tracker" wins over a system name with
            ' the same text, and a name listed twice maps to its lowest index.
            Case "Tracker"
                nExternalNumber = 0
                Me.TabControl1.TabPages.Add(TrackerPage)
            ' A system at index i gets external number i + 1; for example, a tester text equal to
            ' g_ExternalSystemNames(2) gives 3. The inner check stops an empty name slot from
            ' matching an empty tester text and showing a blank External page.
            Case g_ExternalSystemNames(0)
                If g_ExternalSystemNames(0) <> "" Then
                    nExternalNumber = 1
                    Me.TabControl1.TabPages.Add(ExternalPage)
                    Me.ExternalPage.Text = g_ExternalSystemNames(0)
                Else
                    nExternalNumber = 0
                End If
            Case g_ExternalSystemNames(1)
                If g_ExternalSystemNames(1) <> "" Then
                    nExternalNumber = 2
                    Me.TabControl1.TabPages.Add(ExternalPage)
                    Me.ExternalPage.Text = g_ExternalSystemNames(1)
                Else
                    nExternalNumber = 0
                End If
            Case g_ExternalSystemNames(2)
                If g_ExternalSystemNames(2) <> "" Then
                    nExternalNumber = 3
                    Me.TabControl1.TabPages.Add(ExternalPage)
                    Me.ExternalPage.Text = g_ExternalSystemNames(2)
                Else
                    nExternalNumber = 0
                End If
            Case g_ExternalSystemNames(3)
                If g_ExternalSystemNames(3) <> "" Then
                    nExternalNumber = 4
                    Me.TabControl1.TabPages.Add(ExternalPage)
                    Me.ExternalPage.Text = g_ExternalSystemNames(3)
                Else
                    nExternalNumber = 0
                End If
            ' Any tester text that matches none of the names also gets 0, so no external page is
            ' shown and the setting controls are left as they were apart from the cleared lists.
            Case Else
                nExternalNumber = 0
        End Select
        ' The number is kept in a text box so other code on the form can read which external
        ' system is active.
        Me.txtExternalNumber.Text = nExternalNumber.ToString

        'Prototype Alignment is shown if user has the appropriate activation code
        If Activation.GetPrototypeFeature() Then
            ' Added after the tester page, so it follows it in the tab order.
            Me.TabControl1.TabPages.Add(ImagePage)
        End If

        'Two headed prober page
        If Activation.GetTwoHeadedProberFeature() Then
            ' Added last, so when both features are active it sits after ImagePage.
            Me.TabControl1.TabPages.Add(TwoHeadedProberPage)
        End If

        'Get the text up to the correct length
        If nExternalNumber > 0 Then
            ' The slot blocks below index 0 to 5 in each returned array, so every array from
            ' g_External must hold at least six entries for this number.
            sSelections = g_External.GetSelectionNames(nExternalNumber)
            sTexts = g_External.GetTextNames(nExternalNumber)
            sBooleans = g_External.GetBooleanNames(nExternalNumber)

            'Set tool tips to the appropriate values
            sToopTips = g_External.GetToleranceTooltips(nExternalNumber)
            ' The tolerance tooltip array must hold at least two entries, positive first and
            ' negative second.
            Me.ToolTip1.SetToolTip(Me.txtPositiveTolerance, sToopTips(0))
            Me.ToolTip1.SetToolTip(Me.txtNegativeTolerance, sToopTips(1))
            sToopTips = g_External.GetSelectionTooltips(nExternalNumber)
            ' A selection slot is shown only when it has a name and its first value is non-empty.
            ' For example, a name of "Mode" with values {"", "A"} keeps the slot hidden. The value
            ' list is fetched a second time for AddRange.
            If sSelections(0) <> "" Then
                If g_External.GetSelection0Values(nExternalNumber)(0) <> "" Then
                    Me.cboSetting0.Items.AddRange(g_External.GetSelection0Values(nExternalNumber))
                    Me.lblSetting0.Text = sSelections(0)
                    Me.cboSetting0.Visible = True
                    Me.ToolTip1.SetToolTip(Me.cboSetting0, sToopTips(0))
                    Me.lblSetting0.Visible = True
                Else
                    Me.cboSetting0.Visible = False
                    Me.lblSetting0.Visible = False
                End If
            Else
                Me.cboSetting0.Visible = False
                Me.lblSetting0.Visible = False
            End If
            ' Same rule as slot 0; each slot reads its values from its own GetSelection1Values to
            ' GetSelection5Values call.
            If sSelections(1) <> "" Then
                If g_External.GetSelection1Values(nExternalNumber)(0) <> "" Then
                    Me.cboSetting1.Items.AddRange(g_External.GetSelection1Values(nExternalNumber))
                    Me.lblSetting1.Text = sSelections(1)
                    Me.cboSetting1.Visible = True
                    Me.ToolTip1.SetToolTip(Me.cboSetting1, sToopTips(1))
                    Me.lblSetting1.Visible = True
                Else
                    Me.cboSetting1.Visible = False
                    Me.lblSetting1.Visible = False
                End If
            Else
                Me.cboSetting1.Visible = False
                Me.lblSetting1.Visible = False
            End If
            If sSelections(2) <> "" Then
                If g_External.GetSelection2Values(nExternalNumber)(0) <> "" Then
                    Me.cboSetting2.Items.AddRange(g_External.GetSelection2Values(nExternalNumber))
                    Me.lblSetting2.Text = sSelections(2)
                    Me.cboSetting2.Visible = True
                    Me.ToolTip1.SetToolTip(Me.cboSetting2, sToopTips(2))
                    Me.lblSetting2.Visible = True
                Else
                    Me.cboSetting2.Visible = False
                    Me.lblSetting2.Visible = False
                End If
            Else
                Me.cboSetting2.Visible = False
                Me.lblSetting2.Visible = False
            End If
            If sSelections(3) <> "" Then
                If g_External.GetSelection3Values(nExternalNumber)(0) <> "" Then
                    Me.cboSetting3.Items.AddRange(g_External.GetSelection3Values(nExternalNumber))
                    Me.lblSetting3.Text = sSelections(3)
                    Me.cboSetting3.Visible = True
                    Me.ToolTip1.SetToolTip(Me.cboSetting3, sToopTips(3))
                    Me.lblSetting3.Visible = True
                Else
                    Me.cboSetting3.Visible = False
                    Me.lblSetting3.Visible = False
                End If
            Else
                Me.cboSetting3.Visible = False
                Me.lblSetting3.Visible = False
            End If
            If sSelections(4) <> "" Then
                ' Hidden slots keep their cleared, empty item lists and take no tooltip.
                If g_External.GetSelection4Values(nExternalNumber)(0) <> "" Then
                    Me.cboSetting4.Items.AddRange(g_External.GetSelection4Values(nExternalNumber))
                    Me.lblSetting4.Text = sSelections(4)
                    Me.cboSetting4.Visible = True
                    Me.ToolTip1.SetToolTip(Me.cboSetting4, sToopTips(4))
                    Me.lblSetting4.Visible = True
                Else
                    Me.cboSetting4.Visible = False
                    Me.lblSetting4.Visible = False
                End If
            Else
                Me.cboSetting4.Visible = False
                Me.lblSetting4.Visible = False
            End If
            If sSelections(5) <> "" Then
                If g_External.GetSelection5Values(nExternalNumber)(0) <> "" Then
                    Me.cboSetting5.Items.AddRange(g_External.GetSelection5Values(nExternalNumber))
                    Me.lblSetting5.Text = sSelections(5)
                    Me.cboSetting5.Visible = True
                    Me.ToolTip1.SetToolTip(Me.cboSetting5, sToopTips(5))
                    Me.lblSetting5.Visible = True
                Else
                    Me.cboSetting5.Visible = False
                    Me.lblSetting5.Visible = False
                End If
            Else
                Me.cboSetting5.Visible = False
                Me.lblSetting5.Visible = False
            End If

            'Text values
            sToopTips = g_External.GetTextTooltips(nExternalNumber)
            ' Text slots have no value list, so a non-empty name alone is enough to show the label
            ' and the text box.
            If sTexts(0) <> "" Then
                Me.lblText0.Text = sTexts(0)
                Me.lblText0.Visible = True
                Me.txtText0.Visible = True
                Me.ToolTip1.SetToolTip(Me.txtText0, sToopTips(0))
            Else
                Me.lblText0.Visible = False
                Me.txtText0.Visible = False
            End If
            If sTexts(1) <> "" Then
                Me.lblText1.Text = sTexts(1)
                Me.lblText1.Visible = True
                Me.txtText1.Visible = True
                Me.ToolTip1.SetToolTip(Me.txtText1, sToopTips(1))
            Else
                Me.lblText1.Visible = False
                Me.txtText1.Visible = False
            End If
            If sTexts(2) <> "" Then
                Me.lblText2.Text = sTexts(2)
                Me.lblText2.Visible = True
                Me.txtText2.Visible = True
                Me.ToolTip1.SetToolTip(Me.txtText2, sToopTips(2))
            Else
                Me.lblText2.Visible = False
                Me.txtText2.Visible = False
            End If
            If sTexts(3) <> "" Then
                Me.lblText3.Text = sTexts(3)
                Me.lblText3.Visible = True
                Me.txtText3.Visible = True
                Me.ToolTip1.SetToolTip(Me.txtText3, sToopTips(3))
            Else
                Me.lblText3.Visible = False
                Me.txtText3.Visible = False
            End If
            If sTexts(4) <> "" Then
                Me.lblText4.Text = sTexts(4)
                Me.lblText4.Visible = True
                Me.txtText4.Visible = True
                Me.ToolTip1.SetToolTip(Me.txtText4, sToopTips(4))
            Else
                Me.lblText4.Visible = False
                Me.txtText4.Visible = False
            End If
            If sTexts(5) <> "" Then
                Me.lblText5.Text = sTexts(5)
                Me.lblText5.Visible = True
                Me.txtText5.Visible = True
                Me.ToolTip1.SetToolTip(Me.txtText5, sToopTips(5))
            Else
                Me.lblText5.Visible = False
                Me.txtText5.Visible = False
            End If

            'Boolean values
            sToopTips = g_External.GetBooleanTooltips(nExternalNumber)
            ' A check box shows its name as its own caption, so there is no separate label to show
            ' or hide.
            If sBooleans(0) <> "" Then
                Me.chkBoolean0.Text = sBooleans(0)
                Me.chkBoolean0.Visible = True
                Me.ToolTip1.SetToolTip(Me.chkBoolean0, sToopTips(0))
            Else
                Me.chkBoolean0.Visible = False
            End If
            If sBooleans(1) <> "" Then
                Me.chkBoolean1.Text = sBooleans(1)
                Me.chkBoolean1.Visible = True
                Me.ToolTip1.SetToolTip(Me.chkBoolean1, sToopTips(1))
            Else
                Me.chkBoolean1.Visible = False
            End If
            If sBooleans(2) <> "" Then
                Me.chkBoolean2.Text = sBooleans(2)
                Me.chkBoolean2.Visible = True
                Me.ToolTip1.SetToolTip(Me.chkBoolean2, sToopTips(2))
            Else
                Me.chkBoolean2.Visible = False
            End If
            If sBooleans(3) <> "" Then
                Me.chkBoolean3.Text = sBooleans(3)
                Me.chkBoolean3.Visible = True
                Me.ToolTip1.SetToolTip(Me.chkBoolean3, sToopTips(3))
            Else
                Me.chkBoolean3.Visible = False
            End If
            If sBooleans(4) <> "" Then
                Me.chkBoolean4.Text = sBooleans(4)
                Me.chkBoolean4.Visible = True
                Me.ToolTip1.SetToolTip(Me.chkBoolean4, sToopTips(4))
            Else
                Me.chkBoolean4.Visible = False
            End If
            If sBooleans(5) <> "" Then
                Me.chkBoolean5.Text = sBooleans(5)
                Me.chkBoolean5.Visible = True
                Me.ToolTip1.SetToolTip(Me.chkBoolean5, sToopTips(5))
            Else
                Me.chkBoolean5.Visible = False
            End If

            'Set the current parameter values
            sSettingDefaults = g_External.GetSettingDefaults(nExternalNumber)
            sTextDefaults = g_External.GetTextDefaults(nExternalNumber)
            sBooleanDefaults = g_External.GetBooleanDefaults(nExternalNumber)

            ' Setting Text after AddRange lets the default pick its entry from the freshly loaded
            ' list.
            Me.cboSetting0.Text = sSettingDefaults(0)
            Me.cboSetting1.Text = sSettingDefaults(1)
            Me.cboSetting2.Text = sSettingDefaults(2)
            Me.cboSetting3.Text = sSettingDefaults(3)
            Me.cboSetting4.Text = sSettingDefaults(4)
            Me.cboSetting5.Text = sSettingDefaults(5)

            Me.txtText0.Text = sTextDefaults(0)
            Me.txtText1.Text = sTextDefaults(1)
            Me.txtText2.Text = sTextDefaults(2)
            Me.txtText3.Text = sTextDefaults(3)
            Me.txtText4.Text = sTextDefaults(4)
            Me.txtText5.Text = sTextDefaults(5)

            ' Boolean defaults arrive as strings and are turned into the check state through
            ' ConvertToBoolean.
            Me.chkBoolean0.Checked = ConvertToBoolean(sBooleanDefaults(0))
            Me.chkBoolean1.Checked = ConvertToBoolean(sBooleanDefaults(1))
            Me.chkBoolean2.Checked = ConvertToBoolean(sBooleanDefaults(2))
            Me.chkBoolean3.Checked = ConvertToBoolean(sBooleanDefaults(3))
            Me.chkBoolean4.Checked = ConvertToBoolean(sBooleanDefaults(4))
            Me.chkBoolean5.Checked = ConvertToBoolean(sBooleanDefaults(5))

            ' Repaints at once so the new labels and visibility show without waiting for the
            ' message loop.
            Me.Update()
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the active external system asks for scans to be deleted on change,
    ''' and at least one of its eighteen shown settings differs from the stored RangeExternals row
    ''' for the current range. It returns False when g_External is Nothing, when the system does not
    ''' ask for deletion, when the query fails or finds no row, or after an error.
    ''' </summary>
    Private Function CheckForExternalChanges() As Boolean

        Dim bExternalChanged As Boolean = False
        Dim nExternalNumber As Integer
        Dim sSQL As String
        Dim rowExternal As DataRow = Nothing
        Dim tblExternal As DataTable = Nothing

        Try
            If g_External IsNot Nothing Then
                ' This mapping must stay identical to the one in SetupExternal. Otherwise the
                ' settings shown would be compared with another system's stored row.
                Select Case cboTester.Text.Trim
                    Case "Tracker"
                        nExternalNumber = 0
                    Case g_ExternalSystemNames(0)
                        If g_ExternalSystemNames(0) <> "" Then
                            nExternalNumber = 1
                        Else
                            nExternalNumber = 0
                        End If
                    Case g_ExternalSystemNames(1)
                        If g_ExternalSystemNames(1) <> "" Then
                            nExternalNumber = 2
                        Else
                            nExternalNumber = 0
                        End If
                    Case g_ExternalSystemNames(2)
                        If g_ExternalSystemNames(2) <> "" Then
                            nExternalNumber = 3
                        Else
                            nExternalNumber = 0
                        End If
                    Case g_ExternalSystemNames(3)
                        If g_ExternalSystemNames(3) <> "" Then
                            nExternalNumber = 4
                        Else
                            nExternalNumber = 0
                        End If
                    Case Else
                        nExternalNumber = 0
                End Select

                'Determine whether the changes made should result in the deletion of any prior scans:
                If g_External.GetDeleteScansOnChange(nExternalNumber) Then
                    'Check to see if any external parameters were changed.  If there were changes,
                    'delete any scans associated with the current range for this external system.

                    'Get the current RangeExternal parameter settings:
                    sSQL = "SELECT * FROM RangeExternals WHERE RangeId = " & g_Range.GetId & " AND ExternalNumber = " & nExternalNumber.ToString

                    ' A fresh table is filled on each call, so no rows carry over from a previous
                    ' check.
                    tblExternal = New DataTable
                    ' When ExecuteQuery reports failure, the comparison is skipped and the
                    ' function returns False.
                    If g_RangeExternal.ExecuteQuery(sSQL, tblExternal) Then
                        If tblExternal IsNot Nothing Then
                            If tblExternal.Rows.Count > 0 Then
                                ' Only the first row is compared; any further rows for the same
                                ' range and external number are ignored.
                                rowExternal = tblExternal.Rows(0)

                                'Compare to the settings on the External tab:
                                If rowExternal IsNot Nothing Then
                                    'Selection settings
                                    '------------------
                                    If cboSetting0.Text <> ConvertToString(rowExternal("Setting0")) Then
                                        ' The flag is only ever set and never cleared, so every
                                        ' field is still compared after the first mismatch, and
                                        ' one difference is enough to return True.
                                        bExternalChanged = True
                                    End If
                                    If cboSetting1.Text <> ConvertToString(rowExternal("Setting1")) Then
                                        bExternalChanged = True
                                    End If
                                    If cboSetting2.Text <> ConvertToString(rowExternal("Setting2")) Then
                                        bExternalChanged = True
                                    End If
                                    If cboSetting3.Text <> ConvertToString(rowExternal("Setting3")) Then
                                        bExternalChanged = True
                                    End If
                                    If cboSetting4.Text <> ConvertToString(rowExternal("Setting4")) Then
                                        bExternalChanged = True
                                    End If
                                    If cboSetting5.Text <> ConvertToString(rowExternal("Setting5")) Then
                                        bExternalChanged = True
                                    End If
                                    'Text settings
                                    '-------------
                                    If txtText0.Text <> ConvertToString(rowExternal("Text0")) Then
                                        ' Text fields are compared as they stand, with no trimming
                                        ' or numeric parsing, so a stored "5" and a typed "5.0"
                                        ' count as a change.
                                        bExternalChanged = True
                                    End If
                                    If txtText1.Text <> ConvertToString(rowExternal("Text1")) Then
                                        bExternalChanged = True
                                    End If
                                    If txtText2.Text <> ConvertToString(rowExternal("Text2")) Then
                                        bExternalChanged = True
                                    End If
                                    If txtText3.Text <> ConvertToString(rowExternal("Text3")) Then
                                        bExternalChanged = True
                                    End If
                                    If txtText4.Text <> ConvertToString(rowExternal("Text4")) Then
                                        bExternalChanged = True
                                    End If
                                    If txtText5.Text <> ConvertToString(rowExternal("Text5")) Then
                                        bExternalChanged = True
                                    End If
                                    'Boolean settings
                                    '----------------
                                    If chkBoolean0.Checked <> CBool(rowExternal("Boolean0")) Then
                                        ' The stored value goes through CBool before comparison. A
                                        ' value that CBool cannot convert raises an exception,
                                        ' which the Catch below reports, and the function then
                                        ' returns False.
                                        bExternalChanged = True
                                    End If
                                    If chkBoolean1.Checked <> CBool(rowExternal("Boolean1")) Then
                                        bExternalChanged = True
                                    End If
                                    If chkBoolean2.Checked <> CBool(rowExternal("Boolean2")) Then
                                        bExternalChanged = True
                                    End If
                                    If chkBoolean3.Checked <> CBool(rowExternal("Boolean3")) Then
                                        bExternalChanged = True
                                    End If
                                    If chkBoolean4.Checked <> CBool(rowExternal("Boolean4")) Then
                                        bExternalChanged = True
                                    End If
                                    If chkBoolean5.Checked <> CBool(rowExternal("Boolean5")) Then
                                        bExternalChanged = True
                                    End If
                                End If
                            End If
                        End If
                        ' The table is dropped only on the path where the query succeeded.
                        tblExternal = Nothing
                    End If
                End If
            End If
            ' Reached on every path without an exception, including when no comparison ran;
            ' bExternalChanged is then still False.
            Return bExternalChanged
        Catch ex As Exception
            ' An error is shown to the user and then treated as no change, so no scans are deleted
            ' because of a failed check.
            DisplayException(ex)
        End Try
        ' Only reached after the Catch, since the Try block always returns.
        Return False
    End Function

#End Region


End Class
