Public Class frmMaiN

    ''' <summary>
    ''' Browsing starts a fresh cycle: the preprocess button, the options and the Process button are
    ''' all switched off first. A newly chosen file must therefore be preprocessed again before
    ''' Process can run.
    ''' </summary>
    Private Sub btnBrowseXML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseXML.Click
        Try
            'Disable Process / Preprocess / Select Sequence
            btnPreProcess.Enabled = False
            gbImportOptions.Enabled = False
            btnProcess.Enabled = False

            'XML File
            OpenFileDialog1.AutoUpgradeEnabled = True
            OpenFileDialog1.CheckFileExists = True
            OpenFileDialog1.CheckPathExists = True
            OpenFileDialog1.DereferenceLinks = True
            OpenFileDialog1.Filter = "HAT Files|*.hat|Text Files|*.txt|All Files|*.*"
            OpenFileDialog1.Multiselect = False
            OpenFileDialog1.SupportMultiDottedExtensions = True
            OpenFileDialog1.Title = "Select Hat File"
            OpenFileDialog1.ValidateNames = True

            ' If the dialog is cancelled, the Else branch clears the path box and the preprocess
            ' button stays disabled. The user then has to browse again.
            If OpenFileDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                'HAT File Text Box
                txtHATFile.Text = OpenFileDialog1.FileName
                If OpenFileDialog1.FileName <> "" Then
                    'Populate the HAT File class with the file details
                    HatFileClass.FilePath = OpenFileDialog1.FileName
                    btnPreProcess.Enabled = True
                End If
            Else
                txtHATFile.Text = ""
            End If

        Catch ex As Exception
            ' Every handler in this form catches all exceptions and shows the message with the
            ' stack trace. Errors never leave the handler, and the form stays open.
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "HAT Import")
        End Try
    End Sub

    Private Sub chkComponentTopSequence_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkComponentTopSequence.CheckedChanged
        Try
            'Check to enable Top Side Slot Combobox
            If chkComponentTopSequence.CheckState = CheckState.Checked Then
                ' The slot combo box can be changed only while its side is checked.
                cbTopSideSlot.Enabled = True
            Else
                cbTopSideSlot.Enabled = False
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "HAT Import")
        End Try
    End Sub

    Private Sub chkComponentBottomSequence_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkComponentBottomSequence.CheckedChanged
        Try
            'Check to enable Bottom Side Slot Combobox
            If chkComponentBottomSequence.CheckState = CheckState.Checked Then
                ' Same rule as the top side: the bottom slot is editable only while its checkbox
                ' is ticked.
                cbBottomSideSlot.Enabled = True
            Else
                cbBottomSideSlot.Enabled = False
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "HAT Import")
        End Try
    End Sub

    Private Sub btnProcess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProcess.Click
        Try
            'Slots must be picked from the list for each side that is checked
            If chkComponentTopSequence.CheckState = CheckState.Checked And cbTopSideSlot.SelectedIndex < 0 Then
                MsgBox("Select a top side slot from the list", MsgBoxStyle.OkOnly, "HAT Import")
                Exit Sub
            End If
            If chkComponentBottomSequence.CheckState = CheckState.Checked And cbBottomSideSlot.SelectedIndex < 0 Then
                MsgBox("Select a bottom side slot from the list", MsgBoxStyle.OkOnly, "HAT Import")
                Exit Sub
            End If

            'Set the Top and Bottom Slot Probers
            HatFileClass.SlotTop = cbTopSideSlot.SelectedIndex
            HatFileClass.SlotBottom = cbBottomSideSlot.SelectedIndex

            'Clear the Results Listbox
            lbResults.Items.Clear()
            'Pass the listbox handle
            HatFileClass.ResultsObject = lbResults

            'Refresh the form
            Me.Refresh()

            'Check if neither sequences wanted
            If (chkComponentTopSequence.CheckState = CheckState.Unchecked) And (chkComponentBottomSequence.CheckState = CheckState.Unchecked) Then
                ' The slots and the results list are already set when this check fails. Only
                ' sequence creation is skipped.
                MsgBox("No Sequences selected", MsgBoxStyle.OkOnly, "HAT Import")
                Exit Sub
            End If

            'Create topside sequence
            If chkComponentTopSequence.CheckState = CheckState.Checked Then
                ' The flags are set so that exactly one side is marked for each CreateComponents
                ' call. If both boxes are checked, the top sequence is created first, then the
                ' bottom.
                HatFileClass.TopSequence = chkComponentTopSequence.Checked
                HatFileClass.BottomSequence = False
                If HatFileClass.CreateComponents = True Then
                End If
            End If

            'Create bottomside sequence
            If chkComponentBottomSequence.CheckState = CheckState.Checked Then
                ' TopSequence is reset to False here, because the top branch above may have left
                ' it True.
                HatFileClass.TopSequence = False
                HatFileClass.BottomSequence = chkComponentBottomSequence.Checked
                HatFileClass.CreateComponents()
            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "HAT Import")
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "HAT Import")
        End Try
    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The title label is handed over through glblTitle, so code outside this form can
            ' reach it.
            glblTitle = lblTitle
            ' The window caption gets the assembly's product version appended to it.
            Me.Text = "Dorrovel HAT Import " & Application.ProductVersion
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "HAT Import")
        End Try
    End Sub

    ''' <summary>
    ''' Preprocessing must succeed before the options and Process are enabled. If it returns False
    ''' or throws, they stay disabled, as Browse left them.
    ''' </summary>
    Private Sub btnPreProcess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreProcess.Click
        Try
            'Clear the Results Listbox
            lbResults.Items.Clear()
            'Pass the listbox handle
            HatFileClass.ResultsObject = lbResults

            'Check if file is excel - not supported yet
            Select Case System.IO.Path.GetExtension(txtHATFile.Text).ToUpper
                Case ".XLSX", ".XLS" : MsgBox("Excel files not supported yet!")
                    Exit Sub
            End Select

            'Populate the HAT File class with the file details
            HatFileClass.ReadHATTextFile(txtHATFile.Text)

            'PreScan the HAT File for number of components
            If HatFileClass.PreScanComponentLines() Then
                gbImportOptions.Enabled = True
                btnProcess.Enabled = True
            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "HAT Import")
        End Try
    End Sub
End Class
