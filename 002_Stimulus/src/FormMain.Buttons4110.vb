Imports StimulusControl.StimulusControl
Imports System.Xml

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

#Region "Output Change Code"

    ''' <summary>
    ''' OutputChange4110_2CH1 sets the channel 1 numeric inputs to match the selected current range
    ''' and output function. Both of the channel's combo boxes call it from their
    ''' SelectedIndexChanged handlers, so the bounds always follow the latest pair of choices. It
    ''' first picks the current bounds from the range box. It then applies them to the current
    ''' control in either function branch. Between the branches only the captions and the voltage
    ''' precision change.
    ''' </summary>
    Private Sub OutputChange4110_2CH1()

        Try
            Dim dCurrentLimitStepping As Double
            Dim dMaximumCurrent As Double
            Dim dMinimumCurrent As Double
            Dim iDecimalPlaces As Integer

            ' Index 0 picks the low range: 0.0002 to 0.02 in steps of 0.000001, shown to 6
            ' decimals so a single step is visible. Every other index, including -1 when nothing
            ' is selected, falls to the high range: 0.01 to 1.0 in steps of 0.0001 at 4 decimals.
            If cb4110_2CH1CurrentRange.SelectedIndex = 0 Then
                dMaximumCurrent = 0.02
                dMinimumCurrent = 0.0002
                dCurrentLimitStepping = 0.000001
                iDecimalPlaces = 6

            Else
                dMaximumCurrent = 1.0
                dMinimumCurrent = 0.01
                dCurrentLimitStepping = 0.0001
                iDecimalPlaces = 4
            End If

            ' Function index 0 makes voltage the set value and current the limit. Any other index
            ' swaps the roles, so the captions read "Voltage Limit" and "Current Level". The
            ' voltage step becomes 0.0001 at 4 decimals.
            If cb4110_2CH1OutputFunction.SelectedIndex = 0 Then
                nud4110_2CH1VoltageLevel.Increment = 0.001
                nud4110_2CH1VoltageLevel.DecimalPlaces = 5
                ' The voltage control spans 0 to 20 here. The Else branch sets only Maximum, so
                ' Minimum there is whatever it held before.
                nud4110_2CH1VoltageLevel.Minimum = 0
                nud4110_2CH1VoltageLevel.Maximum = 20
                lbl4110_2CH1VoltageLevel.Text = "Voltage Level"

                ' The Double values convert implicitly to Decimal for the NumericUpDown
                ' properties. Minimum is set before Maximum, and the control clamps its Value to
                ' each new bound. For example, 0.5 on the high range becomes 0.02 after switching
                ' to the low range. Switching back leaves 0.02, because it already lies inside
                ' 0.01 to 1.0.
                nud4110_2CH1CurrentLimit.Increment = dCurrentLimitStepping
                nud4110_2CH1CurrentLimit.DecimalPlaces = iDecimalPlaces
                nud4110_2CH1CurrentLimit.Minimum = dMinimumCurrent
                nud4110_2CH1CurrentLimit.Maximum = dMaximumCurrent
                lbl4110_2CH1CurrentLimit.Text = "Current Limit"
            Else
                nud4110_2CH1VoltageLevel.Increment = 0.0001
                nud4110_2CH1VoltageLevel.DecimalPlaces = 4
                nud4110_2CH1VoltageLevel.Maximum = 20
                lbl4110_2CH1VoltageLevel.Text = "Voltage Limit"

                nud4110_2CH1CurrentLimit.Increment = dCurrentLimitStepping
                nud4110_2CH1CurrentLimit.DecimalPlaces = iDecimalPlaces
                nud4110_2CH1CurrentLimit.Minimum = dMinimumCurrent
                nud4110_2CH1CurrentLimit.Maximum = dMaximumCurrent
                lbl4110_2CH1CurrentLimit.Text = "Current Level"
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try

    End Sub


    ''' <summary>
    ''' OutputChange4110_2CH2 mirrors the channel 1 routine, with the same two current ranges. It
    ''' bounds the voltage control to -20 through 0, so this channel only accepts zero or negative
    ''' voltages. Both function branches set these bounds explicitly.
    ''' </summary>
    Private Sub OutputChange4110_2CH2()
        Try
            Dim dCurrentLimitStepping As Double
            Dim dMaximumCurrent As Double
            Dim dMinimumCurrent As Double
            Dim iDecimalPlaces As Integer

            If cb4110_2CH2CurrentRange.SelectedIndex = 0 Then
                dMaximumCurrent = 0.02
                dMinimumCurrent = 0.0002
                dCurrentLimitStepping = 0.000001
                iDecimalPlaces = 6

            Else
                dMaximumCurrent = 1.0
                dMinimumCurrent = 0.01
                dCurrentLimitStepping = 0.0001
                iDecimalPlaces = 4
            End If

            If cb4110_2CH2OutputFunction.SelectedIndex = 0 Then
                nud4110_2CH2VoltageLevel.Increment = 0.001
                nud4110_2CH2VoltageLevel.DecimalPlaces = 5
                ' Minimum goes first, then Maximum, and each clamps the current Value. A leftover
                ' value of 5 ends at 0; a leftover -25 ends at -20.
                nud4110_2CH2VoltageLevel.Minimum = -20
                nud4110_2CH2VoltageLevel.Maximum = 0
                lbl4110_2CH2VoltageLevel.Text = "Voltage Level"

                nud4110_2CH2CurrentLimit.Increment = dCurrentLimitStepping
                nud4110_2CH2CurrentLimit.DecimalPlaces = iDecimalPlaces
                nud4110_2CH2CurrentLimit.Minimum = dMinimumCurrent
                nud4110_2CH2CurrentLimit.Maximum = dMaximumCurrent
                lbl4110_2CH2CurrentLimit.Text = "Current Limit"
            Else
                nud4110_2CH2VoltageLevel.Increment = 0.0001
                nud4110_2CH2VoltageLevel.DecimalPlaces = 4
                nud4110_2CH2VoltageLevel.Minimum = -20
                nud4110_2CH2VoltageLevel.Maximum = 0
                lbl4110_2CH2VoltageLevel.Text = "Voltage Limit"

                nud4110_2CH2CurrentLimit.Increment = dCurrentLimitStepping
                nud4110_2CH2CurrentLimit.DecimalPlaces = iDecimalPlaces
                nud4110_2CH2CurrentLimit.Minimum = dMinimumCurrent
                nud4110_2CH2CurrentLimit.Maximum = dMaximumCurrent
                lbl4110_2CH2CurrentLimit.Text = "Current Level"
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

#End Region


#Region "General Buttons"

    ''' <summary>
    ''' Activate All writes a temporary XML file that holds all four instruments. It passes that
    ''' file to clsStimulusControl.ActivateFile and then deletes it. It needs gsFilePath to be set
    ''' by creating or opening a file first; otherwise it only shows a prompt. The temporary file
    ''' sits beside the setup file, for example C:\setups\bench.xml becomes C:\setups\bench~.xml.
    ''' </summary>
    Private Sub ActivateToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ActivateToolStripMenuItem.Click
        Dim ResponseCode As ErrorCodes
        Dim sCurrentFilePath As String
        sCurrentFilePath = gsFilePath
        Try
            If Not sCurrentFilePath = "" Then
                sCurrentFilePath = System.IO.Path.ChangeExtension(sCurrentFilePath, Nothing) & "~" & System.IO.Path.GetExtension(sCurrentFilePath)
                Dim XmlDocumentCurrent As XmlDocument
                ' FileCreate supplies the document that the XmlCreate helpers build their nodes
                ' in. FileWrite takes only a path, so the instruments added through
                ' FileAddInstrument before it are what reaches the file. Keep the order: create,
                ' add each instrument, write, then activate.
                XmlDocumentCurrent = clsXML.FileCreate
                ' Every XmlCreate call here passes False as its second argument. The deactivate
                ' handlers pass True instead, which is the only difference in how the two kinds of
                ' file are built.
                clsXML.FileAddInstrument(XmlCreate4110_1(XmlDocumentCurrent, False))
                clsXML.FileAddInstrument(XmlCreate4110_2(XmlDocumentCurrent, False))
                clsXML.FileAddInstrument(XmlCreate6541(XmlDocumentCurrent, False))
                clsXML.FileAddInstrument(XmlCreate5412(XmlDocumentCurrent, False))
                clsXML.FileWrite(sCurrentFilePath)
                ' A response code of 0 counts as success. Any other code is turned into text by
                ' clsStimulusControl.ErrorMessage and shown. The temporary file is deleted in
                ' either case.
                ResponseCode = clsStimulusControl.ActivateFile(sCurrentFilePath)
                If Not ResponseCode = 0 Then
                    MsgBox(clsStimulusControl.ErrorMessage(ResponseCode), MsgBoxStyle.OkOnly, "Activate All Error")
                End If
                ' Deleting the ~ copy leaves the user's setup file at gsFilePath as the only file
                ' left on disk after the call.
                System.IO.File.Delete(sCurrentFilePath)
            Else
                MsgBox("Create a new file or open a file to make this function work.", MsgBoxStyle.OkOnly, "Activate All")
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    ''' <summary>
    ''' Deactivate All follows the same path as Activate All: same temporary name, same four
    ''' instruments. It passes True to each XmlCreate helper and hands the file to
    ''' clsStimulusControl.DeactivateFile.
    ''' </summary>
    Private Sub DeactivateAllToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeactivateAllToolStripMenuItem.Click
        Dim ResponseCode As ErrorCodes
        Dim sCurrentFilePath As String
        sCurrentFilePath = gsFilePath
        Try
            If Not sCurrentFilePath = "" Then
                sCurrentFilePath = System.IO.Path.ChangeExtension(sCurrentFilePath, Nothing) & "~" & System.IO.Path.GetExtension(sCurrentFilePath)
                Dim XmlDocumentCurrent As XmlDocument
                XmlDocumentCurrent = clsXML.FileCreate
                clsXML.FileAddInstrument(XmlCreate4110_1(XmlDocumentCurrent, True))
                clsXML.FileAddInstrument(XmlCreate4110_2(XmlDocumentCurrent, True))
                clsXML.FileAddInstrument(XmlCreate6541(XmlDocumentCurrent, True))
                clsXML.FileAddInstrument(XmlCreate5412(XmlDocumentCurrent, True))
                clsXML.FileWrite(sCurrentFilePath)
                ' Success is again a response of 0. A failure is reported, and the temporary file
                ' is still deleted afterwards.
                ResponseCode = clsStimulusControl.DeactivateFile(sCurrentFilePath)
                If Not ResponseCode = 0 Then

                    MsgBox(clsStimulusControl.ErrorMessage(ResponseCode), MsgBoxStyle.OkOnly, "Deativate All Error")
                End If
                System.IO.File.Delete(sCurrentFilePath)
            Else
                MsgBox("Create a new file or open a file to make this function work.", MsgBoxStyle.OkOnly, "Deactivate All")
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

