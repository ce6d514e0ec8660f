' Runs the form's serial terminal and its prober controller connection. The button handlers share
' one DorrovelSerial object in gcSerial: Connect replaces it, Close releases it, and Send, Receive
' and Send File refuse to run without it. Driver errors go both to the results box and, through
' LogAdd, to a log file. Unexpected exceptions are shown in a message box rather than leaving the
' handler. ProberConnect and ProberDisconnect apply the same replace-or-release handling to
' gProberController.
Option Strict Off
Option Explicit On

Partial Public Class frmProberDiagnostics
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Manufacturing mode is on when the program is started with the /Mfg switch.
    ''' </summary>
    Private Sub frmProberDiagnostics_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Command() returns the whole argument text, so the match is exact and case-sensitive:
        ' "/mfg", or "/Mfg" with any other argument beside it, leaves bMfgMode False.
        bMfgMode = (Command() = "/Mfg")
    End Sub

#Region " Serial Terminal "

    ''' <summary>Lists the serial ports of this machine as COMn.</summary>
    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        Try
            ' Clearing first lets repeated Find presses rebuild the list instead of adding
            ' duplicates.
            cboSerialPort.Items.Clear()
            ' Each port number is turned into the "COMn" text that btnConnect_Click later strips
            ' with Substring(3).
            For Each iPort As Integer In DorrovelSerial.DorrovelSerial.PortNumbers()
                cboSerialPort.Items.Add("COM" & iPort)
            Next
            ' The first entry is selected only when one exists, because setting SelectedIndex to 0
            ' on an empty list throws.
            If cboSerialPort.Items.Count > 0 Then
                cboSerialPort.SelectedIndex = 0
            End If
            txtResultsCom.AppendText("Serial ports found: " & cboSerialPort.Items.Count & vbCrLf)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, vbOKOnly, "Exception Error")
        End Try
    End Sub

    Private Sub btnConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConnect.Click
        Dim serror As DorrovelSerial.DorrovelSerial.SerialError
        Try
            ' Any earlier port is closed and dropped before the new object is built, so gcSerial
            ' holds at most one DorrovelSerial.
            If gcSerial IsNot Nothing Then
                If gcSerial.SerialIsOpen = True Then
                    gcSerial.SerialClose()
                End If
                gcSerial = Nothing
            End If
            ' The results box and the log check box state are read only here, so changing the
            ' check box takes effect at the next Connect.
            gcSerial = New DorrovelSerial.DorrovelSerial(txtResultsCom, chkLogSerialCalls.Checked)

            ' Substring(3) drops the "COM" prefix and Val reads the leading digits, so "COM12"
            ' gives 12. With nothing selected, SelectedItem is Nothing and the call throws into
            ' the Catch below.
            Dim nCom As Integer = CInt(Val(cboSerialPort.SelectedItem.ToString.Substring(3)))
            serror = gcSerial.SerialInit(nCom, CInt(Val(cboBaudRate.Text)))
            ' With Option Strict Off any nonzero SerialError converts to True and counts as
            ' failure. gcSerial is then cleared, so the other buttons report the port as not open.
            If serror Then
                LogAdd("Serial Init " & gcSerial.ErrorMessage(serror))
                txtResultsCom.AppendText("Serial Init " & gcSerial.ErrorMessage(serror) & vbCrLf)
                gcSerial = Nothing
                Exit Sub
            End If
            txtResultsCom.AppendText(cboSerialPort.Text & " open at " & cboBaudRate.Text & vbCrLf)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, vbOKOnly, "Exception Error")
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            If gcSerial IsNot Nothing Then
                If gcSerial.SerialIsOpen = True Then
                    gcSerial.SerialClose()
                End If
                gcSerial = Nothing
                txtResultsCom.AppendText("Serial port closed" & vbCrLf)
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, vbOKOnly, "Exception Error")
        End Try
    End Sub

    Private Sub btnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend.Click
        Dim serror As DorrovelSerial.DorrovelSerial.SerialError
        Try
            ' gcSerial is set only by a Connect whose SerialInit succeeded, so this test is the
            ' only open-port check before writing.
            If gcSerial Is Nothing Then
                txtResultsCom.AppendText("Serial Port Not Open" & vbCrLf)
                Exit Sub
            End If
            serror = gcSerial.SerialWriteData(txtSendString.Text)
            If serror Then
                LogAdd("Serial Write Data " & gcSerial.ErrorMessage(serror))
                txtResultsCom.AppendText("Serial Write Data " & gcSerial.ErrorMessage(serror) & vbCrLf)
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, vbOKOnly, "Exception Error")
        End Try
    End Sub

    ''' <summary>Reads txtLength characters (-1: one reply) within txtTimeout milliseconds.</summary>
    Private Sub btnReceive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReceive.Click
        Dim serror As DorrovelSerial.DorrovelSerial.SerialError
        Dim sInput As String = ""
        Dim sBuffer As String = ""
        Try
            If gcSerial Is Nothing Then
                txtResultsCom.AppendText("Serial Port Not Open" & vbCrLf)
                Exit Sub
            End If
            ' Val turns empty or non-numeric length and timeout text into 0. Per the summary, a
            ' length of -1 asks for one reply.
            serror = gcSerial.SerialReadData(sInput, CInt(Val(txtLength.Text)), sBuffer, CInt(Val(txtTimeout.Text)))
            ' The text is shown in brackets before the error check, so a failed or empty read
            ' still appears, as "[]" when nothing arrived.
            txtRecievedStrings.AppendText("[" & sInput & "]" & vbCrLf)
            If serror Then
                LogAdd("Serial Read Data " & gcSerial.ErrorMessage(serror))
                txtResultsCom.AppendText("Serial Read Data " & gcSerial.ErrorMessage(serror) & vbCrLf)
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, vbOKOnly, "Exception Error")
        End Try
    End Sub

    Private Sub btnSendFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendFile.Click
        Dim serror As DorrovelSerial.DorrovelSerial.SerialError
        Dim sLog As String = ""
        Try
            If gcSerial Is Nothing Then
                txtResultsCom.AppendText("Serial Port Not Open" & vbCrLf)
                Exit Sub
            End If
            ' DereferenceLinks makes the dialog return the target of a shortcut rather than the
            ' shortcut file itself.
            OpenFileDialog1.DereferenceLinks = True
            OpenFileDialog1.Filter = "All Files (*.*)|*.*"
            If OpenFileDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                serror = gcSerial.SerialSendFile(OpenFileDialog1.FileName, sLog)
                ' The log text filled in by SerialSendFile is shown whether or not the send
                ' reported an error.
                txtRecievedStrings.AppendText(sLog)
                If serror Then
                    LogAdd("Serial Send File " & gcSerial.ErrorMessage(serror))
                    txtResultsCom.AppendText("Serial Send File " & gcSerial.ErrorMessage(serror) & vbCrLf)
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, vbOKOnly, "Exception Error")
        End Try
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        ' Only the received-text box is cleared; the results box keeps its history.
        txtRecievedStrings.Clear()
    End Sub

#End Region

    ''' <summary>Appends a time-stamped line to the user's Dorrovel\ProberDiagnostics.log.</summary>
    Private Sub LogAdd(ByVal sText As String)
        ' Every failure, such as a denied folder or a locked file, is swallowed, so logging never
        ' interrupts the handlers that call it.
        Try
            Dim sFolder As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Dorrovel")
            ' CreateDirectory does nothing when the folder already exists, so it can run before
            ' every append.
            System.IO.Directory.CreateDirectory(sFolder)
            System.IO.File.AppendAllText(System.IO.Path.Combine(sFolder, "ProberDiagnostics.log"), Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & sText & vbCrLf)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Opens a new controller connection in place of any old one; boot loader mode counts as
    ''' connected, as in btnConnectNMC_Click.
    ''' </summary>
    Private Function ProberConnect() As Boolean
        Dim bReset As Boolean
        Dim siError As ProberController.clsProberController.ErrorCode
        ' The old controller is closed before the new one is opened, so this form never has two
        ' open at once.
        If Not gProberController Is Nothing Then
            gProberController.Close()
            gProberController = Nothing
        End If
        gProberController = New ProberController.clsProberController
        siError = gProberController.Open(0, bReset)
        ' An error counts as failure only while bReset is False, so an error reported together
        ' with bReset True still returns True. On failure the unopened controller stays in
        ' gProberController.
        If siError <> ProberController.clsProberController.ErrorCode.NoError And Not bReset Then
            DisplayStatusString("Controller Open: " + gProberController.ErrorMessage(siError))
            Return False
        End If
        Return True
    End Function

    Private Sub ProberDisconnect()
        ' Does nothing when no controller exists, so callers need not check first.
        If Not gProberController Is Nothing Then
            gProberController.Close()
            gProberController = Nothing
        End If
    End Sub

End Class
