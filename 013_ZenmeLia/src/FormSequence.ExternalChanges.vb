Option Strict Off
Option Explicit On
Partial Public Class FormSequence
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handlers of this signature receive the SeqId of the sequence whose data changed.
    ''' </summary>
    Public Delegate Sub SequenceDataChangedEventHandler(ByVal SeqId As Long)
    ''' <summary>
    ''' Handlers of this signature take no arguments, so the handler must already know which
    ''' sequence the signature deletion concerns.
    ''' </summary>
    Public Delegate Sub SequenceDelSignatureEventHandler()

    ''' <summary>
    ''' Returns True when any external-device control on a monitored channel differs from the row
    ''' saved in SequenceExternals for the current sequence. A channel is compared only when its tab
    ''' is present and GetSequenceDeleteScansOnChange returns True for its number. Each channel is
    ''' checked the same way. Any single mismatch makes the result True, and later matches never
    ''' reset it.
    ''' </summary>
    Private Function CheckForExternalChanges() As Boolean

        ' Starts False, so a channel that is skipped, has no saved row or whose query fails adds
        ' no change to the result.
        Dim bChanged As Boolean = False

        Dim rec As DataRow = Nothing
        Dim DT As DataTable = Nothing

        Try
            ' With no g_External object no channel can be monitored, and the method returns False
            ' without querying.
            If g_External Is Nothing = False Then
                Dim Sql As String
                ' Channel 1 is compared only if tabExternal1 is still in TabPages and channel 1
                ' asks for scans to be deleted on change. A removed tab or a False flag skips the
                ' whole block.
                If TabControl1.TabPages.Contains(tabExternal1) And g_External.GetSequenceDeleteScansOnChange(1) = True Then
                    ' The saved settings are keyed by the sequence id from g_Sequence plus the
                    ' external number, so the query targets one channel's record.
                    Sql = "SELECT * FROM SequenceExternals WHERE " & _
                     "SeqId = " & g_Sequence.GetId & " " & _
                     "AND ExternalNumber = 1"
                    DT = New DataTable
                    ' The comparison runs only when ExecuteQuery reports True. A False result is
                    ' treated as "no change" for this channel rather than as an error.
                    If g_SeqExternal.ExecuteQuery(Sql, DT) = True Then
                        If DT Is Nothing = False AndAlso DT.Rows.Count > 0 Then
                            ' Only the first returned row is compared. With no rows the channel
                            ' counts as unchanged, so a sequence that has never saved external
                            ' settings never reports a change here.
                            rec = DT.Rows(0)
                            If rec Is Nothing = False Then
                                ' Combo boxes are compared by their displayed Text against the
                                ' stored string. Example: cboE1Setting0 shows "Low" while Setting0
                                ' holds "High", so bChanged becomes True.
                                If (cboE1Setting0.Text = ConvertToString(rec.Item("Setting0"))) = False Then bChanged = True
                                If (cboE1Setting1.Text = ConvertToString(rec.Item("Setting1"))) = False Then bChanged = True
                                If (cboE1Setting2.Text = ConvertToString(rec.Item("Setting2"))) = False Then bChanged = True
                                If (cboE1Setting3.Text = ConvertToString(rec.Item("Setting3"))) = False Then bChanged = True
                                If (cboE1Setting4.Text = ConvertToString(rec.Item("Setting4"))) = False Then bChanged = True
                                If (cboE1Setting5.Text = ConvertToString(rec.Item("Setting5"))) = False Then bChanged = True

                                ' The six free-text boxes map one-to-one onto columns Text0 to
                                ' Text5 and use the same string comparison as the combo boxes.
                                If (txtE1Text0.Text = ConvertToString(rec.Item("Text0"))) = False Then bChanged = True
                                If (txtE1Text1.Text = ConvertToString(rec.Item("Text1"))) = False Then bChanged = True
                                If (txtE1Text2.Text = ConvertToString(rec.Item("Text2"))) = False Then bChanged = True
                                If (txtE1Text3.Text = ConvertToString(rec.Item("Text3"))) = False Then bChanged = True
                                If (txtE1Text4.Text = ConvertToString(rec.Item("Text4"))) = False Then bChanged = True
                                If (txtE1Text5.Text = ConvertToString(rec.Item("Text5"))) = False Then bChanged = True

                                ' Check boxes are compared to the stored value after CBool. If a
                                ' Boolean column cannot be converted, CBool throws, and the Catch
                                ' below reports the exception and makes the whole method return
                                ' False.
                                If (chkE1Boolean0.Checked = CBool(rec.Item("Boolean0"))) = False Then bChanged = True
                                If (chkE1Boolean1.Checked = CBool(rec.Item("Boolean1"))) = False Then bChanged = True
                                If (chkE1Boolean2.Checked = CBool(rec.Item("Boolean2"))) = False Then bChanged = True
                                If (chkE1Boolean3.Checked = CBool(rec.Item("Boolean3"))) = False Then bChanged = True
                                If (chkE1Boolean4.Checked = CBool(rec.Item("Boolean4"))) = False Then bChanged = True
                                If (chkE1Boolean5.Checked = CBool(rec.Item("Boolean5"))) = False Then bChanged = True
                            End If
                        End If
                    End If
                    ' The table is dropped so the next channel starts from a fresh DataTable
                    ' instead of reusing this one's rows.
                    DT = Nothing
                End If
                ' Channel 2 follows the same rules as channel 1, using tabExternal2,
                ' ExternalNumber 2 and the E2 controls.
                If TabControl1.TabPages.Contains(tabExternal2) And g_External.GetSequenceDeleteScansOnChange(2) = True Then
                    Sql = "SELECT * FROM SequenceExternals WHERE " & _
                     "SeqId = " & g_Sequence.GetId & " " & _
                     "AND ExternalNumber = 2"
                    DT = New DataTable
                    If g_SeqExternal.ExecuteQuery(Sql, DT) = True Then
                        If DT Is Nothing = False AndAlso DT.Rows.Count > 0 Then
                            rec = DT.Rows(0)
                            If rec Is Nothing = False Then
                                ' These are the E2 combo boxes compared against Setting0 to
                                ' Setting5 of the channel 2 row.
                                If (cboE2Setting0.Text = ConvertToString(rec.Item("Setting0"))) = False Then bChanged = True
                                If (cboE2Setting1.Text = ConvertToString(rec.Item("Setting1"))) = False Then bChanged = True
                                If (cboE2Setting2.Text = ConvertToString(rec.Item("Setting2"))) = False Then bChanged = True
                                If (cboE2Setting3.Text = ConvertToString(rec.Item("Setting3"))) = False Then bChanged = True
                                If (cboE2Setting4.Text = ConvertToString(rec.Item("Setting4"))) = False Then bChanged = True
                                If (cboE2Setting5.Text = ConvertToString(rec.Item("Setting5"))) = False Then bChanged = True

                                If (txtE2Text0.Text = ConvertToString(rec.Item("Text0"))) = False Then bChanged = True
                                If (txtE2Text1.Text = ConvertToString(rec.Item("Text1"))) = False Then bChanged = True
                                If (txtE2Text2.Text = ConvertToString(rec.Item("Text2"))) = False Then bChanged = True
                                If (txtE2Text3.Text = ConvertToString(rec.Item("Text3"))) = False Then bChanged = True
                                If (txtE2Text4.Text = ConvertToString(rec.Item("Text4"))) = False Then bChanged = True
                                If (txtE2Text5.Text = ConvertToString(rec.Item("Text5"))) = False Then bChanged = True

                                ' These are the E2 check boxes compared against Boolean0 to
                                ' Boolean5. A value CBool cannot convert ends the method through
                                ' the Catch.
                                If (chkE2Boolean0.Checked = CBool(rec.Item("Boolean0"))) = False Then bChanged = True
                                If (chkE2Boolean1.Checked = CBool(rec.Item("Boolean1"))) = False Then bChanged = True
                                If (chkE2Boolean2.Checked = CBool(rec.Item("Boolean2"))) = False Then bChanged = True
                                If (chkE2Boolean3.Checked = CBool(rec.Item("Boolean3"))) = False Then bChanged = True
                                If (chkE2Boolean4.Checked = CBool(rec.Item("Boolean4"))) = False Then bChanged = True
                                If (chkE2Boolean5.Checked = CBool(rec.Item("Boolean5"))) = False Then bChanged = True
                            End If
                        End If
                    End If
                    DT = Nothing
                End If
                ' Channel 3 follows the same rules, using tabExternal3, ExternalNumber 3 and the
                ' E3 controls.
                If TabControl1.TabPages.Contains(tabExternal3) And g_External.GetSequenceDeleteScansOnChange(3) = True Then
                    Sql = "SELECT * FROM SequenceExternals WHERE " & _
                     "SeqId = " & g_Sequence.GetId & " " & _
                     "AND ExternalNumber = 3"
                    DT = New DataTable
                    If g_SeqExternal.ExecuteQuery(Sql, DT) = True Then
                        If DT Is Nothing = False AndAlso DT.Rows.Count > 0 Then
                            rec = DT.Rows(0)
                            If rec Is Nothing = False Then
                                ' These are the E3 combo boxes compared by Text against the saved
                                ' Setting columns.
                                If (cboE3Setting0.Text = ConvertToString(rec.Item("Setting0"))) = False Then bChanged = True
                                If (cboE3Setting1.Text = ConvertToString(rec.Item("Setting1"))) = False Then bChanged = True
                                If (cboE3Setting2.Text = ConvertToString(rec.Item("Setting2"))) = False Then bChanged = True
                                If (cboE3Setting3.Text = ConvertToString(rec.Item("Setting3"))) = False Then bChanged = True
                                If (cboE3Setting4.Text = ConvertToString(rec.Item("Setting4"))) = False Then bChanged = True
                                If (cboE3Setting5.Text = ConvertToString(rec.Item("Setting5"))) = False Then bChanged = True

                                If (txtE3Text0.Text = ConvertToString(rec.Item("Text0"))) = False Then bChanged = True
                                If (txtE3Text1.Text = ConvertToString(rec.Item("Text1"))) = False Then bChanged = True
                                If (txtE3Text2.Text = ConvertToString(rec.Item("Text2"))) = False Then bChanged = True
                                If (txtE3Text3.Text = ConvertToString(rec.Item("Text3"))) = False Then bChanged = True
                                If (txtE3Text4.Text = ConvertToString(rec.Item("Text4"))) = False Then bChanged = True
                                If (txtE3Text5.Text = ConvertToString(rec.Item("Text5"))) = False Then bChanged = True

                                ' These are the E3 check boxes compared against the saved Boolean
                                ' columns.
                                If (chkE3Boolean0.Checked = CBool(rec.Item("Boolean0"))) = False Then bChanged = True
                                If (chkE3Boolean1.Checked = CBool(rec.Item("Boolean1"))) = False Then bChanged = True
                                If (chkE3Boolean2.Checked = CBool(rec.Item("Boolean2"))) = False Then bChanged = True
                                If (chkE3Boolean3.Checked = CBool(rec.Item("Boolean3"))) = False Then bChanged = True
                                If (chkE3Boolean4.Checked = CBool(rec.Item("Boolean4"))) = False Then bChanged = True
                                If (chkE3Boolean5.Checked = CBool(rec.Item("Boolean5"))) = False Then bChanged = True
                            End If
                        End If
                    End If
                    DT = Nothing
                End If
                ' Channel 4 is the last monitored channel and uses tabExternal4, ExternalNumber 4
                ' and the E4 controls.
                If TabControl1.TabPages.Contains(tabExternal4) And g_External.GetSequenceDeleteScansOnChange(4) = True Then
                    Sql = "SELECT * FROM SequenceExternals WHERE " & _
                     "SeqId = " & g_Sequence.GetId & " " & _
                     "AND ExternalNumber = 4"
                    DT = New DataTable
                    If g_SeqExternal.ExecuteQuery(Sql, DT) = True Then
                        If DT Is Nothing = False AndAlso DT.Rows.Count > 0 Then
                            rec = DT.Rows(0)
                            If rec Is Nothing = False Then
                                ' These are the E4 combo boxes compared by Text against the saved
                                ' Setting columns.
                                If (cboE4Setting0.Text = ConvertToString(rec.Item("Setting0"))) = False Then bChanged = True
                                If (cboE4Setting1.Text = ConvertToString(rec.Item("Setting1"))) = False Then bChanged = True
                                If (cboE4Setting2.Text = ConvertToString(rec.Item("Setting2"))) = False Then bChanged = True
                                If (cboE4Setting3.Text = ConvertToString(rec.Item("Setting3"))) = False Then bChanged = True
                                If (cboE4Setting4.Text = ConvertToString(rec.Item("Setting4"))) = False Then bChanged = True
                                If (cboE4Setting5.Text = ConvertToString(rec.Item("Setting5"))) = False Then bChanged = True

                                If (txtE4Text0.Text = ConvertToString(rec.Item("Text0"))) = False Then bChanged = True
                                If (txtE4Text1.Text = ConvertToString(rec.Item("Text1"))) = False Then bChanged = True
                                If (txtE4Text2.Text = ConvertToString(rec.Item("Text2"))) = False Then bChanged = True
                                If (txtE4Text3.Text = ConvertToString(rec.Item("Text3"))) = False Then bChanged = True
                                If (txtE4Text4.Text = ConvertToString(rec.Item("Text4"))) = False Then bChanged = True
                                If (txtE4Text5.Text = ConvertToString(rec.Item("Text5"))) = False Then bChanged = True

                                ' These are the E4 check boxes compared against the saved Boolean
                                ' columns.
                                If (chkE4Boolean0.Checked = CBool(rec.Item("Boolean0"))) = False Then bChanged = True
                                If (chkE4Boolean1.Checked = CBool(rec.Item("Boolean1"))) = False Then bChanged = True
                                If (chkE4Boolean2.Checked = CBool(rec.Item("Boolean2"))) = False Then bChanged = True
                                If (chkE4Boolean3.Checked = CBool(rec.Item("Boolean3"))) = False Then bChanged = True
                                If (chkE4Boolean4.Checked = CBool(rec.Item("Boolean4"))) = False Then bChanged = True
                                If (chkE4Boolean5.Checked = CBool(rec.Item("Boolean5"))) = False Then bChanged = True
                            End If
                        End If
                    End If
                End If
                ' This reset runs after the channel 4 block whether or not that block ran.
                DT = Nothing
            End If
            ' The result is True if at least one field on any monitored channel differed. Example:
            ' channel 1 matches exactly and channel 3 has one changed text box, so the result is
            ' True.
            Return bChanged
        Catch ex As Exception
            ' Any exception raised during the queries or comparisons is shown to the user here.
            DisplayException(ex)
            ' After an exception the method reports "no change", so a caller that acts on True
            ' does nothing.
            Return False
        End Try
    End Function
	''' <summary>
	''' Launches Stimulus.exe from the application's startup folder, passing txtStimulusPath2's text
	''' after a space as the command line argument. Example: a startup folder of X and the text
	''' s.stm gives "X\Stimulus.exe s.stm".
	''' </summary>
	Private Sub btnSetup2_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSetup2.Click
        Try
            ' The full command string is handed to g_Dorrovel.DoShellCmd, and any exception it
            ' raises is shown rather than propagated.
            g_Dorrovel.DoShellCmd(System.Windows.Forms.Application.StartupPath & "\Stimulus.exe " & txtStimulusPath2.Text)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
	''' <summary>
	''' This is the same launch as setup 2, but it takes the argument from txtStimulusPath3.
	''' </summary>
	Private Sub btnSetup3_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSetup3.Click
        Try
            g_Dorrovel.DoShellCmd(System.Windows.Forms.Application.StartupPath & "\Stimulus.exe " & txtStimulusPath3.Text)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
	''' <summary>
	''' This is the same launch, with the argument taken from txtStimulusPath4.
	''' </summary>
	Private Sub btnSetup4_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSetup4.Click
        Try
            g_Dorrovel.DoShellCmd(System.Windows.Forms.Application.StartupPath & "\Stimulus.exe " & txtStimulusPath4.Text)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
	''' <summary>
	''' This is the same launch, with the argument taken from txtStimulusPath5.
	''' </summary>
	Private Sub btnSetup5_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSetup5.Click
        Try
            g_Dorrovel.DoShellCmd(System.Windows.Forms.Application.StartupPath & "\Stimulus.exe " & txtStimulusPath5.Text)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
	''' <summary>
	''' This is the same launch, with the argument taken from txtStimulusPath6.
	''' </summary>
	Private Sub btnSetup6_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSetup6.Click
        Try
            g_Dorrovel.DoShellCmd(System.Windows.Forms.Application.StartupPath & "\Stimulus.exe " & txtStimulusPath6.Text)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
	''' <summary>
	''' This is the same launch, with the argument taken from txtStimulusPath7.
	''' </summary>
	Private Sub btnSetup7_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSetup7.Click
        Try
            g_Dorrovel.DoShellCmd(System.Windows.Forms.Application.StartupPath & "\Stimulus.exe " & txtStimulusPath7.Text)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
	''' <summary>
	''' This is the same launch, with the argument taken from txtStimulusPath8.
	''' </summary>
	Private Sub btnSetup8_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSetup8.Click
        Try
            g_Dorrovel.DoShellCmd(System.Windows.Forms.Application.StartupPath & "\Stimulus.exe " & txtStimulusPath8.Text)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
	''' <summary>
	''' Keeps the tracker and the four externals mutually exclusive: checking external 1 clears the
	''' other four boxes. Unchecking those boxes raises their own CheckStateChanged handlers, but
	''' those handlers act only on Checked, so there is no cascade back.
	''' </summary>
	Private Sub chkExternal1_CheckStateChanged(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkExternal1.CheckStateChanged
        ' The Visible test means a box checked while hidden, including before its parent is shown
        ' (WinForms reports Visible as False then), leaves the other boxes untouched. Setting
        ' states in code during setup therefore does not clear the others.
        If chkExternal1.CheckState = System.Windows.Forms.CheckState.Checked And chkExternal1.Visible = True Then
            chkTracker.CheckState = System.Windows.Forms.CheckState.Unchecked
            chkExternal2.CheckState = System.Windows.Forms.CheckState.Unchecked
            chkExternal3.CheckState = System.Windows.Forms.CheckState.Unchecked
            chkExternal4.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
    End Sub
	''' <summary>
	''' This is the same exclusion rule, triggered by external 2. It clears the tracker and
	''' externals 1, 3 and 4.
	''' </summary>
	Private Sub chkExternal2_CheckStateChanged(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkExternal2.CheckStateChanged
        If chkExternal2.CheckState = System.Windows.Forms.CheckState.Checked And chkExternal2.Visible = True Then
            chkTracker.CheckState = System.Windows.Forms.CheckState.Unchecked
            chkExternal1.CheckState = System.Windows.Forms.CheckState.Unchecked
            chkExternal3.CheckState = System.Windows.Forms.CheckState.Unchecked
            chkExternal4.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
    End Sub
	''' <summary>
	''' This is the same exclusion rule, triggered by external 3. It clears the tracker and
	''' externals 1, 2 and 4.
	''' </summary>
	Private Sub chkExternal3_CheckStateChanged(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkExternal3.CheckStateChanged
        If chkExternal3.CheckState = System.Windows.Forms.CheckState.Checked And chkExternal3.Visible = True Then
            chkTracker.CheckState = System.Windows.Forms.CheckState.Unchecked
            chkExternal1.CheckState = System.Windows.Forms.CheckState.Unchecked
            chkExternal2.CheckState = System.Windows.Forms.CheckState.Unchecked
            chkExternal4.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
    End Sub
	''' <summary>
	''' This is the same exclusion rule, triggered by external 4. It clears the tracker and
	''' externals 1 to 3.
	''' </summary>
	Private Sub chkExternal4_CheckStateChanged(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkExternal4.CheckStateChanged
        If chkExternal4.CheckState = System.Windows.Forms.CheckState.Checked And chkExternal4.Visible = True Then
            chkTracker.CheckState = System.Windows.Forms.CheckState.Unchecked
            chkExternal1.CheckState = System.Windows.Forms.CheckState.Unchecked
            chkExternal2.CheckState = System.Windows.Forms.CheckState.Unchecked
            chkExternal3.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
    End Sub
	''' <summary>
	''' Checking the visible tracker box clears all four external boxes, so at most one of the five
	''' options stays checked through user interaction.
	''' </summary>
	Private Sub chkTracker_CheckStateChanged(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkTracker.CheckStateChanged
        If chkTracker.CheckState = System.Windows.Forms.CheckState.Checked And chkTracker.Visible = True Then
            chkExternal1.CheckState = System.Windows.Forms.CheckState.Unchecked
            chkExternal2.CheckState = System.Windows.Forms.CheckState.Unchecked
            chkExternal3.CheckState = System.Windows.Forms.CheckState.Unchecked
            chkExternal4.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
    End Sub
	''' <summary>
	''' Loads a rich-text instructions file into rtbInstructions through LoadRTFFile, which also
	''' receives recInstructions and the shared OpenFileDialog1. Any exception from the load is
	''' displayed instead of propagating.
	''' </summary>
	Private Sub btnInstructionsFileLoad_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnInstructionsFileLoad.Click
        Try
            Call LoadRTFFile(rtbInstructions, recInstructions, OpenFileDialog1)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
	''' <summary>
	''' Shows the instructions load button only while the first tab page (index 0) is selected. The
	''' visibility is recomputed only when this Click handler runs, so a selection change that
	''' raises no Click leaves the button as it was.
	''' </summary>
	Private Sub TabControl1_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles TabControl1.Click
        ' Index 0 is the first page in TabPages order, whichever page that currently is.
        If TabControl1.SelectedIndex = 0 Then
            btnInstructionsFileLoad.Visible = True
        Else
            btnInstructionsFileLoad.Visible = False
        End If
    End Sub
End Class
