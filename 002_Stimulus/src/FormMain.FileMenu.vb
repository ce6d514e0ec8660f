Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns every control on the first 4110 tab to its starting state. The instrument is
    ''' unchecked, the connection string is empty, the post delay is zero, and each channel's output
    ''' is off with range index 0 selected. New and Close call it together with the other Default
    ''' routines.
    ''' </summary>
    Private Sub Default4110_1()
        Try

            'Set GUI controls
            chk4110_1Enabled.Checked = False

            txt4110_1ConnectionString.Text = ""
            txt4110_1PostDelay.Text = "0"

            chk4110_1CH0OutputEnabled.Checked = False
            ' The output function is set before the level fields. When the index actually changes,
            ' the SelectedIndexChanged handler runs OutputChange4110_1CH0, so its Minimum and
            ' Maximum are already in place when Value is read from them.
            cb4110_1CH0OutputFunction.SelectedIndex = 0
            ' Assigning Minimum gives the lowest value the current bounds allow. For channel 0
            ' that is 0 V and a 0.01 current limit.
            nud4110_1CH0VoltageLevel.Value = nud4110_1CH0VoltageLevel.Minimum
            nud4110_1CH0CurrentLimit.Value = nud4110_1CH0CurrentLimit.Minimum
            cb4110_1CH0VoltageRange.SelectedIndex = 0
            cb4110_1CH0CurrentRange.SelectedIndex = 0

            chk4110_1CH1OutputEnabled.Checked = False
            ' Channel 1 starts on function index 1. OutputChange4110_1CH1 takes its non-zero
            ' branch for that index, so the labels read Voltage Limit and Current Level.
            cb4110_1CH1OutputFunction.SelectedIndex = 1
            nud4110_1CH1VoltageLevel.Value = nud4110_1CH1VoltageLevel.Minimum
            nud4110_1CH1CurrentLimit.Value = nud4110_1CH1CurrentLimit.Minimum
            cb4110_1CH1VoltageRange.SelectedIndex = 0
            ' The range is set after the limit value, so its handler can re-run
            ' OutputChange4110_1CH1 and move the bounds. For example, going from index 1 to 0
            ' changes the bounds to 0.0002 through 0.02. A limit of 0.01 left by the earlier
            ' Minimum stays 0.01 because it lies inside those bounds.
            cb4110_1CH1CurrentRange.SelectedIndex = 0
            cb4110_1CH1Sense.SelectedIndex = 0

            chk4110_1CH2OutputEnabled.Checked = False
            cb4110_1CH2OutputFunction.SelectedIndex = 0
            ' Channel 2 takes Maximum rather than Minimum. Once OutputChange4110_1CH2 has run,
            ' this voltage is bounded to -20 through 0, so Maximum sets it to 0 V.
            nud4110_1CH2VoltageLevel.Value = nud4110_1CH2VoltageLevel.Maximum
            nud4110_1CH2CurrentLimit.Value = nud4110_1CH2CurrentLimit.Minimum
            cb4110_1CH2VoltageRange.SelectedIndex = 0
            cb4110_1CH2CurrentRange.SelectedIndex = 0
            cb4110_1CH2Sense.SelectedIndex = 0

        Catch ex As Exception
            ' Every handler in the form reports failures the same way: message, source and stack
            ' trace in a critical box titled Stimulus. The exception is not rethrown, so the
            ' routine simply ends after the box is closed.
            MsgBox(ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    ''' <summary>
    ''' Does the same reset for the second 4110 tab. Unlike the first tab, channel 1 here starts on
    ''' function index 0, so its labels read Voltage Level and Current Limit.
    ''' </summary>
    Private Sub Default4110_2()
        Try

            'Set GUI controls
            chk4110_2Enabled.Checked = False

            txt4110_2ConnectionString.Text = ""
            txt4110_2PostDelay.Text = "0"

            chk4110_2CH0OutputEnabled.Checked = False
            cb4110_2CH0OutputFunction.SelectedIndex = 0
            nud4110_2CH0VoltageLevel.Value = nud4110_2CH0VoltageLevel.Minimum
            nud4110_2CH0CurrentLimit.Value = nud4110_2CH0CurrentLimit.Minimum
            cb4110_2CH0VoltageRange.SelectedIndex = 0
            cb4110_2CH0CurrentRange.SelectedIndex = 0

            chk4110_2CH1OutputEnabled.Checked = False
            cb4110_2CH1OutputFunction.SelectedIndex = 0
            nud4110_2CH1VoltageLevel.Value = nud4110_2CH1VoltageLevel.Minimum
            nud4110_2CH1CurrentLimit.Value = nud4110_2CH1CurrentLimit.Minimum
            cb4110_2CH1VoltageRange.SelectedIndex = 0
            cb4110_2CH1CurrentRange.SelectedIndex = 0
            cb4110_2CH1Sense.SelectedIndex = 0

            chk4110_2CH2OutputEnabled.Checked = False
            cb4110_2CH2OutputFunction.SelectedIndex = 0
            ' As on the first 4110 tab, the channel 2 voltage takes Maximum instead of Minimum.
            nud4110_2CH2VoltageLevel.Value = nud4110_2CH2VoltageLevel.Maximum
            nud4110_2CH2CurrentLimit.Value = nud4110_2CH2CurrentLimit.Minimum
            cb4110_2CH2VoltageRange.SelectedIndex = 0
            cb4110_2CH2CurrentRange.SelectedIndex = 0
            cb4110_2CH2Sense.SelectedIndex = 0

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    'File Menu

    Private Sub NewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewToolStripMenuItem.Click
        Try

            ' The default dialog folder is the user's Documents folder with a trailing backslash
            ' ensured. For example, D:\Docs becomes D:\Docs\ and then D:\Docs\Dorrovel\XML Files.
            Dim XmlFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            If XmlFolder.Substring(XmlFolder.Length - 1) <> "\" Then
                XmlFolder = XmlFolder + "\"
            End If

            SaveFileDialog1.InitialDirectory = XmlFolder & "Dorrovel\XML Files"
            SaveFileDialog1.AddExtension = True
            SaveFileDialog1.CheckPathExists = False
            SaveFileDialog1.DefaultExt = "xml"
            SaveFileDialog1.DereferenceLinks = True
            ' Pre-fills the dialog with the current setup path. After Close this is empty, so the
            ' dialog opens with no name.
            SaveFileDialog1.FileName = gsFilePath
            SaveFileDialog1.Filter = "XML files (*.xml)|*.xml"
            SaveFileDialog1.Title = "New Stimulus XML File"
            SaveFileDialog1.ValidateNames = True

            ' Only OK goes on; Cancel leaves the path, the controls and the title untouched. New
            ' only records the chosen path and resets the controls. Nothing is written to disk
            ' until Save or Save As.
            If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then

                gsFilePath = SaveFileDialog1.FileName

                ' All four instruments are reset before the tabs are enabled, so the user never
                ' edits values left over from a previous setup.
                Default4110_1()
                Default4110_2()
                Default6541()
                Default5412()

                ' The instrument tabs are usable only once a file path exists. Close disables them
                ' again and clears the path.
                tcInstruments.Enabled = True

                Me.Text = "Dorrovel Stimulus Control" & " - " & gsFilePath

            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        Dim XmlFolder As String
        Dim XmlChunk As Xml.XmlDocumentFragment = Nothing
        Dim XmlDocument As Xml.XmlDocument

        Try

            ' Builds the same default folder as New, so opening and saving start in one place.
            XmlFolder = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            If XmlFolder.Substring(XmlFolder.Length - 1) <> "\" Then
                XmlFolder = XmlFolder + "\"
            End If

            OpenFileDialog1.InitialDirectory = XmlFolder & "Dorrovel\XML Files"
            OpenFileDialog1.AddExtension = True
            OpenFileDialog1.CheckPathExists = False
            OpenFileDialog1.DefaultExt = "xml"
            OpenFileDialog1.DereferenceLinks = True
            OpenFileDialog1.Filter = "XML files (*.xml)|*.xml"
            OpenFileDialog1.Multiselect = False
            OpenFileDialog1.Title = "Open Stimulus XML File"
            OpenFileDialog1.ValidateNames = True

            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then

                ' The path is stored only after reading and loading succeed. If the read or a later
                ' step throws, the message box shows, and gsFilePath and the title are not updated.
                XmlDocument = clsXML.FileRead(OpenFileDialog1.FileName)

                ' FileGetInstrument is given only an instrument name, so it depends on the
                ' FileRead call above having run first. Each XmlGet routine receives the matching
                ' instrument node together with the whole document. The four tags here are the
                ' same ones the save routines write through the XmlCreate functions.
                XmlGet4110_1(clsXML.FileGetInstrument("NIPXI4110_1"), XmlDocument)
                XmlGet4110_2(clsXML.FileGetInstrument("NIPXI4110_2"), XmlDocument)
                XmlGet6541(clsXML.FileGetInstrument("NIPXI6541"), XmlDocument)
                XmlGet5412(clsXML.FileGetInstrument("NIPXI5412"), XmlDocument)

                ' Enabled only after all four instruments have loaded. A failure in any XmlGet
                ' call jumps to the catch block and leaves the tabs in their previous state.
                tcInstruments.Enabled = True

                gsFilePath = OpenFileDialog1.FileName

                Me.Text = "Dorrovel Stimulus Control" & " - " & gsFilePath

            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    ''' <summary>
    ''' Writes straight to gsFilePath without a dialog, so it relies on New, Open or Save As having
    ''' set that path. The calls run in a fixed order: create the document, add the four
    ''' instruments, then write.
    ''' </summary>
    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        Dim XmlDocument As Xml.XmlDocument

        Try

            XmlDocument = clsXML.FileCreate()

            ' The XmlCreate functions build each instrument's node from the current control values
            ' in the document FileCreate returned. The four instruments are added in the same
            ' order Open reads them.
            clsXML.FileAddInstrument(XmlCreate4110_1(XmlDocument, False))
            clsXML.FileAddInstrument(XmlCreate4110_2(XmlDocument, False))
            clsXML.FileAddInstrument(XmlCreate6541(XmlDocument, False))
            clsXML.FileAddInstrument(XmlCreate5412(XmlDocument, False))

            clsXML.FileWrite(gsFilePath)

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    ''' <summary>
    ''' Does the same as Save, but first asks for a path. It then adopts the chosen path as
    ''' gsFilePath and in the title, so later Save commands write to the new file.
    ''' </summary>
    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsToolStripMenuItem.Click
        Dim XmlDocument As Xml.XmlDocument

        Try

            Dim XmlFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            If XmlFolder.Substring(XmlFolder.Length - 1) <> "\" Then
                XmlFolder = XmlFolder + "\"
            End If

            SaveFileDialog1.InitialDirectory = XmlFolder & "Dorrovel\XML Files"
            SaveFileDialog1.AddExtension = True
            SaveFileDialog1.CheckPathExists = False
            SaveFileDialog1.DefaultExt = "xml"
            SaveFileDialog1.DereferenceLinks = True
            SaveFileDialog1.FileName = gsFilePath
            SaveFileDialog1.Filter = "XML files (*.xml)|*.xml"
            SaveFileDialog1.Title = "Save As Stimulus XML File"
            SaveFileDialog1.ValidateNames = True

            If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then

                ' The path is switched before building the document. If the write fails,
                ' gsFilePath already points at the new name while the title still shows the old
                ' one.
                gsFilePath = SaveFileDialog1.FileName

                XmlDocument = clsXML.FileCreate()

                clsXML.FileAddInstrument(XmlCreate4110_1(XmlDocument, False))
                clsXML.FileAddInstrument(XmlCreate4110_2(XmlDocument, False))
                clsXML.FileAddInstrument(XmlCreate6541(XmlDocument, False))
                clsXML.FileAddInstrument(XmlCreate5412(XmlDocument, False))

                clsXML.FileWrite(gsFilePath)

                Me.Text = "Dorrovel Stimulus Control" & " - " & gsFilePath

            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    ''' <summary>
    ''' Writes the current settings to a second file but keeps gsFilePath and the title unchanged.
    ''' Later Save commands still go to the original file.
    ''' </summary>
    Private Sub SaveCopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveCopyToolStripMenuItem.Click
        Dim XmlDocument As Xml.XmlDocument

        Try

            Dim XmlFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            If XmlFolder.Substring(XmlFolder.Length - 1) <> "\" Then
                XmlFolder = XmlFolder + "\"
            End If

            SaveFileDialog1.InitialDirectory = XmlFolder & "Dorrovel\XML Files"
            SaveFileDialog1.AddExtension = True
            SaveFileDialog1.CheckPathExists = False
            SaveFileDialog1.DefaultExt = "xml"
            SaveFileDialog1.DereferenceLinks = True
            ' Suggests a name from the file part of the current path only. For example,
            ' D:\Setups\bench.xml becomes Copy of bench.xml inside the initial folder. With an
            ' empty gsFilePath the suggestion is just Copy of.
            SaveFileDialog1.FileName = "Copy of " & IO.Path.GetFileName(gsFilePath)
            SaveFileDialog1.Filter = "XML files (*.xml)|*.xml"
            SaveFileDialog1.Title = "Save As Stimulus XML File"
            SaveFileDialog1.ValidateNames = True

            If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then

                XmlDocument = clsXML.FileCreate()

                clsXML.FileAddInstrument(XmlCreate4110_1(XmlDocument, False))
                clsXML.FileAddInstrument(XmlCreate4110_2(XmlDocument, False))
                clsXML.FileAddInstrument(XmlCreate6541(XmlDocument, False))
                clsXML.FileAddInstrument(XmlCreate5412(XmlDocument, False))

                ' Writes to the dialog's chosen name rather than gsFilePath, which is what keeps
                ' this a copy.
                clsXML.FileWrite(SaveFileDialog1.FileName)

            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    ''' <summary>
    ''' Resets all four instruments to defaults and returns the form to its no-file state. The reset
    ''' does not touch any file on disk, and unsaved changes are discarded without a prompt.
    ''' </summary>
    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        Try

            Default4110_1()
            Default4110_2()

            Default6541()

            Default5412()

            ' Locks the tabs until New or Open picks a file again.
            tcInstruments.Enabled = False

            ' Clearing the path means the next New dialog opens unnamed and a Save has no target.
            gsFilePath = ""
            Me.Text = "Dorrovel Stimulus Control"

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Try

            ' Closing the main form ends the normal form closing sequence. Any exception it raises
            ' is shown in the usual message box.
            Me.Close()

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    'NIPXI4110_1 Ch0

    Private Sub cb4110_1CH0OutputFunction_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb4110_1CH0OutputFunction.SelectedIndexChanged
        Try

            ' Changing the output function re-runs OutputChange4110_1CH0, which swaps which field
            ' is the level and which is the limit.
            OutputChange4110_1CH0()

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    'NIPXI4110_1 Ch1

    Private Sub cb4110_1CH1OutputFunction_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb4110_1CH1OutputFunction.SelectedIndexChanged
        Try

            ' Channel 1 has two triggers. This one handles a change of output function.
            OutputChange4110_1CH1()

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    ''' <summary>
    ''' The current range also re-runs OutputChange4110_1CH1, because the current field's bounds,
    ''' step and decimals depend on the selected range.
    ''' </summary>
    Private Sub cb4110_1CH1CurrentRange_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb4110_1CH1CurrentRange.SelectedIndexChanged
        Try

            OutputChange4110_1CH1()

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    ''' <summary>
    ''' Both branches set identical bounds: 0 to 6 V and 0.01 to 1 A, each with a 0.0001 step and 4
    ''' decimals. Only the label texts differ, depending on which quantity the output function sets
    ''' and which it limits.
    ''' </summary>
    Private Sub OutputChange4110_1CH0()
        Try

            ' Index 0 makes voltage the set value and current the limit. Any other index reverses
            ' that in the labels.
            If cb4110_1CH0OutputFunction.SelectedIndex = 0 Then
                nud4110_1CH0VoltageLevel.Increment = 0.0001
                nud4110_1CH0VoltageLevel.DecimalPlaces = 4
                nud4110_1CH0VoltageLevel.Minimum = 0
                nud4110_1CH0VoltageLevel.Maximum = 6
                lbl4110_1CH0VoltageLevel.Text = "Voltage Level"
                nud4110_1CH0CurrentLimit.Increment = 0.0001
                nud4110_1CH0CurrentLimit.DecimalPlaces = 4
                nud4110_1CH0CurrentLimit.Minimum = 0.01
                nud4110_1CH0CurrentLimit.Maximum = 1
                lbl4110_1CH0CurrentLimit.Text = "Current Limit"
            Else
                nud4110_1CH0VoltageLevel.Increment = 0.0001
                nud4110_1CH0VoltageLevel.DecimalPlaces = 4
                nud4110_1CH0VoltageLevel.Minimum = 0
                nud4110_1CH0VoltageLevel.Maximum = 6
                lbl4110_1CH0VoltageLevel.Text = "Voltage Limit"
                nud4110_1CH0CurrentLimit.Increment = 0.0001
                nud4110_1CH0CurrentLimit.DecimalPlaces = 4
                nud4110_1CH0CurrentLimit.Minimum = 0.01
                nud4110_1CH0CurrentLimit.Maximum = 1
                lbl4110_1CH0CurrentLimit.Text = "Current Level"
            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    ''' <summary>
    ''' Derives the current field's bounds from the current range and the voltage field's step from
    ''' the output function, then applies both. Voltage is bounded to 0 through 20 in either case.
    ''' </summary>
    Private Sub OutputChange4110_1CH1()
        Try

            Dim LimitMax As Double
            Dim LimitMin As Double
            Dim LimitInc As Double
            Dim LimitPre As Integer

            ' Range index 0 is the fine range: 0.0002 to 0.02 with a 0.000001 step and 6 decimals.
            ' Every other index uses 0.01 to 1 with a 0.0001 step and 4 decimals.
            If cb4110_1CH1CurrentRange.SelectedIndex = 0 Then
                LimitMax = 0.02
                LimitMin = 0.0002
                LimitInc = 0.000001
                LimitPre = 6
            Else
                LimitMax = 1.0
                LimitMin = 0.01
                LimitInc = 0.0001
                LimitPre = 4
            End If

            ' Function index 0 gives the voltage field a 0.001 step shown to 5 decimals. The other
            ' branch uses a 0.0001 step with 4 decimals. The current settings are shared between
            ' both branches.
            If cb4110_1CH1OutputFunction.SelectedIndex = 0 Then
                nud4110_1CH1VoltageLevel.Increment = 0.001
                nud4110_1CH1VoltageLevel.DecimalPlaces = 5
                nud4110_1CH1VoltageLevel.Minimum = 0
                nud4110_1CH1VoltageLevel.Maximum = 20
                lbl4110_1CH1VoltageLevel.Text = "Voltage Level"
                nud4110_1CH1CurrentLimit.Increment = LimitInc
                nud4110_1CH1CurrentLimit.DecimalPlaces = LimitPre
                nud4110_1CH1CurrentLimit.Minimum = LimitMin
                nud4110_1CH1CurrentLimit.Maximum = LimitMax
                lbl4110_1CH1CurrentLimit.Text = "Current Limit"
            Else
                ' With a non-zero function the fields are relabelled, so voltage reads as the
                ' limit and current as the set level.
                nud4110_1CH1VoltageLevel.Increment = 0.0001
                nud4110_1CH1VoltageLevel.DecimalPlaces = 4
                nud4110_1CH1VoltageLevel.Minimum = 0
                nud4110_1CH1VoltageLevel.Maximum = 20
                lbl4110_1CH1VoltageLevel.Text = "Voltage Limit"
                nud4110_1CH1CurrentLimit.Increment = LimitInc
                nud4110_1CH1CurrentLimit.DecimalPlaces = LimitPre
                nud4110_1CH1CurrentLimit.Minimum = LimitMin
                nud4110_1CH1CurrentLimit.Maximum = LimitMax
                lbl4110_1CH1CurrentLimit.Text = "Current Level"
            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    'NIPXI4110_1 Ch2

    Private Sub OutputChange4110_1CH2()
        ' Works like OutputChange4110_1CH1, but channel 2's voltage is bounded to -20 through 0
        ' instead of 0 through 20. That is why the default routine uses Maximum to reach 0 V.
        Try

            Dim LimitMax As Double
            Dim LimitMin As Double
            Dim LimitInc As Double
            Dim LimitPre As Integer

            ' Uses the same range split as channel 1: index 0 gives 0.0002 to 0.02 at 6 decimals,
            ' and any other index gives 0.01 to 1 at 4 decimals.
            If cb4110_1CH2CurrentRange.SelectedIndex = 0 Then
                LimitMax = 0.02
                LimitMin = 0.0002
                LimitInc = 0.000001
                LimitPre = 6
            Else
                LimitMax = 1.0
                LimitMin = 0.01
                LimitInc = 0.0001
                LimitPre = 4
            End If

            ' Minimum is lowered to -20 before Maximum is set to 0, so the new bounds are in place
            ' together once both lines have run.
            If cb4110_1CH2OutputFunction.SelectedIndex = 0 Then
                nud4110_1CH2VoltageLevel.Increment = 0.001
                nud4110_1CH2VoltageLevel.DecimalPlaces = 5
                nud4110_1CH2VoltageLevel.Minimum = -20
                nud4110_1CH2VoltageLevel.Maximum = 0
                lbl4110_1CH2VoltageLevel.Text = "Voltage Level"
                nud4110_1CH2CurrentLimit.Increment = LimitInc
                nud4110_1CH2CurrentLimit.DecimalPlaces = LimitPre
                nud4110_1CH2CurrentLimit.Minimum = LimitMin
                nud4110_1CH2CurrentLimit.Maximum = LimitMax
                lbl4110_1CH2CurrentLimit.Text = "Current Limit"
            Else
                nud4110_1CH2VoltageLevel.Increment = 0.0001
                nud4110_1CH2VoltageLevel.DecimalPlaces = 4
                nud4110_1CH2VoltageLevel.Minimum = -20
                nud4110_1CH2VoltageLevel.Maximum = 0
                lbl4110_1CH2VoltageLevel.Text = "Voltage Limit"
                nud4110_1CH2CurrentLimit.Increment = LimitInc
                nud4110_1CH2CurrentLimit.DecimalPlaces = LimitPre
                nud4110_1CH2CurrentLimit.Minimum = LimitMin
                nud4110_1CH2CurrentLimit.Maximum = LimitMax
                lbl4110_1CH2CurrentLimit.Text = "Current Level"
            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    ''' <summary>
    ''' Re-applies the channel 2 bounds and labels whenever its output function changes.
    ''' </summary>
    Private Sub cb4110_1CH2OutputFunction_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb4110_1CH2OutputFunction.SelectedIndexChanged
        Try

            OutputChange4110_1CH2()

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    ''' <summary>
    ''' Re-applies channel 2's current bounds whenever its range changes.
    ''' </summary>
    Private Sub cb4110_1CH2CurrentRange_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb4110_1CH2CurrentRange.SelectedIndexChanged
        Try

            OutputChange4110_1CH2()

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    'NIPXI4110_2 Ch0

    Private Sub OutputChange4110_2CH0()
        ' Mirrors OutputChange4110_1CH0 for the second 4110. Both branches keep 0 to 6 V and 0.01
        ' to 1 A at 4 decimals, and only the level and limit labels change.
        Try

            ' Index 0 labels voltage as the set level and current as the limit. Other indices swap
            ' the two.
            If cb4110_2CH0OutputFunction.SelectedIndex = 0 Then
                nud4110_2CH0VoltageLevel.Increment = 0.0001
                nud4110_2CH0VoltageLevel.DecimalPlaces = 4
                nud4110_2CH0VoltageLevel.Minimum = 0
                nud4110_2CH0VoltageLevel.Maximum = 6
                lbl4110_2CH0VoltageLevel.Text = "Voltage Level"
                nud4110_2CH0CurrentLimit.Increment = 0.0001
                nud4110_2CH0CurrentLimit.DecimalPlaces = 4
                nud4110_2CH0CurrentLimit.Minimum = 0.01
                nud4110_2CH0CurrentLimit.Maximum = 1
                lbl4110_2CH0CurrentLimit.Text = "Current Limit"
            Else
                nud4110_2CH0VoltageLevel.Increment = 0.0001
                nud4110_2CH0VoltageLevel.DecimalPlaces = 4
                nud4110_2CH0VoltageLevel.Minimum = 0
                nud4110_2CH0VoltageLevel.Maximum = 6
                lbl4110_2CH0VoltageLevel.Text = "Voltage Limit"
                nud4110_2CH0CurrentLimit.Increment = 0.0001
                nud4110_2CH0CurrentLimit.DecimalPlaces = 4
                nud4110_2CH0CurrentLimit.Minimum = 0.01
                nud4110_2CH0CurrentLimit.Maximum = 1
                lbl4110_2CH0CurrentLimit.Text = "Current Level"
            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

End Class