#End Region


#Region "4110_2 Specific Code"

    ''' <summary>
    ''' The combo-box handlers only forward to the channel's OutputChange routine. Their own Try
    ''' block shows any exception that escapes that routine in the same critical message box.
    ''' </summary>
    Private Sub cb4110_2CH0OutputFunction_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb4110_2CH0OutputFunction.SelectedIndexChanged
        Try
            OutputChange4110_2CH0()
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try

    End Sub

    Private Sub cb4110_2CH1OutputFunction_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb4110_2CH1OutputFunction.SelectedIndexChanged
        Try
            OutputChange4110_2CH1()
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    ''' <summary>
    ''' A current range change also has to rerun the channel routine. The current bounds depend on
    ''' the range box, while the captions depend on the function box.
    ''' </summary>
    Private Sub cb4110_2CH1CurrentRange_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb4110_2CH1CurrentRange.SelectedIndexChanged
        Try
            OutputChange4110_2CH1()
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    Private Sub cb4110_2CH2OutputFunction_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb4110_2CH2OutputFunction.SelectedIndexChanged
        Try
            OutputChange4110_2CH2()
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    Private Sub cb4110_2CH2CurrentRange_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb4110_2CH2CurrentRange.SelectedIndexChanged
        Try
            OutputChange4110_2CH2()
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

