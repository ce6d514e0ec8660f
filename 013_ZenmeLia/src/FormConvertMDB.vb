Public Class FormConvertMDB

    ''' <summary>
    ''' Set by SetMDBName alongside the text box; ConvertMDB reads the path from txtMDBPath, so
    ''' editing the box after the setter changes what is converted.
    ''' </summary>
    Dim sMDBFileName As String
    Dim sVDB5FileName As String
    ''' <summary>
    ''' Result of the last ProcessMDBTree call, after the remapping in ConvertMDB; GetStatus hands
    ''' it to the caller and it keeps the enum's default until a conversion reaches that call.
    ''' </summary>
    Dim vdbReturn As HWVDBConvert.HWVDBConvert.enumErrorCode
    ''' <summary>
    ''' Set by the caller before showing the form so the Shown handler runs the conversion without a
    ''' click on Convert.
    ''' </summary>
    Public bAutoStart As Boolean = False


    Private Sub btnConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConvert.Click
        ConvertMDB()
    End Sub

    ''' <summary>
    ''' Runs on the UI thread: disables both buttons, reports each step to RichTextBox1 and, when
    ''' "Log Error Only" is unchecked, also to the log file, then re-enables the buttons even after
    ''' an exception.
    ''' </summary>
    Private Sub ConvertMDB()


        Dim sLogFile As String

        Dim fsLogFile As System.IO.FileStream = Nothing

        Dim strMessage As String
        Dim TimeDiff As TimeSpan

        Dim tStart As Date
        Dim tEnd As Date
        Try
            btnClose.Enabled = False
            btnConvert.Enabled = False

            Dim vdbHWVDBConvert As New HWVDBConvert.HWVDBConvert

            ' FileMode.Create below replaces any log left by an earlier run in this folder.
            sLogFile = ModGlobal.g_BoardFilePath & "\" & "HWVDB4Log.txt"

            ' When the box is checked the stream stays Nothing and is passed as Nothing to
            ' ProcessMDBTree, so every later write is guarded by this same test.
            If chkLogErrorsOnly.CheckState = CheckState.Unchecked Then
                fsLogFile = New System.IO.FileStream(sLogFile, IO.FileMode.Create)
            End If

            tStart = Now()
            'Generate log
            txtStart.Text = tStart.TimeOfDay.ToString

            strMessage = "Start Time: " & tStart.TimeOfDay.ToString & vbCrLf

            RichTextBox1.AppendText(strMessage)
            ' Forces a repaint now, since the window cannot process paint messages while the
            ' conversion holds the UI thread.
            RichTextBox1.Update()

            If chkLogErrorsOnly.CheckState = CheckState.Unchecked Then
                ' Text goes out as UTF-16 little-endian without a byte-order mark; GetByteCount
                ' equals the length of the array GetBytes returns, so the whole message is
                ' written.
                fsLogFile.Write(System.Text.Encoding.Unicode.GetBytes(strMessage), 0, System.Text.Encoding.Unicode.GetByteCount(strMessage))
            End If

            strMessage = "Create Log File " & sLogFile & vbCrLf

            RichTextBox1.AppendText(strMessage)
            RichTextBox1.Update()

            If chkLogErrorsOnly.CheckState = CheckState.Unchecked Then
                fsLogFile.Write(System.Text.Encoding.Unicode.GetBytes(strMessage), 0, System.Text.Encoding.Unicode.GetByteCount(strMessage))
            End If

            strMessage = "MDB File: " & txtMDBPath.Text & vbCrLf

            RichTextBox1.AppendText(strMessage)
            RichTextBox1.Update()

            If chkLogErrorsOnly.CheckState = CheckState.Unchecked Then
                fsLogFile.Write(System.Text.Encoding.Unicode.GetBytes(strMessage), 0, System.Text.Encoding.Unicode.GetByteCount(strMessage))
            End If

            strMessage = "VDB4 File: " & txtvdb4Path.Text & vbCrLf

            RichTextBox1.AppendText(strMessage)
            RichTextBox1.Update()

            If chkLogErrorsOnly.CheckState = CheckState.Unchecked Then
                fsLogFile.Write(System.Text.Encoding.Unicode.GetBytes(strMessage), 0, System.Text.Encoding.Unicode.GetByteCount(strMessage))
            End If

            ' The converter receives the text box paths, the output control, the log stream (or
            ' Nothing), a template file expected in the program's startup folder and both check
            ' box settings.
            vdbReturn = vdbHWVDBConvert.ProcessMDBTree(txtMDBPath.Text, txtvdb4Path.Text, RichTextBox1, fsLogFile, System.Windows.Forms.Application.StartupPath & "\" & "Template.HWDB", chkLogErrorsOnly.Checked, chkShowDetail.Checked)

            If vdbReturn <> HWVDBConvert.HWVDBConvert.enumErrorCode.Convert_Success Then
                strMessage = vdbHWVDBConvert.ErrorMessage(vdbReturn) & vbCrLf

                RichTextBox1.AppendText(strMessage)
                RichTextBox1.Update()

                If chkLogErrorsOnly.CheckState = CheckState.Unchecked Then
                    fsLogFile.Write(System.Text.Encoding.Unicode.GetBytes(strMessage), 0, System.Text.Encoding.Unicode.GetByteCount(strMessage))
                End If

                ' The error text is shown and logged before the remapping below, so the user still
                ' sees it even when the status becomes success.
                MsgBox(strMessage)
                ' These three codes are reported to the caller through GetStatus as
                ' Convert_Success; any other failure code is kept.
                If vdbReturn = HWVDBConvert.HWVDBConvert.enumErrorCode.HWVDB_Error_ReservedInfo Then
                    vdbReturn = HWVDBConvert.HWVDBConvert.enumErrorCode.Convert_Success
                End If

                If vdbReturn = HWVDBConvert.HWVDBConvert.enumErrorCode.HWVDB_Error_FutureInfo Then
                    vdbReturn = HWVDBConvert.HWVDBConvert.enumErrorCode.Convert_Success
                End If

                If vdbReturn = HWVDBConvert.HWVDBConvert.enumErrorCode.Convert_Success_FutureInfo Then
                    vdbReturn = HWVDBConvert.HWVDBConvert.enumErrorCode.Convert_Success
                End If

            End If

            tEnd = Now()

            'Generate log
            txtEnd.Text = tEnd.TimeOfDay.ToString

            strMessage = "End Time:  " & tEnd.TimeOfDay.ToString & vbCrLf
            RichTextBox1.AppendText(strMessage)
            RichTextBox1.Update()

            If chkLogErrorsOnly.CheckState = CheckState.Unchecked Then
                fsLogFile.Write(System.Text.Encoding.Unicode.GetBytes(strMessage), 0, System.Text.Encoding.Unicode.GetByteCount(strMessage))
            End If

            ' TotalMinutes is fractional, e.g. a 90-second run is written as 1.5.
            TimeDiff = tEnd.Subtract(tStart)

            strMessage = "Elapsed Minutes:  " & TimeDiff.TotalMinutes.ToString & vbCrLf
            RichTextBox1.AppendText(strMessage)
            RichTextBox1.Update()

            If chkLogErrorsOnly.CheckState = CheckState.Unchecked Then
                fsLogFile.Write(System.Text.Encoding.Unicode.GetBytes(strMessage), 0, System.Text.Encoding.Unicode.GetByteCount(strMessage))
            End If

            strMessage = "Conversion Complete!" & vbCrLf
            RichTextBox1.AppendText(strMessage)
            RichTextBox1.Update()

            If chkLogErrorsOnly.CheckState = CheckState.Unchecked Then
                fsLogFile.Write(System.Text.Encoding.Unicode.GetBytes(strMessage), 0, System.Text.Encoding.Unicode.GetByteCount(strMessage))

                fsLogFile.Close()
                fsLogFile.Dispose()
            End If

            vdbHWVDBConvert.CloseDatabase()

        Catch ex As Exception
            If fsLogFile IsNot Nothing Then
                fsLogFile.Close()
            End If
            MsgBox("Exception: " & ex.Message.ToString)
        End Try

        ' Reached after both a normal finish and a caught exception, so the form never stays with
        ' its buttons disabled.
        btnConvert.Enabled = True
        btnClose.Enabled = True

    End Sub
    Private Sub RichTextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RichTextBox1.TextChanged
        ' Moving the caret to the end and scrolling keeps the newest progress line visible as text
        ' is appended.
        RichTextBox1.SelectionStart = RichTextBox1.TextLength
        RichTextBox1.ScrollToCaret()

    End Sub

    Public Sub SetMDBName(ByVal sFilename As String)
        sMDBFileName = sFilename
        txtMDBPath.Text = sFilename
    End Sub

    Public Sub SetVDB5Name(ByVal sFilename As String)
        sVDB5FileName = sFilename
        txtvdb4Path.Text = sFilename
    End Sub

    Public Sub GetVDB5Name(ByRef sFilename As String)
        sFilename = sVDB5FileName
    End Sub
    ''' <summary>
    ''' Returns the enum value widened to Integer.
    ''' </summary>
    Public Function GetStatus() As Integer
        GetStatus = vdbReturn
    End Function

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Hiding instead of closing keeps the instance alive, so the caller can still read
        ' GetStatus afterwards.
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Shown fires once, on first display, so auto-start does not repeat if the hidden form is
    ''' shown again.
    ''' </summary>
    Private Sub FormConvertMDB_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If (bAutoStart) Then
            ConvertMDB()
        End If
    End Sub
End Class
