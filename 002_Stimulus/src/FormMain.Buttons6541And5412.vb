' On load, the main form creates the shared clsXML and clsStimulusControl objects and clears
' gsFilePath. If the first command-line argument names an existing file, it reads that file into
' the four instrument tabs. The 6541 and 5412 activate and deactivate handlers all take one path:
' they build a one-instrument XML file beside gsFilePath, pass it to ActivateFile or
' DeactivateFile, report any nonzero code and delete the file. These handlers rely on Load having
' created both objects and on gsFilePath being non-empty. The remaining handlers reset the 6541
' tab, pick waveform files into text boxes, or launch an external front panel and wait for it to
' exit.
Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The start: creates the XML file class and the driver class, and opens the stimulus file given
    ''' on the command line (ZenmeLia starts Stimulus.exe with or without one) as Open does.
    ''' </summary>
    Private Sub FormMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This local receives the document returned by FileRead and is handed to every XmlGet
        ' helper along with that instrument's node.
        Dim XmlDocument As Xml.XmlDocument
        Try
            ' Both objects are created before anything else runs. Every activate and deactivate
            ' handler calls through them, so they must exist before those buttons can work.
            clsXML = New clsXMLFiles
            clsStimulusControl = New StimulusControl.StimulusControl
            ' The activate and deactivate handlers test for an empty gsFilePath. It stays empty
            ' when no usable argument is given, so those handlers only show their "Create a new
            ' file" prompt.
            gsFilePath = ""

            ' GetCommandLineArgs puts the executable path at index 0, so the stimulus file is
            ' expected at index 1. Any further arguments are ignored.
            Dim sArgs() As String = Environment.GetCommandLineArgs()
            ' AndAlso skips File.Exists when there is only one element, which avoids an index
            ' error. A nonexistent file leaves the form in its empty state and shows no message.
            If sArgs.Length > 1 AndAlso System.IO.File.Exists(sArgs(1)) Then
                ' A relative argument is resolved against the current directory. For example,
                ' bench.xml given while in C:\setups is read as C:\setups\bench.xml.
                XmlDocument = clsXML.FileRead(System.IO.Path.GetFullPath(sArgs(1)))

                ' Each tab is filled from the node with its fixed name, passed together with the
                ' document just read.
                XmlGet4110_1(clsXML.FileGetInstrument("NIPXI4110_1"), XmlDocument)
                XmlGet4110_2(clsXML.FileGetInstrument("NIPXI4110_2"), XmlDocument)
                XmlGet6541(clsXML.FileGetInstrument("NIPXI6541"), XmlDocument)
                XmlGet5412(clsXML.FileGetInstrument("NIPXI5412"), XmlDocument)

                ' The tabs are enabled only after all four XmlGet calls have returned. If any
                ' earlier step throws, the Catch runs with the tabs unchanged and gsFilePath still
                ' empty.
                tcInstruments.Enabled = True

                ' gsFilePath is set only after loading succeeded. A failed load therefore never
                ' leaves a path that the activate handlers would use to build their temporary
                ' file.
                gsFilePath = System.IO.Path.GetFullPath(sArgs(1))

                Me.Text = "Dorrovel Stimulus Control" & " - " & gsFilePath
            End If

        Catch ex As Exception
            ' The exception text, source and stack trace go on separate lines. The form still
            ' opens afterwards.
            MsgBox(ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    ''' <summary>
    ''' Returns every control on the 6541 tab to its starting state: instrument unchecked, empty
    ''' connection string and waveform file, zero post delay, the first output level, 32 channels,
    ''' no continuous waveform, and every port neither static nor set.
    ''' </summary>
    Private Sub Default6541()
        Try
            chk6541Enabled.Checked = False

            txt6541Connection.Text = ""
            ' The post delay is reset to the text "0", while the other two text boxes are cleared
            ' to empty.
            txt6541PostDelay.Text = "0"
            txt6541WaveformFile.Text = ""
            ' Index 0 selects the first output-level entry. If the list is empty this throws, the
            ' Catch reports it, and the controls below are left unreset.
            cb6541OutputLevel.SelectedIndex = 0
            chk6541ContinuousWaveform.Checked = False
            ' Only the 32-channel button is set here.
            rbPXI6541WC32.Checked = True

            ' The array holds 41 boxes. Ports 0 to 3 each contribute a static box plus bits 7 down
            ' to 0 (4 × 9 = 36), and PFI adds a static box plus bits 3 down to 0 (5), giving 36 +
            ' 5.
            For Each chkBit As CheckBox In New CheckBox() {chk6541P0Static, chk6541P0B7, chk6541P0B6, chk6541P0B5, chk6541P0B4, chk6541P0B3, chk6541P0B2, chk6541P0B1, chk6541P0B0,
                                                           chk6541P1Static, chk6541P1B7, chk6541P1B6, chk6541P1B5, chk6541P1B4, chk6541P1B3, chk6541P1B2, chk6541P1B1, chk6541P1B0,
                                                           chk6541P2Static, chk6541P2B7, chk6541P2B6, chk6541P2B5, chk6541P2B4, chk6541P2B3, chk6541P2B2, chk6541P2B1, chk6541P2B0,
                                                           chk6541P3Static, chk6541P3B7, chk6541P3B6, chk6541P3B5, chk6541P3B4, chk6541P3B3, chk6541P3B2, chk6541P3B1, chk6541P3B0,
                                                           chk6541PFIStatic, chk6541PFIB3, chk6541PFIB2, chk6541PFIB1, chk6541PFIB0}
                chkBit.Checked = False
            Next

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    ''' <summary>
    ''' Picks the waveform file of the 6541 into its text box; Cancel leaves the box as it was.
    ''' </summary>
    Private Sub btn6541Browse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' Seeding FileName with the current text makes the dialog open on the file already
            ' chosen. An empty box opens with no name.
            OpenFileDialog1.FileName = txt6541WaveformFile.Text
            ' The filter string alternates description and pattern. HWS comes first, so it is the
            ' filter shown at first.
            OpenFileDialog1.Filter = "HWS files (*.hws)|*.hws|All files (*.*)|*.*"
            OpenFileDialog1.Multiselect = False
            OpenFileDialog1.Title = "Select Waveform File"
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                txt6541WaveformFile.Text = OpenFileDialog1.FileName
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    ''' <summary>
    ''' Picks the waveform file of the 5412 into its text box, like the 6541 browse button.
    ''' </summary>
    Private Sub btn5412Browse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' Both browse handlers share OpenFileDialog1. Each sets all four properties before
            ' showing it, so neither depends on what the other left behind.
            OpenFileDialog1.FileName = txt5412WaveformFile.Text
            OpenFileDialog1.Filter = "HWS files (*.hws)|*.hws|All files (*.*)|*.*"
            OpenFileDialog1.Multiselect = False
            OpenFileDialog1.Title = "Select Waveform File"
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                txt5412WaveformFile.Text = OpenFileDialog1.FileName
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.Source & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

#Region "6541 Specific"

    ''' <summary>
    ''' The 6541 is activated on its own: the temporary file holds only its node, built with False.
    ''' </summary>
    Private Sub btn6541Activate_Click(sender As Object, e As EventArgs) Handles btn6541Activate.Click
        Dim ResponseCode As ErrorCodes
        Dim sCurrentFilePath As String
        sCurrentFilePath = gsFilePath
        Try
            If Not sCurrentFilePath = "" Then
                ' The "~" goes before the extension. For example, C:\setups\bench.xml becomes
                ' C:\setups\bench~.xml, and a path with no extension simply gains a trailing "~".
                sCurrentFilePath = System.IO.Path.ChangeExtension(sCurrentFilePath, Nothing) & "~" & System.IO.Path.GetExtension(sCurrentFilePath)
                Dim XmlDocumentCurrent As XmlDocument
                ' FileCreate comes first because the XmlCreate helper builds its node in the
                ' returned document. FileWrite then writes what was added through
                ' FileAddInstrument.
                XmlDocumentCurrent = clsXML.FileCreate
                clsXML.FileAddInstrument(XmlCreate6541(XmlDocumentCurrent, False))
                clsXML.FileWrite(sCurrentFilePath)
                ' A code of 0 counts as success. Any other code is turned into text by
                ' ErrorMessage and shown.
                ResponseCode = clsStimulusControl.ActivateFile(sCurrentFilePath)
                If Not ResponseCode = 0 Then
                    MsgBox(clsStimulusControl.ErrorMessage(ResponseCode), MsgBoxStyle.OkOnly, "Activate")
                End If
                ' Delete runs only when nothing above has thrown. If ActivateFile raises an
                ' exception, control jumps to the Catch and the "~" file stays on disk.
                System.IO.File.Delete(sCurrentFilePath)
            Else
                MsgBox("Create a new file or open a file to make this function work.", MsgBoxStyle.OkOnly, "Activate")
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    ''' <summary>
    ''' Deactivating the 6541 follows the same path as activating it, but builds the node with True
    ''' and hands the file to DeactivateFile.
    ''' </summary>
    Private Sub btn6541Deactivate_Click(sender As Object, e As EventArgs) Handles btn6541Deactivate.Click
        Dim ResponseCode As ErrorCodes
        Dim sCurrentFilePath As String
        sCurrentFilePath = gsFilePath
        Try
            If Not sCurrentFilePath = "" Then
                sCurrentFilePath = System.IO.Path.ChangeExtension(sCurrentFilePath, Nothing) & "~" & System.IO.Path.GetExtension(sCurrentFilePath)
                Dim XmlDocumentCurrent As XmlDocument
                XmlDocumentCurrent = clsXML.FileCreate
                clsXML.FileAddInstrument(XmlCreate6541(XmlDocumentCurrent, True))
                clsXML.FileWrite(sCurrentFilePath)
                ResponseCode = clsStimulusControl.DeactivateFile(sCurrentFilePath)
                If Not ResponseCode = 0 Then
                    MsgBox(clsStimulusControl.ErrorMessage(ResponseCode), MsgBoxStyle.OkOnly, "Deactivate")
                End If
                System.IO.File.Delete(sCurrentFilePath)
            Else
                MsgBox("Create a new file or open a file to make this function work.", MsgBoxStyle.OkOnly, "Deactivate")
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    ''' <summary>
    ''' Starts the NI-HSDIO soft front panel for the device in the connection string, as the 4110
    ''' button does for NI-DCPower; where that panel isn't installed it does nothing.
    ''' </summary>
    Private Sub btn6541FrontPanel_Click(sender As Object, e As EventArgs) Handles btn6541FrontPanel.Click
        Try
            Dim sPath As String
            ' The folder name is appended directly to NIIVIPATH, so that value must end with a
            ' backslash. If the variable is unset, the path becomes relative and is checked
            ' against the current directory.
            sPath = System.Environment.GetEnvironmentVariable("NIIVIPATH") & "Drivers\niHSDIO"
            If System.IO.Directory.Exists(sPath) Then
                sPath = sPath & "\NI-HSDIO_Soft_Front_Panel.exe"
                If System.IO.File.Exists(sPath) Then
                    Try
                        ' Minimizing the form and calling Shell with Wait set to True blocks the
                        ' UI until the panel exits. Finally then restores and repaints the form.
                        ' The empty inner Catch keeps a launch error away from the outer message
                        ' box.
                        Me.WindowState = FormWindowState.Minimized
                        ' For example, a box holding Dev1 gives the command line
                        ' "…\NI-HSDIO_Soft_Front_Panel.exe -- /device:Dev1".
                        sPath = sPath & " -- /device:" & txt6541Connection.Text
                        Shell(sPath, AppWinStyle.NormalFocus, True)
                    Catch ex As Exception

                    Finally
                        Me.WindowState = FormWindowState.Normal
                        Me.Refresh()
                    End Try
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    Private Sub btn6541Configuration_Click(sender As Object, e As EventArgs) Handles btn6541Configuration.Click
        Try

        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    Private Sub btn6541Help_Click(sender As Object, e As EventArgs) Handles btn6541Help.Click
        Try

        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

#End Region

#Region "5412 Specific"

    ''' <summary>
    ''' The 5412 is activated on its own: the temporary file beside gsFilePath holds only its node,
    ''' built with False, and is deleted after ActivateFile returns.
    ''' </summary>
    Private Sub btn5412Activate_Click(sender As Object, e As EventArgs) Handles btn5412Activate.Click
        Dim ResponseCode As ErrorCodes
        Dim sCurrentFilePath As String
        sCurrentFilePath = gsFilePath
        Try
            If Not sCurrentFilePath = "" Then
                sCurrentFilePath = System.IO.Path.ChangeExtension(sCurrentFilePath, Nothing) & "~" & System.IO.Path.GetExtension(sCurrentFilePath)
                Dim XmlDocumentCurrent As XmlDocument
                XmlDocumentCurrent = clsXML.FileCreate
                clsXML.FileAddInstrument(XmlCreate5412(XmlDocumentCurrent, False))
                clsXML.FileWrite(sCurrentFilePath)
                ResponseCode = clsStimulusControl.ActivateFile(sCurrentFilePath)
                If Not ResponseCode = 0 Then
                    MsgBox(clsStimulusControl.ErrorMessage(ResponseCode), MsgBoxStyle.OkOnly, "Activate")
                End If
                System.IO.File.Delete(sCurrentFilePath)
            Else
                MsgBox("Create a new file or open a file to make this function work.", MsgBoxStyle.OkOnly, "Activate")
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    ''' <summary>
    ''' This mirrors 5412 activation, but builds the node with True and hands the file to
    ''' DeactivateFile.
    ''' </summary>
    Private Sub btn5412Deactivate_Click(sender As Object, e As EventArgs) Handles btn5412Deactivate.Click
        Dim ResponseCode As ErrorCodes
        Dim sCurrentFilePath As String
        sCurrentFilePath = gsFilePath
        Try
            If Not sCurrentFilePath = "" Then
                sCurrentFilePath = System.IO.Path.ChangeExtension(sCurrentFilePath, Nothing) & "~" & System.IO.Path.GetExtension(sCurrentFilePath)
                Dim XmlDocumentCurrent As XmlDocument
                XmlDocumentCurrent = clsXML.FileCreate
                clsXML.FileAddInstrument(XmlCreate5412(XmlDocumentCurrent, True))
                clsXML.FileWrite(sCurrentFilePath)
                ResponseCode = clsStimulusControl.DeactivateFile(sCurrentFilePath)
                If Not ResponseCode = 0 Then
                    MsgBox(clsStimulusControl.ErrorMessage(ResponseCode), MsgBoxStyle.OkOnly, "Deactivate")
                End If
                System.IO.File.Delete(sCurrentFilePath)
            Else
                MsgBox("Create a new file or open a file to make this function work.", MsgBoxStyle.OkOnly, "Deactivate")
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    ''' <summary>
    ''' Starts the NI-FGEN soft front panel for the device in the connection string; where that
    ''' panel isn't installed it does nothing.
    ''' </summary>
    Private Sub btn5412FrontPanel_Click(sender As Object, e As EventArgs) Handles btn5412FrontPanel.Click
        Try
            Dim sPath As String
            ' As with the 6541, NIIVIPATH must end with a backslash for this folder path to
            ' resolve. A missing folder or executable ends the handler silently.
            sPath = System.Environment.GetEnvironmentVariable("NIIVIPATH") & "Drivers\niFgen"
            If System.IO.Directory.Exists(sPath) Then
                sPath = sPath & "\NI-FGEN_Soft_Front_Panel.exe"
                If System.IO.File.Exists(sPath) Then
                    Try
                        Me.WindowState = FormWindowState.Minimized
                        ' The device name from txt5412ConnectionString follows " -- /device:", and
                        ' Shell receives the whole string as one command line.
                        sPath = sPath & " -- /device:" & txt5412ConnectionString.Text
                        Shell(sPath, AppWinStyle.NormalFocus, True)
                    Catch ex As Exception

                    Finally
                        Me.WindowState = FormWindowState.Normal
                        Me.Refresh()
                    End Try
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    Private Sub btn5412Configuration_Click(sender As Object, e As EventArgs) Handles btn5412Configuration.Click
        Try

        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    Private Sub btn5412Help_Click(sender As Object, e As EventArgs) Handles btn5412Help.Click
        Try

        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

#End Region

End Class