#End Region


#Region "4110_1 Specific"
    ''' <summary>
    ''' Activating one instrument uses the same temporary-file path as Activate All, but adds only
    ''' the 4110_1 node. ActivateFile therefore receives a file that describes just this instrument.
    ''' </summary>
    Private Sub btn4110_1Activate_Click(sender As Object, e As EventArgs) Handles btn4110_1Activate.Click
        Dim ResponseCode As ErrorCodes
        Dim sCurrentFilePath As String
        sCurrentFilePath = gsFilePath
        Try
            If Not sCurrentFilePath = "" Then
                sCurrentFilePath = System.IO.Path.ChangeExtension(sCurrentFilePath, Nothing) & "~" & System.IO.Path.GetExtension(sCurrentFilePath)
                Dim XmlDocumentCurrent As XmlDocument
                XmlDocumentCurrent = clsXML.FileCreate
                clsXML.FileAddInstrument(XmlCreate4110_1(XmlDocumentCurrent, False))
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
    ''' This is the single-instrument counterpart of Deactivate All. The file holds only the 4110_1
    ''' node, built with True, and is passed to DeactivateFile.
    ''' </summary>
    Private Sub btn4110_1DeActivate_Click(sender As Object, e As EventArgs) Handles btn4110_1DeActivate.Click
        Dim ResponseCode As ErrorCodes
        Dim sCurrentFilePath As String
        sCurrentFilePath = gsFilePath
        Try
            If Not sCurrentFilePath = "" Then
                sCurrentFilePath = System.IO.Path.ChangeExtension(sCurrentFilePath, Nothing) & "~" & System.IO.Path.GetExtension(sCurrentFilePath)
                Dim XmlDocumentCurrent As XmlDocument
                XmlDocumentCurrent = clsXML.FileCreate
                clsXML.FileAddInstrument(XmlCreate4110_1(XmlDocumentCurrent, True))
                clsXML.FileWrite(sCurrentFilePath)
                ResponseCode = clsStimulusControl.DeactivateFile(sCurrentFilePath)
                If Not ResponseCode = 0 Then
                    MsgBox(clsStimulusControl.ErrorMessage(ResponseCode), MsgBoxStyle.OkOnly, "Deativate")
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
    ''' The front-panel path is built by appending "Drivers\niDCPower" directly to the NIIVIPATH
    ''' environment variable, so that value must end with a backslash. If the variable is unset,
    ''' GetEnvironmentVariable returns Nothing. The path then becomes relative and is checked
    ''' against the current directory. When the folder or the executable is absent, the handler does
    ''' nothing and shows no message.
    ''' </summary>
    Private Sub btn4110_1FrontPanel_Click(sender As Object, e As EventArgs) Handles btn4110_1FrontPanel.Click

        Dim sPath As String
        sPath = System.Environment.GetEnvironmentVariable("NIIVIPATH") & "Drivers\niDCPower"
        Try


            If System.IO.Directory.Exists(sPath) Then
                sPath = sPath & "\NI-DCPower_Soft_Front_Panel.exe"
                If System.IO.File.Exists(sPath) Then
                    Try
                        ' The form is minimized while the external panel runs. The Finally block
                        ' restores and repaints it even if the launch throws. The inner Catch
                        ' keeps that exception from reaching the outer message box.
                        Me.WindowState = FormWindowState.Minimized
                        ' The device name typed in the connection-string box is appended after "
                        ' -- /device:". Shell then receives the executable path and these
                        ' arguments as one command line.
                        sPath = sPath & " -- /device:" & txt4110_1ConnectionString.Text
                        ' Passing True for Wait blocks the UI thread until the launched panel
                        ' exits. That is why the restore and the Refresh in Finally run only after
                        ' the panel closes.
                        Shell(sPath, AppWinStyle.NormalFocus, True)
                    Catch ex As Exception

                    Finally
                        Me.WindowState = FormWindowState.Normal
                        Me.Refresh()
                    End Try
                Else

                End If
            Else

            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try

    End Sub

    Private Sub btn4110_1Configuration_Click(sender As Object, e As EventArgs) Handles btn4110_1Configuration.Click
        Try

        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    ''' <summary>
    ''' ShellExecute with the "open" verb hands the web address to the system's default handler. The
    ''' last argument, 1, asks for a normally shown window. Its return value is not checked, so a
    ''' failure to open raises no message here.
    ''' </summary>
    Private Sub btn4110_1Website_Click(sender As Object, e As EventArgs) Handles btn4110_1Website.Click
        Try
            ShellExecute(0, "open", "http://sine.ni.com/nips/cds/view/p/lang/en/nid/202609", "", "", 1)
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    ''' <summary>
    ''' The manual button opens a PDF address the same way, through the default handler for that
    ''' link.
    ''' </summary>
    Private Sub btn4110_1Manual_Click(sender As Object, e As EventArgs) Handles btn4110_1Manual.Click
        Try
            ShellExecute(0, "open", "http://www.ni.com/pdf/manuals/371635f.pdf", "", "", 1)
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    Private Sub btn4110_1Help_Click(sender As Object, e As EventArgs) Handles btn4110_1Help.Click
        Try

        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

