Option Strict Off
Option Explicit On
Partial Public Class FormOptions
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Lets the operator pick the stimulus file for slot 1, starting in an XML folder under My
	''' Documents and pre-selecting whatever path slot 1 already holds. The other seven browse
	''' handlers repeat these steps for their own text box, and all of them share OpenFileDialog1.
	''' </summary>
	Private Sub btnStimulusBrowse1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStimulusBrowse1.Click
		Dim sPath As String

		sPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
		' Adds a trailing backslash only when one is missing, so "...\Documents" and
		' "...\Documents\" both become "...\Documents\Dorrovel\XML Files".
		If Not (sPath.Substring(sPath.Length - 1) = "\") Then sPath = sPath & "\"
		OpenFileDialog1.InitialDirectory = sPath & "Dorrovel\XML Files"
		OpenFileDialog1.Filter = "Stimulus files (*.xml)|*.xml|All files (*.*)|*.*"
		' Seeding FileName with the current text makes the dialog open on the file already chosen
		' for this slot.
		OpenFileDialog1.FileName = txtStimulusPath1.Text
		' The text box changes only on OK, so cancelling keeps the old path.
		If OpenFileDialog1.ShowDialog(btnBrowse) = System.Windows.Forms.DialogResult.OK Then
			txtStimulusPath1.Text = OpenFileDialog1.FileName
		End If

	End Sub

	''' <summary>
	''' Same steps as slot 1, for txtStimulusPath2.
	''' </summary>
	Private Sub btnStimulusBrowse2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStimulusBrowse2.Click
		Dim sPath As String

		sPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
		If Not (sPath.Substring(sPath.Length - 1) = "\") Then sPath = sPath & "\"
		OpenFileDialog1.InitialDirectory = sPath & "Dorrovel\XML Files"
		OpenFileDialog1.Filter = "Stimulus files (*.xml)|*.xml|All files (*.*)|*.*"
		OpenFileDialog1.FileName = txtStimulusPath2.Text
		If OpenFileDialog1.ShowDialog(btnBrowse) = System.Windows.Forms.DialogResult.OK Then
			txtStimulusPath2.Text = OpenFileDialog1.FileName
		End If
	End Sub

	''' <summary>
	''' Same steps as slot 1, for txtStimulusPath3.
	''' </summary>
	Private Sub btnStimulusBrowse3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStimulusBrowse3.Click
		Dim sPath As String

		sPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
		If Not (sPath.Substring(sPath.Length - 1) = "\") Then sPath = sPath & "\"
		OpenFileDialog1.InitialDirectory = sPath & "Dorrovel\XML Files"
		OpenFileDialog1.Filter = "Stimulus files (*.xml)|*.xml|All files (*.*)|*.*"
		OpenFileDialog1.FileName = txtStimulusPath3.Text
		If OpenFileDialog1.ShowDialog(btnBrowse) = System.Windows.Forms.DialogResult.OK Then
			txtStimulusPath3.Text = OpenFileDialog1.FileName
		End If
	End Sub

	''' <summary>
	''' Same steps as slot 1, for txtStimulusPath4.
	''' </summary>
	Private Sub btnStimulusBrowse4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStimulusBrowse4.Click
		Dim sPath As String

		sPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
		If Not (sPath.Substring(sPath.Length - 1) = "\") Then sPath = sPath & "\"
		OpenFileDialog1.InitialDirectory = sPath & "Dorrovel\XML Files"
		OpenFileDialog1.Filter = "Stimulus files (*.xml)|*.xml|All files (*.*)|*.*"
		OpenFileDialog1.FileName = txtStimulusPath4.Text
		If OpenFileDialog1.ShowDialog(btnBrowse) = System.Windows.Forms.DialogResult.OK Then
			txtStimulusPath4.Text = OpenFileDialog1.FileName
		End If
	End Sub

	''' <summary>
	''' Same steps as slot 1, for txtStimulusPath5.
	''' </summary>
	Private Sub btnStimulusBrowse5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStimulusBrowse5.Click
		Dim sPath As String

		sPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
		If Not (sPath.Substring(sPath.Length - 1) = "\") Then sPath = sPath & "\"
		OpenFileDialog1.InitialDirectory = sPath & "Dorrovel\XML Files"
		OpenFileDialog1.Filter = "Stimulus files (*.xml)|*.xml|All files (*.*)|*.*"
		OpenFileDialog1.FileName = txtStimulusPath5.Text
		If OpenFileDialog1.ShowDialog(btnBrowse) = System.Windows.Forms.DialogResult.OK Then
			txtStimulusPath5.Text = OpenFileDialog1.FileName
		End If
	End Sub

	''' <summary>
	''' Same steps as slot 1, for txtStimulusPath6.
	''' </summary>
	Private Sub btnStimulusBrowse6_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStimulusBrowse6.Click
		Dim sPath As String

		sPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
		If Not (sPath.Substring(sPath.Length - 1) = "\") Then sPath = sPath & "\"
		OpenFileDialog1.InitialDirectory = sPath & "Dorrovel\XML Files"
		OpenFileDialog1.Filter = "Stimulus files (*.xml)|*.xml|All files (*.*)|*.*"
		OpenFileDialog1.FileName = txtStimulusPath6.Text
		If OpenFileDialog1.ShowDialog(btnBrowse) = System.Windows.Forms.DialogResult.OK Then
			txtStimulusPath6.Text = OpenFileDialog1.FileName
		End If
	End Sub

	''' <summary>
	''' Same steps as slot 1, for txtStimulusPath7.
	''' </summary>
	Private Sub btnStimulusBrowse7_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStimulusBrowse7.Click
		Dim sPath As String

		sPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
		If Not (sPath.Substring(sPath.Length - 1) = "\") Then sPath = sPath & "\"
		OpenFileDialog1.InitialDirectory = sPath & "Dorrovel\XML Files"
		OpenFileDialog1.Filter = "Stimulus files (*.xml)|*.xml|All files (*.*)|*.*"
		OpenFileDialog1.FileName = txtStimulusPath7.Text
		If OpenFileDialog1.ShowDialog(btnBrowse) = System.Windows.Forms.DialogResult.OK Then
			txtStimulusPath7.Text = OpenFileDialog1.FileName
		End If
	End Sub

	''' <summary>
	''' Same steps as slot 1, for txtStimulusPath8.
	''' </summary>
	Private Sub btnStimulusBrowse8_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStimulusBrowse8.Click
		Dim sPath As String

		sPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
		If Not (sPath.Substring(sPath.Length - 1) = "\") Then sPath = sPath & "\"
		OpenFileDialog1.InitialDirectory = sPath & "Dorrovel\XML Files"
		OpenFileDialog1.Filter = "Stimulus files (*.xml)|*.xml|All files (*.*)|*.*"
		OpenFileDialog1.FileName = txtStimulusPath8.Text
		If OpenFileDialog1.ShowDialog(btnBrowse) = System.Windows.Forms.DialogResult.OK Then
			txtStimulusPath8.Text = OpenFileDialog1.FileName
		End If
	End Sub

	''' <summary>
	''' Opens the instructions editor for slot 1 with both of that slot's instruction controls, so
	''' the shared routine can update whichever one it edits.
	''' </summary>
	Private Sub btnStimulusInstructions1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStimulusInstructions1.Click

		Try
			' Both arguments are properties passed ByRef, so Visual Basic copies each one into a
			' temporary and assigns it back after the call returns; that write-back is how the
			' edited RTF reaches the slot's control. Any failure in reading the defaults before
			' the inner Try is caught here instead.
			DisplayStimulusInstrucitons(rtbStimulusInstructions1.Rtf, recStimulusInstructions1.Document.RtfText)
		Catch ex As Exception
			DisplayException(ex)
		End Try

	End Sub

	''' <summary>
	''' Shows the FormStimulusInstructions dialog for one slot and edits exactly one of the two RTF
	''' strings it receives. A general-defaults flag chooses between the DevExpress editor and the
	''' plain RichTextBox, and the other string passes through unchanged. Each slot's button handler
	''' calls this routine with its own pair of controls.
	''' </summary>
	Private Sub DisplayStimulusInstrucitons(ByRef sOldInstructions As String, ByRef sNewInstructions As String)
		Dim dlg As New FormStimulusInstructions
		Dim sToken() As String

		' The defaults are fetched and split on tabs before the Try, so an error here goes to the
		' calling handler's Catch.
		sToken = Split(g_Defaults.GetGeneralDefaults(), vbTab)
		Try
			' The length check guards index 23, so a defaults string with fewer than 24 fields
			' always falls to the RichTextBox branch. For example, with 24 or more fields and
			' field 23 equal to "True", the DevExpress editor is used; with 20 fields, the plain
			' editor is used.
			If sToken.Length >= 24 AndAlso sToken(23) = "True" Then
				dlg.recInstructions.Document.RtfText = sNewInstructions
				dlg.ShowDialog()

				' Only OK copies the edited text back; on Cancel the ByRef value keeps what the
				' caller passed in, so the write-back leaves the control unchanged.
				If dlg.DialogResult = Windows.Forms.DialogResult.OK Then
					sNewInstructions = dlg.recInstructions.Document.RtfText
				End If
			Else
				dlg.rtbInstructions.Rtf = sOldInstructions
				dlg.ShowDialog()

				If dlg.DialogResult = Windows.Forms.DialogResult.OK Then
					sOldInstructions = dlg.rtbInstructions.Rtf
				End If
			End If
			' The dialog is disposed here because ShowDialog does not dispose the form it shows.
			dlg.Dispose()
		Catch ex As Exception
			ModGlobal.DisplayException(ex)
		End Try

	End Sub

	''' <summary>
	''' Slot 2 version of the slot 1 handler.
	''' </summary>
	Private Sub btnStimulusInstructions2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStimulusInstructions2.Click

		Try
			DisplayStimulusInstrucitons(rtbStimulusInstructions2.Rtf, recStimulusInstructions2.Document.RtfText)
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub

	''' <summary>
	''' Slot 3 version of the slot 1 handler.
	''' </summary>
	Private Sub btnStimulusInstructions3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStimulusInstructions3.Click

		Try
			DisplayStimulusInstrucitons(rtbStimulusInstructions3.Rtf, recStimulusInstructions3.Document.RtfText)
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub

	''' <summary>
	''' Slot 4 version of the slot 1 handler.
	''' </summary>
	Private Sub btnStimulusInstructions4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStimulusInstructions4.Click

		Try
			DisplayStimulusInstrucitons(rtbStimulusInstructions4.Rtf, recStimulusInstructions4.Document.RtfText)
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub

	''' <summary>
	''' Slot 5 version of the slot 1 handler.
	''' </summary>
	Private Sub btnStimulusInstructions5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStimulusInstructions5.Click

		Try
			DisplayStimulusInstrucitons(rtbStimulusInstructions5.Rtf, recStimulusInstructions5.Document.RtfText)
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub

	''' <summary>
	''' Slot 6 version of the slot 1 handler.
	''' </summary>
	Private Sub btnStimulusInstructions6_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStimulusInstructions6.Click

		Try
			DisplayStimulusInstrucitons(rtbStimulusInstructions6.Rtf, recStimulusInstructions6.Document.RtfText)
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub

	''' <summary>
	''' Slot 7 version of the slot 1 handler.
	''' </summary>
	Private Sub btnStimulusInstructions7_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStimulusInstructions7.Click

		Try
			DisplayStimulusInstrucitons(rtbStimulusInstructions7.Rtf, recStimulusInstructions7.Document.RtfText)
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub

	''' <summary>
	''' Slot 8 version of the slot 1 handler.
	''' </summary>
	Private Sub btnStimulusInstructions8_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStimulusInstructions8.Click

		Try
			DisplayStimulusInstrucitons(rtbStimulusInstructions8.Rtf, recStimulusInstructions8.Document.RtfText)
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub

	''' <summary>
	''' Starts the stimulus tool through g_Dorrovel.DoShellCmd; the path is built from
	''' Application.StartupPath, so Stimulus.exe is expected in the same folder as the running
	''' program.
	''' </summary>
	Private Sub btnStimulusApplication_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStimulusApplication.Click

		Try
			g_Dorrovel.DoShellCmd(Application.StartupPath & "\Stimulus.exe")
		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub

	''' <summary>
	''' Checking one grid box clears the other, so at most one is on; unchecking never checks the
	''' other, so both may be off. The cleared box raises its own handler, but that handler does
	''' nothing when its box is unchecked, so the two handlers cannot loop.
	''' </summary>
	Private Sub chkGridOnGridTab_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkGridOnGridTab.CheckedChanged
		If chkGridOnGridTab.Checked Then chkGridOnImageTab.Checked = False
	End Sub

	''' <summary>
	''' Mirror of the handler above, for chkGridOnImageTab.
	''' </summary>
	Private Sub chkGridOnImageTab_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkGridOnImageTab.CheckedChanged
		If chkGridOnImageTab.Checked Then chkGridOnGridTab.Checked = False
	End Sub
	''' <summary>
	''' Shows the probe-tip warning only while the hardware tab is the selected tab, so index
	''' changes made while any other tab is showing raise no message.
	''' </summary>
	Private Sub cboHardwareMinimumSpacing_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboHardwareMinimumSpacing.SelectedIndexChanged
		If TabControl1.SelectedTab.Name = tabHardware.Name Then DisplayMessage("Changing the Minimum Spacing requires changing the probe tips and holders. Failure to do so may result in probe damage. Make sure to do a Camera Offset after changing the probes.", vbOKOnly, "OPtions Minimum Spacing", False)
	End Sub

	''' <summary>
	''' Checking the tracker box clears all four external boxes. Together with the four handlers
	''' below, this keeps at most one sequence source checked and allows none. Each cleared box
	''' raises its own handler, which returns without action because its state is Unchecked.
	''' </summary>
	Private Sub chkSequenceTrackerEnable_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkSequenceTrackerEnable.CheckedChanged
		If chkSequenceTrackerEnable.CheckState = CheckState.Checked Then
			chkSequenceExternal1Enable.CheckState = CheckState.Unchecked
			chkSequenceExternal2Enable.CheckState = CheckState.Unchecked
			chkSequenceExternal3Enable.CheckState = CheckState.Unchecked
			chkSequenceExternal4Enable.CheckState = CheckState.Unchecked
		End If
	End Sub

	''' <summary>
	''' Checking external 1 clears the tracker box and the other three external boxes.
	''' </summary>
	Private Sub chkSequenceExternal1Enable_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkSequenceExternal1Enable.CheckedChanged
		If chkSequenceExternal1Enable.CheckState = CheckState.Checked Then
			chkSequenceTrackerEnable.CheckState = CheckState.Unchecked
			chkSequenceExternal2Enable.CheckState = CheckState.Unchecked
			chkSequenceExternal3Enable.CheckState = CheckState.Unchecked
			chkSequenceExternal4Enable.CheckState = CheckState.Unchecked
		End If
	End Sub

	''' <summary>
	''' Checking external 2 clears the tracker box and the other external boxes.
	''' </summary>
	Private Sub chkSequenceExternal2Enable_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkSequenceExternal2Enable.CheckedChanged
		If chkSequenceExternal2Enable.CheckState = CheckState.Checked Then
			chkSequenceTrackerEnable.CheckState = CheckState.Unchecked
			chkSequenceExternal1Enable.CheckState = CheckState.Unchecked
			chkSequenceExternal3Enable.CheckState = CheckState.Unchecked
			chkSequenceExternal4Enable.CheckState = CheckState.Unchecked
		End If
	End Sub

	''' <summary>
	''' Checking external 3 clears the tracker box and the other external boxes.
	''' </summary>
	Private Sub chkSequenceExternal3Enable_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkSequenceExternal3Enable.CheckedChanged
		If chkSequenceExternal3Enable.CheckState = CheckState.Checked Then
			chkSequenceTrackerEnable.CheckState = CheckState.Unchecked
			chkSequenceExternal1Enable.CheckState = CheckState.Unchecked
			chkSequenceExternal2Enable.CheckState = CheckState.Unchecked
			chkSequenceExternal4Enable.CheckState = CheckState.Unchecked
		End If
	End Sub
	''' <summary>
	''' Checking external 4 clears the tracker box and the other external boxes.
	''' </summary>
	Private Sub chkSequenceExternal4Enable_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkSequenceExternal4Enable.CheckedChanged
		If chkSequenceExternal4Enable.CheckState = CheckState.Checked Then
			chkSequenceTrackerEnable.CheckState = CheckState.Unchecked
			chkSequenceExternal1Enable.CheckState = CheckState.Unchecked
			chkSequenceExternal2Enable.CheckState = CheckState.Unchecked
			chkSequenceExternal3Enable.CheckState = CheckState.Unchecked
		End If
	End Sub

	''' <summary>
	''' Selecting frame grabber index 4 forces the lens list to index 3; every other selection
	''' leaves the lens choice alone.
	''' </summary>
	Private Sub cboFrameGrabber_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboFrameGrabber.SelectedIndexChanged
		If cboFrameGrabber.SelectedIndex = 4 Then cboDH2Lens.SelectedIndex = 3
	End Sub

	''' <summary>
	''' Handles Click rather than CheckedChanged, so the save-and-restart notice appears when the
	''' operator clicks the box, and setting Checked in code does not show it.
	''' </summary>
	Private Sub chkNewInstructions_Click(ByVal sender As Object, ByVal e As EventArgs) Handles chkNewInstructions.Click
		DisplayMessage("Changing this setting requires clicking Save (Permanent) and then restarting workstation", MsgBoxStyle.OkOnly, "Mew Instructions", True)
	End Sub

End Class
