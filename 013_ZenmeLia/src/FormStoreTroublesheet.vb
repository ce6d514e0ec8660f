''' <summary>
''' Partial class joined with the designer layout. Load fills the fields from the current sequence
''' and scan rows, Browse picks a path, and Store ASCII appends one record and then closes the
''' dialog.
''' </summary>
Public Class FormStoreTroublesheet

	''' <summary>
	''' Scan row captured in Load. Store ASCII reads its SerialNumber, Operator, ScanDateTime,
	''' SequenceScanId and CompScanId columns, so Load must have filled it before a store.
	''' </summary>
	Private m_drScan As DataRow

	Private Sub btnStoreASCII_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStoreASCII.Click
		Dim sw As IO.StreamWriter = Nothing
		Dim fs As IO.FileStream = Nothing
		Dim fileName As String

		Try

            ' An empty path only shows a message and leaves the dialog open, so the operator can
            ' type a path or browse for one.
            If txtFilePath.Text <> "" Then

                ' Append the troublesheet to the specified file.
                fileName = txtFilePath.Text
                ' FileMode.Append creates the file if it is missing and writes after any existing
                ' content, so earlier records are kept.
                fs = New IO.FileStream(fileName, IO.FileMode.Append)
                sw = New IO.StreamWriter(fs)

                ' Move the file pointer to the end of the file.
                sw.BaseStream.Seek(0, IO.SeekOrigin.End)

                ' Store the troublesheet details.
                g_Dorrovel.Cursor = Cursors.WaitCursor
                ' Level, problems, solutions and the pass option are taken from the controls as
                ' the operator edited them. The other arguments come from the scan row captured at
                ' load time.
                Call StoreASCII(sw, cboStoreLevel.Text, _
                    txtProblems.Text, txtSolutions.Text, _
                    ConvertToString(m_drScan.Item("SerialNumber")), _
                    ConvertToString(m_drScan.Item("Operator")), _
                    ConvertToDate(m_drScan.Item("ScanDateTime")), _
                    chkStorePassed.Checked, _
                    ConvertToString(m_drScan.Item("SequenceScanId")), _
                    ConvertToString(m_drScan.Item("CompScanId")))

                ' Close the file.
                sw.Close()
                sw = Nothing

                fs.Close()
                fs = Nothing

                ' Close the form.
                Me.Close()

            Else
                Call DisplayMessage("Please provide a ASCII file path.", MsgBoxStyle.Information, "Store ASCII", False)
            End If

		Catch ex As Exception
			' Any failure, such as an unwritable path, is reported here. Me.Close is skipped, so
			' the dialog stays open for another try.
			DisplayException(ex)

		Finally
			' Runs on every exit path, including the empty-path message, so the cursor is always
			' put back to the default.
			g_Dorrovel.Cursor = Cursors.Default
			If sw IsNot Nothing Then sw.Close()
			If fs IsNot Nothing Then fs.Close()
		End Try
	End Sub

	''' <summary>
	''' The designer hides this button, so this handler can only be reached if it is made visible.
	''' </summary>
	Private Sub btnStoreXML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStoreXML.Click
		Dim results As DialogResult
		Dim location As Point

		Try

			' Set the filer to target XML files.
			SaveFileDialog.Filter = "XML files (*.xml)|*.xml|All files (*.*)|*.*"

			' Set the default file name to match our exension. Otherwise the default XML won't show up.
			SaveFileDialog.FileName = "*.xml"

			'Need to set overwriteprompt to false
			SaveFileDialog.OverwritePrompt = False

			'Get the cursor location
			location = New Point(Cursor.Position.X, Cursor.Position.Y)

			' Display the file dialog and wait for a response.
			results = SaveFileDialog.ShowDialog(btnBrowse)
			If results = Windows.Forms.DialogResult.OK Then
			End If

		Catch ex As Exception
			DisplayException(ex)
		End Try

	End Sub

	Private Sub FormStoreTroublesheet_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Dim drSeq As DataRow = Nothing

		Try
			' Get the currently active sequence and scan.
			g_Sequence.GetCurrentDataRow(drSeq)
			g_Scan.GetCurrentDataRow(m_drScan)

			' Set the serial number.
			txtSerialNumber.Text = ConvertToString(m_drScan.Item("SerialNumber"))

			' Set the store level.
			cboStoreLevel.Items.AddRange(AutoStoreLevel)
			' Sequence is a fallback shown until the sequence's AutoStoreLevel overwrites it. If
			' reading the sequence row throws first, the fallback stays.
			cboStoreLevel.Text = "Sequence"

			' Set the default filename.
			txtFilePath.Text = ConvertToString(drSeq.Item("AutoStoreFile"))

			' Set the default store level.
			cboStoreLevel.Text = ConvertToString(drSeq.Item("AutoStoreLevel"))

			' Set the default store passed.
			chkStorePassed.Checked = ConvertToBoolean(drSeq.Item("AutoStorePassed"))

			' Release the references.
			drSeq = Nothing

		Catch ex As Exception
			DisplayException(ex)
		End Try
	End Sub

	Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click

		Try
			' Filter to ASCII files.
			SaveFileDialog.Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"

			' Set the default file name to match our extension.
			If txtFilePath.Text <> "" Then
				' Reusing the current path opens the dialog on that file, so Browse adjusts an
				' existing choice instead of starting over.
				SaveFileDialog.FileName = txtFilePath.Text
			Else
				' The wildcard name, together with the txt filter, makes the dialog list text
				' files when no path is set yet.
				SaveFileDialog.FileName = "*.txt"
			End If

			' Display the file dialog and wait for a response.
			If SaveFileDialog.ShowDialog(btnBrowse) = Windows.Forms.DialogResult.OK Then
				' Store the file name.
				txtFilePath.Text = SaveFileDialog.FileName
			End If

		Catch ex As Exception
			DisplayException(ex)
		End Try

	End Sub

End Class