#End Region


#Region "4110_2 Specific"

    ''' <summary>
    ''' Activating the second instrument builds a temporary file that holds only the 4110_2 node,
    ''' created with False, and passes it to ActivateFile. The file is deleted whatever code comes
    ''' back.
    ''' </summary>
    Private Sub btn4110_2Activate_Click(sender As Object, e As EventArgs) Handles btn4110_2Activate.Click
        Dim ResponseCode As ErrorCodes
        Dim sCurrentFilePath As String
        sCurrentFilePath = gsFilePath
        Try
            If Not sCurrentFilePath = "" Then
                sCurrentFilePath = System.IO.Path.ChangeExtension(sCurrentFilePath, Nothing) & "~" & System.IO.Path.GetExtension(sCurrentFilePath)
                Dim XmlDocumentCurrent As XmlDocument
                XmlDocumentCurrent = clsXML.FileCreate
                clsXML.FileAddInstrument(XmlCreate4110_2(XmlDocumentCurrent, False))
                clsXML.FileWrite(sCurrentFilePath)
                ResponseCode = clsStimulusControl.ActivateFile(sCurrentFilePath)
                If Not ResponseCode = 0 Then
                    MsgBox(clsStimulusControl.ErrorMessage(ResponseCode), MsgBoxStyle.OkOnly, "Deativate All Error")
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
    ''' Deactivating the second instrument does the same with True and DeactivateFile. The setup
    ''' file at gsFilePath is only used to derive the temporary name.
    ''' </summary>
    Private Sub btn4110_2DeActivate_Click(sender As Object, e As EventArgs) Handles btn4110_2DeActivate.Click
        Dim ResponseCode As ErrorCodes
        Dim sCurrentFilePath As String
        sCurrentFilePath = gsFilePath
        Try
            If Not sCurrentFilePath = "" Then
                sCurrentFilePath = System.IO.Path.ChangeExtension(sCurrentFilePath, Nothing) & "~" & System.IO.Path.GetExtension(sCurrentFilePath)

                Dim XmlDocumentCurrent As XmlDocument
                XmlDocumentCurrent = clsXML.FileCreate
                clsXML.FileAddInstrument(XmlCreate4110_2(XmlDocumentCurrent, True))
                clsXML.FileWrite(sCurrentFilePath)
                ResponseCode = clsStimulusControl.DeactivateFile(sCurrentFilePath)
                If Not ResponseCode = 0 Then

                    MsgBox(clsStimulusControl.ErrorMessage(ResponseCode), MsgBoxStyle.OkOnly, "Deativate All Error")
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
    ''' This handler matches the first instrument's front-panel handler, but reads the device from
    ''' txt4110_2ConnectionString. Here the path is built inside the outer Try, so an error while
    ''' reading the environment variable also reaches the message box.
    ''' </summary>
    Private Sub btn4110_2FrontPanel_Click(sender As Object, e As EventArgs) Handles btn4110_2FrontPanel.Click
        Try
            Dim sPath As String
            sPath = System.Environment.GetEnvironmentVariable("NIIVIPATH") & "Drivers\niDCPower"
            If System.IO.Directory.Exists(sPath) Then
                sPath = sPath & "\NI-DCPower_Soft_Front_Panel.exe"
                If System.IO.File.Exists(sPath) Then
                    Try
                        ' Minimizing and then waiting on Shell keeps the form out of the way until
                        ' the panel closes. Finally then restores the window state and refreshes
                        ' it.
                        Me.WindowState = FormWindowState.Minimized
                        sPath = sPath & " -- /device:" & txt4110_2ConnectionString.Text
                        Shell(sPath, AppWinStyle.NormalFocus, True)
                    Catch ex As Exception

                    Finally
                        Me.WindowState = FormWindowState.Normal
                        Me.Refresh()
                    End Try
                Else

                End If
            Else

            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    Private Sub btn4110_2Configuration_Click(sender As Object, e As EventArgs) Handles btn4110_2Configuration.Click
        Try

        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    ''' <summary>
    ''' The website and manual buttons for this instrument open the same addresses as those of the
    ''' first instrument.
    ''' </summary>
    Private Sub btn4110_2Website_Click(sender As Object, e As EventArgs) Handles btn4110_2Website.Click
        Try
            ShellExecute(0, "open", "http://sine.ni.com/nips/cds/view/p/lang/en/nid/202609", "", "", 1)
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    Private Sub btn4110_2Manual_Click(sender As Object, e As EventArgs) Handles btn4110_2Manual.Click
        Try
            ShellExecute(0, "open", "http://www.ni.com/pdf/manuals/371635f.pdf", "", "", 1)
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

    Private Sub btn4110_2Help_Click(sender As Object, e As EventArgs) Handles btn4110_2Help.Click
        Try

        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

#End Region


#Region "6541 Specific"
    ''' <summary>
    ''' The 6541 website button opens its product page through the default handler, in the same way
    ''' as the other website buttons.
    ''' </summary>
    Private Sub btn6541Website_Click(sender As Object, e As EventArgs) Handles btn6541Website.Click
        Try
            ShellExecute(0, "open", "http://sine.ni.com/nips/cds/view/p/lang/en/nid/13820", "", "", 1)
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub

#End Region


#Region "About"
    ''' <summary>
    ''' The About box is shown modally. Dispose is called afterwards because a form shown with
    ''' ShowDialog is hidden, not disposed, when it closes. If ShowDialog throws, Dispose is skipped
    ''' and the error goes to the message box.
    ''' </summary>
    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        Dim About As New AboutBox
        Try
            About.ShowDialog()
            About.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.Source & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "Stimulus")
        End Try
    End Sub
#End Region


End Class
