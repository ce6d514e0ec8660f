Imports HWVDBConvert.XMLSequenceConstants

Partial Public Class FormSequence
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both arguments are properties passed ByRef, so VB reads each into a temporary and assigns it
    ''' back after the call returns; both editors of step 1 get their RTF reassigned even when the
    ''' dialog is cancelled.
    ''' </summary>
    Private Sub btnStimulusInstructions1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStimulusInstructions1.Click
        Try
            DisplayStimulusInstrucitons(rtbStimulusInstructions1.Rtf, recStimulusInstructions1.Document.RtfText)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Shows FormStimulusInstructions modally on one of the two RTF strings and, on OK, replaces
    ''' that string with the edited RTF; the caller's copy-back then stores it in the matching
    ''' editor, and the unused string goes back unchanged.
    ''' </summary>
    Private Sub DisplayStimulusInstrucitons(ByRef sOldInstructions As String, ByRef sNewInstructions As String)
        Dim dlgStimulusInstructions As New FormStimulusInstructions
        ' The general defaults come back as one tab-separated string; only the field at index 23
        ' is used here.
        Dim Values As String() = Split(g_Defaults.GetGeneralDefaults(), vbTab)
        Try

            ' Rich editing needs at least 24 fields and the exact string "True" at index 23; with
            ' 23 fields, or "true" or "1" there, the plain editor path is taken instead.
            If Values.Length >= 24 AndAlso Values(23) = "True" Then
                ' The dialog's rich editor is loaded before ShowDialog so the user starts from the
                ' step's current instructions.
                dlgStimulusInstructions.recInstructions.Document.RtfText = sNewInstructions
                dlgStimulusInstructions.ShowDialog()
                ' DialogResult is read after the modal dialog closes; any other result leaves
                ' sNewInstructions as passed in.
                If dlgStimulusInstructions.DialogResult = Windows.Forms.DialogResult.OK Then
                    sNewInstructions = dlgStimulusInstructions.recInstructions.Document.RtfText
                End If
            Else
                ' Plain path mirrors the rich one but uses the dialog's RichTextBox and the Rtf
                ' property, leaving sNewInstructions untouched.
                dlgStimulusInstructions.rtbInstructions.Rtf = sOldInstructions
                dlgStimulusInstructions.ShowDialog()
                If dlgStimulusInstructions.DialogResult = Windows.Forms.DialogResult.OK Then
                    sOldInstructions = dlgStimulusInstructions.rtbInstructions.Rtf
                End If
            End If


            ' Reached only when both branches finish without throwing.
            dlgStimulusInstructions.Dispose()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Steps 2 to 8 repeat step 1's handler with their own editor pair; the helper catches its own
    ''' errors, so this outer catch only sees failures in reading or writing back the two
    ''' properties.
    ''' </summary>
    Private Sub btnStimulusInstructions2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStimulusInstructions2.Click
        Try
            DisplayStimulusInstrucitons(rtbStimulusInstructions2.Rtf, recStimulusInstructions2.Document.RtfText)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btnStimulusInstructions3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStimulusInstructions3.Click
        Try
            DisplayStimulusInstrucitons(rtbStimulusInstructions3.Rtf, recStimulusInstructions3.Document.RtfText)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btnStimulusInstructions4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStimulusInstructions4.Click
        Try
            DisplayStimulusInstrucitons(rtbStimulusInstructions4.Rtf, recStimulusInstructions4.Document.RtfText)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btnStimulusInstructions5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStimulusInstructions5.Click
        Try
            DisplayStimulusInstrucitons(rtbStimulusInstructions5.Rtf, recStimulusInstructions5.Document.RtfText)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btnStimulusInstructions6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStimulusInstructions6.Click
        Try
            DisplayStimulusInstrucitons(rtbStimulusInstructions6.Rtf, recStimulusInstructions6.Document.RtfText)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btnStimulusInstructions7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStimulusInstructions7.Click
        Try
            DisplayStimulusInstrucitons(rtbStimulusInstructions7.Rtf, recStimulusInstructions7.Document.RtfText)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Private Sub btnStimulusInstructions8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStimulusInstructions8.Click
        Try
            DisplayStimulusInstrucitons(rtbStimulusInstructions8.Rtf, recStimulusInstructions8.Document.RtfText)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Lets the user choose step 1's stimulus file and stores the full path in txtStimulusPath1;
    ''' the other seven browse handlers differ only in the text box they read and fill.
    ''' </summary>
    Private Sub btnStimulusBrowse1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStimulusBrowse1.Click
        Dim MyFolder As String
        MyFolder = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        ' Adds a trailing backslash if the Documents path lacks one so the subfolder can be
        ' appended directly; for example "C:\Users\me\Documents" becomes "C:\Users\me\Documents\"
        ' before "...\XML Files" is added.
        If MyFolder.Substring(MyFolder.Length - 1) <> "\" Then
            MyFolder += "\"
        End If
        ' The same subfolder under Documents is used as the start folder for every step.
        OpenFileDialog1.InitialDirectory = MyFolder & "Dorrovel\XML Files"
        ' Two filter entries, XML first, so XML files are listed by default and "All files" is the
        ' fallback.
        OpenFileDialog1.Filter = "Stimulus files (*.xml)|*.xml|All files (*.*)|*.*"
        ' Seeding FileName with the current path makes the dialog open on the file already chosen
        ' for this step.
        OpenFileDialog1.FileName = txtStimulusPath1.Text
        ' The dialog is owned by btnBrowse for every step; on Cancel the text box keeps its old
        ' value.
        If OpenFileDialog1.ShowDialog(btnBrowse) = Windows.Forms.DialogResult.OK Then
            txtStimulusPath1.Text = OpenFileDialog1.FileName
        End If
    End Sub

    ''' <summary>
    ''' Same as step 1's browse handler but for txtStimulusPath2.
    ''' </summary>
    Private Sub btnStimulusBrowse2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStimulusBrowse2.Click
        Dim MyFolder As String
        MyFolder = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        If MyFolder.Substring(MyFolder.Length - 1) <> "\" Then
            MyFolder += "\"
        End If
        OpenFileDialog1.InitialDirectory = MyFolder & "Dorrovel\XML Files"
        OpenFileDialog1.Filter = "Stimulus files (*.xml)|*.xml|All files (*.*)|*.*"
        OpenFileDialog1.FileName = txtStimulusPath2.Text
        If OpenFileDialog1.ShowDialog(btnBrowse) = Windows.Forms.DialogResult.OK Then
            txtStimulusPath2.Text = OpenFileDialog1.FileName
        End If
    End Sub

    Private Sub btnStimulusBrowse3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStimulusBrowse3.Click
        Dim MyFolder As String
        MyFolder = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        If MyFolder.Substring(MyFolder.Length - 1) <> "\" Then
            MyFolder += "\"
        End If
        OpenFileDialog1.InitialDirectory = MyFolder & "Dorrovel\XML Files"
        OpenFileDialog1.Filter = "Stimulus files (*.xml)|*.xml|All files (*.*)|*.*"
        OpenFileDialog1.FileName = txtStimulusPath3.Text
        If OpenFileDialog1.ShowDialog(btnBrowse) = Windows.Forms.DialogResult.OK Then
            txtStimulusPath3.Text = OpenFileDialog1.FileName
        End If
    End Sub

    Private Sub btnStimulusBrowse4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStimulusBrowse4.Click
        Dim MyFolder As String
        MyFolder = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        If MyFolder.Substring(MyFolder.Length - 1) <> "\" Then
            MyFolder += "\"
        End If
        OpenFileDialog1.InitialDirectory = MyFolder & "Dorrovel\XML Files"
        OpenFileDialog1.Filter = "Stimulus files (*.xml)|*.xml|All files (*.*)|*.*"
        OpenFileDialog1.FileName = txtStimulusPath4.Text
        If OpenFileDialog1.ShowDialog(btnBrowse) = Windows.Forms.DialogResult.OK Then
            txtStimulusPath4.Text = OpenFileDialog1.FileName
        End If
    End Sub

    Private Sub btnStimulusBrowse5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStimulusBrowse5.Click
        Dim MyFolder As String
        MyFolder = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        If MyFolder.Substring(MyFolder.Length - 1) <> "\" Then
            MyFolder += "\"
        End If
        OpenFileDialog1.InitialDirectory = MyFolder & "Dorrovel\XML Files"
        OpenFileDialog1.Filter = "Stimulus files (*.xml)|*.xml|All files (*.*)|*.*"
        OpenFileDialog1.FileName = txtStimulusPath5.Text
        If OpenFileDialog1.ShowDialog(btnBrowse) = Windows.Forms.DialogResult.OK Then
            txtStimulusPath5.Text = OpenFileDialog1.FileName
        End If
    End Sub

    Private Sub btnStimulusBrowse6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStimulusBrowse6.Click
        Dim MyFolder As String
        MyFolder = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        If MyFolder.Substring(MyFolder.Length - 1) <> "\" Then
            MyFolder += "\"
        End If
        OpenFileDialog1.InitialDirectory = MyFolder & "Dorrovel\XML Files"
        OpenFileDialog1.Filter = "Stimulus files (*.xml)|*.xml|All files (*.*)|*.*"
        OpenFileDialog1.FileName = txtStimulusPath6.Text
        If OpenFileDialog1.ShowDialog(btnBrowse) = Windows.Forms.DialogResult.OK Then
            txtStimulusPath6.Text = OpenFileDialog1.FileName
        End If
    End Sub

    Private Sub btnStimulusBrowse7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStimulusBrowse7.Click
        Dim MyFolder As String
        MyFolder = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        If MyFolder.Substring(MyFolder.Length - 1) <> "\" Then
            MyFolder += "\"
        End If
        OpenFileDialog1.InitialDirectory = MyFolder & "Dorrovel\XML Files"
        OpenFileDialog1.Filter = "Stimulus files (*.xml)|*.xml|All files (*.*)|*.*"
        OpenFileDialog1.FileName = txtStimulusPath7.Text
        If OpenFileDialog1.ShowDialog(btnBrowse) = Windows.Forms.DialogResult.OK Then
            txtStimulusPath7.Text = OpenFileDialog1.FileName
        End If
    End Sub

    Private Sub btnStimulusBrowse8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStimulusBrowse8.Click
        Dim MyFolder As String
        MyFolder = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        If MyFolder.Substring(MyFolder.Length - 1) <> "\" Then
            MyFolder += "\"
        End If
        OpenFileDialog1.InitialDirectory = MyFolder & "Dorrovel\XML Files"
        OpenFileDialog1.Filter = "Stimulus files (*.xml)|*.xml|All files (*.*)|*.*"
        OpenFileDialog1.FileName = txtStimulusPath8.Text
        If OpenFileDialog1.ShowDialog(btnBrowse) = Windows.Forms.DialogResult.OK Then
            txtStimulusPath8.Text = OpenFileDialog1.FileName
        End If
    End Sub
    ''' <summary>
    ''' Only step 1 has a setup button: it starts Stimulus.exe from the application's startup folder
    ''' with step 1's path as its single argument, and shows any error through DisplayException.
    ''' </summary>
    Private Sub btnSetup1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetup1.Click
        Try
            ' All double quotes are stripped from the path before it is wrapped in quotes, so
            ' spaces stay inside one argument and a stray quote cannot split it; for example C:\My
            ' Files\"a".xml becomes "C:\My Files\a.xml" on the command line.
            g_Dorrovel.DoShellCmd(Application.StartupPath & "\Stimulus.exe """ & Replace(txtStimulusPath1.Text, """", "") & """")

        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
End Class
