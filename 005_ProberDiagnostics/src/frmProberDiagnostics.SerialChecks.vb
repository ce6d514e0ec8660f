' Runs three service actions against a prober: a communications check, a version check, and
' writing an encrypted program file. The two serial handlers share the form-level gcSerial object
' and replace any earlier instance. Each initialises on the port and baud chosen in the combo
' boxes, clears the write and read buffers, then alternates writes with reads that wait up to
' 2000. Each stops with a message box at the first nonzero SerialError, and for
' MultiTest_Wentworth repeats its exchange after writing "@1". The file writer needs no port; it
' encrypts the program text box with Triple DES and saves the bytes.
Imports TaltaRio.Prober
Imports System.Threading
Imports System.IO
Imports System.Security.Cryptography

Partial Public Class frmProberDiagnostics
    Inherits System.Windows.Forms.Form

#Region " Check Communications "

    Private Sub btnCheckCommunications_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckCommunications.Click
        Try

            ' These five types are refused before any port is touched; every other value,
            ' MultiTest_Wentworth included, continues.
            Select Case gptProber
                Case ProberType.Hopper_Genmark, ProberType.Janus, ProberType.NewWay, ProberType.Pegasus_Tokyo_Electron_D1, ProberType.None
                    MsgBox("Not supported!")
                    Exit Sub

            End Select

            ' Any earlier connection is closed and dropped so SerialInit runs on a fresh object;
            ' txtProberInfo is cleared and then handed to the new object's constructor.
            If gcSerial IsNot Nothing Then
                If gcSerial.SerialIsOpen = True Then
                    gcSerial.SerialClose()
                End If
                gcSerial = Nothing
            End If
            Me.txtProberInfo.Text = ""
            gcSerial = New DorrovelSerial.DorrovelSerial(Me.txtProberInfo, False)

            Dim serror As DorrovelSerial.DorrovelSerial.SerialError

            Dim fTest As Boolean
            Dim sBuffer As String
            sBuffer = ""

            ' Drops the first three characters of the list entry, so "COM3" gives 3; Val returns 0
            ' for text with no leading number.
            Dim nCom As Integer = CInt(Val(Me.cboSerialPort.SelectedItem.ToString.Substring(3)))
            ' Only an exception from SerialInit shows this message; a returned error code is
            ' handled just below.
            Try
                serror = gcSerial.SerialInit(nCom, CInt(Val(Me.cboBaudRate.Text)))
            Catch exSerial As Exception
                MsgBox("Port Unavailable")
                Exit Sub
            End Try

            ' SerialError is tested as a Boolean, so any nonzero code counts as failure and zero
            ' as success; sBuffer is still empty at this point.
            If serror Then
                MsgBox("Serial Init " + gcSerial.ErrorMessage(serror) + _
                    vbCrLf + sBuffer)
                Exit Sub
            End If

            Dim sOutput As String
            sOutput = ""
            ' Both buffers are cleared before the first write, so bytes left from earlier traffic
            ' are not read back as part of the reply.
            serror = gcSerial.SerialClearWriteBuffer()
            If serror Then
                MsgBox(gcSerial.ErrorMessage(serror) + _
                    vbCrLf + sBuffer)
                Exit Sub
            End If

            serror = gcSerial.SerialClearReadBuffer()
            If serror Then
                MsgBox(gcSerial.ErrorMessage(serror) + _
                    vbCrLf + sBuffer)
                Exit Sub
            End If

            serror = gcSerial.SerialWriteData("@0")
            If serror Then
                MsgBox("Serial Write Data " + gcSerial.ErrorMessage(serror) + _
                    vbCrLf + sBuffer)
                Exit Sub
            End If

            serror = gcSerial.SerialWriteData("EN ")
            If serror Then
                MsgBox("Serial Write Data " + gcSerial.ErrorMessage(serror) + _
                    vbCrLf + sBuffer)
                Exit Sub
            End If

            Dim sInput As String
            sInput = ""
            ' The reply to "EN " lands in sInput but is overwritten before parsing; sBuffer is
            ' passed along and appended to later error messages.
            serror = gcSerial.SerialReadData(sInput, -1, sBuffer, 2000)
            If serror Then
                MsgBox("Serial Read Data " + gcSerial.ErrorMessage(serror) + _
                    vbCrLf + sBuffer)
                Exit Sub
            End If

            serror = gcSerial.SerialWriteData("PX1 ")
            If serror Then
                MsgBox("Serial Write Data " + gcSerial.ErrorMessage(serror) + _
                    vbCrLf + sBuffer)
                Exit Sub
            End If

            ' Both strings are reset so the parsed text holds only the answer to "PX1 ".
            sInput = ""
            sBuffer = ""
            serror = gcSerial.SerialReadData(sInput, -1, sBuffer, 2000)
            If serror Then
                MsgBox("Serial Read Data " + gcSerial.ErrorMessage(serror) + _
                    vbCrLf + sBuffer)
                Exit Sub
            End If

            Dim asString() As String
            ' A reply "X,Y,Z" gives three fields; an empty reply gives one empty field, which
            ' fails the serial comparison unless the serial box is empty too.
            asString = sInput.Split(",")

            Me.txtProberInfo.Text = Me.txtProberInfo.Text + "HS20 - 0" + vbCrLf

            Dim sItem As String
            fTest = True
            ' fTest is set True just before the loop, so only the first field is compared; a
            ' mismatch shows a message but the loop goes on and every field, the first included,
            ' is still appended.
            For Each sItem In asString
                If fTest = True Then
                    fTest = False
                    If sItem <> Me.txtSerialNumber.Text Then
                        MsgBox("Prober Serial Number [" & sItem & "] does not match serial number entered [" & Me.txtSerialNumber.Text & "]", , "Check Communications")
                    End If
                End If
                Me.txtProberInfo.Text = Me.txtProberInfo.Text + sItem + vbCrLf
            Next

            ' Shrinks the array to one element before it is reused for the second reply.
            ReDim asString(0)
            ' For this type the "EN " and "PX1 " exchange runs again under "HS20 - 1"; here "@1"
            ' is written before the buffers are cleared, and no serial comparison is made on this
            ' reply.
            If gptProber = ProberType.MultiTest_Wentworth Then
                Me.txtProberInfo.Text = Me.txtProberInfo.Text + "HS20 - 1" + vbCrLf
                serror = gcSerial.SerialWriteData("@1")
                If serror Then
                    MsgBox("Serial Write Data " + gcSerial.ErrorMessage(serror) + _
                        vbCrLf + sBuffer)
                    Exit Sub
                End If
                serror = gcSerial.SerialClearWriteBuffer()
                If serror Then
                    MsgBox(gcSerial.ErrorMessage(serror) + _
                        vbCrLf + sBuffer)
                    Exit Sub
                End If

                serror = gcSerial.SerialClearReadBuffer()
                If serror Then
                    MsgBox(gcSerial.ErrorMessage(serror) + _
                        vbCrLf + sBuffer)
                    Exit Sub
                End If
                serror = gcSerial.SerialWriteData("EN ")
                If serror Then
                    MsgBox("Serial Write Data " + gcSerial.ErrorMessage(serror) + _
                        vbCrLf + sBuffer)
                    Exit Sub
                End If

                sInput = ""
                serror = gcSerial.SerialReadData(sInput, -1, sBuffer, 2000)
                If serror Then
                    MsgBox("Serial Read Data " + gcSerial.ErrorMessage(serror) + _
                        vbCrLf + sBuffer)
                    Exit Sub
                End If

                serror = gcSerial.SerialWriteData("PX1 ")
                If serror Then
                    MsgBox("Serial Write Data " + gcSerial.ErrorMessage(serror) + _
                        vbCrLf + sBuffer)
                    Exit Sub
                End If

                sInput = ""
                sBuffer = ""
                serror = gcSerial.SerialReadData(sInput, -1, sBuffer, 2000)
                If serror Then
                    MsgBox("Serial Read Data " + gcSerial.ErrorMessage(serror) + _
                        vbCrLf + sBuffer)
                    Exit Sub
                End If

                ' Written after the last read, so the session ends on the same "@0" it began with.
                serror = gcSerial.SerialWriteData("@0")
                If serror Then
                    MsgBox("Serial Write Data " + gcSerial.ErrorMessage(serror) + _
                        vbCrLf + sBuffer)
                    Exit Sub
                End If

                asString = sInput.Split(",")
                For Each sItem In asString
                    Me.txtProberInfo.Text = Me.txtProberInfo.Text + sItem + vbCrLf
                Next
                ReDim asString(0)

            End If

            ' On success the object is closed and released here; after an early Exit Sub it stays
            ' assigned and only the Finally check below closes it.
            If gcSerial IsNot Nothing Then
                If gcSerial.SerialIsOpen = True Then
                    gcSerial.SerialClose()
                End If
                gcSerial = Nothing
            End If

        Catch exCheckCommunications As Exception
            MsgBox(exCheckCommunications.Message + vbNewLine + exCheckCommunications.StackTrace, MsgBoxStyle.OkOnly, "Exception Error")
        Finally
            ' Runs on every exit, including Exit Sub paths and exceptions, and closes the port
            ' only while it is still open.
            If gcSerial IsNot Nothing AndAlso gcSerial.SerialIsOpen Then gcSerial.SerialClose()
        End Try

    End Sub

#End Region

#Region " Check Versions"

    ''' <summary>
    ''' Shows the text from SerialGetVersion, then appends the reply to "PX0 " in brackets after
    ''' "HS20 - 0".
    ''' </summary>
    Private Sub btnCheckVersions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckVersions.Click
        Try
            Select Case gptProber
                Case ProberType.Hopper_Genmark, ProberType.Janus, ProberType.NewWay, ProberType.Pegasus_Tokyo_Electron_D1, ProberType.None
                    MsgBox("Not supported!")
                    Exit Sub

            End Select

            If gcSerial IsNot Nothing Then
                gcSerial.SerialClose()
                gcSerial = Nothing
            End If

            ' Unlike the communications check, no text box is passed to the constructor.
            gcSerial = New DorrovelSerial.DorrovelSerial(Nothing, False)

            Dim serror As DorrovelSerial.DorrovelSerial.SerialError

            Dim sBuffer As String
            sBuffer = ""

            Dim nCom As Integer = CInt(Val(cboSerialPort.SelectedItem.ToString.Substring(3)))
            Try
                serror = gcSerial.SerialInit(nCom, CInt(Val(cboBaudRate.Text)))
            Catch exSerial As Exception
                MsgBox("Port Unavailable")
                Exit Sub
            End Try

            If serror Then
                MsgBox(gcSerial.ErrorMessage(serror) + _
                    vbCrLf + sBuffer)
                Exit Sub
            End If

            serror = gcSerial.SerialClearWriteBuffer()
            If serror Then
                MsgBox(gcSerial.ErrorMessage(serror) + _
                    vbCrLf + sBuffer)
                Exit Sub
            End If

            serror = gcSerial.SerialClearReadBuffer()
            If serror Then
                MsgBox(gcSerial.ErrorMessage(serror) + _
                    vbCrLf + sBuffer)
                Exit Sub
            End If

            Dim sVersion As String
            sVersion = ""
            ' The version text replaces whatever the box held, so the later appends build on a
            ' fresh value.
            serror = gcSerial.SerialGetVersion(sVersion)
            If serror Then
                MsgBox(gcSerial.ErrorMessage(serror) + _
                    vbCrLf + sBuffer)
                Exit Sub
            End If
            Me.txtVersionInfo.Text = sVersion

            serror = gcSerial.SerialWriteData("EN ")
            If serror Then
                MsgBox(gcSerial.ErrorMessage(serror) + _
                    vbCrLf + sBuffer)
                Exit Sub
            End If

            Dim sOutput As String
            sOutput = ""
            ' The reply to "EN " is discarded; this error message leaves out sBuffer, unlike the
            ' write failures.
            serror = gcSerial.SerialReadData(sOutput, -1, sBuffer, 2000)
            If serror Then
                MsgBox(gcSerial.ErrorMessage(serror))
                Exit Sub
            End If

            serror = gcSerial.SerialWriteData("PX0 ")
            If serror Then
                MsgBox(gcSerial.ErrorMessage(serror) + _
                    vbCrLf + sBuffer)
                Exit Sub
            End If

            ' The read starts only after a five-second wait on the form's thread, so the window
            ' does not respond meanwhile; the second pass waits again.
            Thread.Sleep(5000)

            sOutput = ""
            sBuffer = ""
            serror = gcSerial.SerialReadData(sOutput, -1, sBuffer, 2000)
            If serror Then
                MsgBox(gcSerial.ErrorMessage(serror))
                Exit Sub
            End If
            ' No line break separates heading and reply, so a reply "abc" shows as "HS20 -
            ' 0[abc]".
            Me.txtVersionInfo.Text = Me.txtVersionInfo.Text + "HS20 - 0"
            Me.txtVersionInfo.Text = Me.txtVersionInfo.Text + "[" + sOutput + "]"

            ' Repeats "EN " and "PX0 " after "@1", writes "@0" once the reply is read, and appends
            ' the result on a new line as "HS20 - 1[...]".
            If gptProber = ProberType.MultiTest_Wentworth Then
                serror = gcSerial.SerialWriteData("@1")
                If serror Then
                    MsgBox(gcSerial.ErrorMessage(serror) + _
                        vbCrLf + sBuffer)
                    Exit Sub
                End If

                serror = gcSerial.SerialWriteData("EN ")
                If serror Then
                    MsgBox(gcSerial.ErrorMessage(serror) + _
                        vbCrLf + sBuffer)
                    Exit Sub
                End If

                sOutput = ""
                serror = gcSerial.SerialReadData(sOutput, -1, sBuffer, 2000)
                If serror Then
                    MsgBox(gcSerial.ErrorMessage(serror))
                    Exit Sub
                End If

                serror = gcSerial.SerialWriteData("PX0 ")
                If serror Then
                    MsgBox(gcSerial.ErrorMessage(serror) + _
                        vbCrLf + sBuffer)
                    Exit Sub
                End If

                Thread.Sleep(5000)

                sOutput = ""
                sBuffer = ""
                serror = gcSerial.SerialReadData(sOutput, -1, sBuffer, 2000)
                If serror Then
                    MsgBox(gcSerial.ErrorMessage(serror) + vbCrLf + sBuffer)
                    Exit Sub
                End If
                serror = gcSerial.SerialWriteData("@0")
                If serror Then
                    MsgBox(gcSerial.ErrorMessage(serror) + vbCrLf + sBuffer)
                    Exit Sub
                End If
                Me.txtVersionInfo.Text = Me.txtVersionInfo.Text + vbCrLf + "HS20 - 1"
                Me.txtVersionInfo.Text = Me.txtVersionInfo.Text + "[" + sOutput + "]"

            End If

            ' On success the port is closed and the reference cleared; the Finally below covers
            ' the early exits.
            gcSerial.SerialClose()
            gcSerial = Nothing

        Catch exCheckVersion As Exception
            MsgBox(exCheckVersion.Message + vbNewLine + exCheckVersion.StackTrace, MsgBoxStyle.OkOnly, "Exception Error")
        Finally
            If gcSerial IsNot Nothing AndAlso gcSerial.SerialIsOpen Then gcSerial.SerialClose()
        End Try
    End Sub

#End Region

#Region " Create Program File "

    ''' <summary>
    ''' Encrypts the program text with Triple DES, using a key and IV hashed from fixed phrases, and
    ''' writes only the cipher bytes to a chosen .HPF file, with no header.
    ''' </summary>
    Private Sub btnCreateProgramFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateProgramFile.Click
        Dim encHash() As Byte
        Dim encFileArray() As Byte

        Dim encArray() As Byte
        Dim encstream As CryptoStream
        Dim encFile As FileStream
        Dim memStream As MemoryStream

        Dim encKeyPhrase As String
        Dim encIvPhrase As String
        Dim encFileData As String
        Dim encDataString As String
        Dim encByteString As String

        ' Mode and padding are never set, so the provider's defaults, CBC and PKCS7, apply.
        Dim trpDES As New Security.Cryptography.TripleDESCryptoServiceProvider
        Dim SHA1CSP As New Security.Cryptography.SHA1CryptoServiceProvider
        encKeyPhrase = "ENCRYPTION_KEY_PHRASE_PLACEHOLDER"
        encIvPhrase = ""

        Try
            Select Case gptProber
                Case ProberType.Hopper_Genmark, ProberType.Janus, ProberType.NewWay, ProberType.Pegasus_Tokyo_Electron_D1, ProberType.None
                    MsgBox("Not supported!")
                    Exit Sub

            End Select

            encDataString = Me.txtProgramFileData.Text

            ' UTF8Encoding.Unicode resolves to the shared Encoding.Unicode, so the phrase is
            ' hashed as UTF-16 little-endian bytes, two per character.
            encArray = System.Text.UTF8Encoding.Unicode.GetBytes(encKeyPhrase)
            encHash = SHA1CSP.ComputeHash(encArray)
            ' SHA-1 yields 20 bytes and KeySize defaults to 192 bits, so the array grows to 24
            ' bytes with four zero bytes at the end.
            ReDim Preserve encHash(((trpDES.KeySize \ 8) - 1))
            trpDES.Key = encHash
            ReDim encArray(0)
            ReDim encHash(0)

            encArray = System.Text.UTF8Encoding.Unicode.GetBytes(encIvPhrase)
            encHash = SHA1CSP.ComputeHash(encArray)
            ' BlockSize is 64 bits, so the 20-byte hash is cut to its first 8 bytes for the IV.
            ReDim Preserve encHash(((trpDES.BlockSize \ 8) - 1))
            trpDES.IV = encHash
            ReDim encArray(0)
            ReDim encHash(0)

            ' The text is encrypted as UTF-16 bytes, so it must be decoded with that encoding
            ' after decryption.
            encArray = System.Text.UTF8Encoding.Unicode.GetBytes(encDataString)
            memStream = New MemoryStream
            encstream = New CryptoStream(memStream, trpDES.CreateEncryptor(), CryptoStreamMode.Write)
            encstream.Write(encArray, 0, encArray.Length)
            ' FlushFinalBlock writes the padded last block; without it the final partial block
            ' would be missing from memStream.
            encstream.FlushFinalBlock()

            ' Converting to Base64 here and back before writing yields the same bytes, so the file
            ' holds the raw cipher bytes.
            encByteString = Convert.ToBase64String(memStream.ToArray)

            SaveFileDialog1.Filter = "Prober Files (*.HPF)|*.HPF"
            ' Encryption has already run, so cancelling the dialog just discards the result and
            ' writes nothing.
            If SaveFileDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                encFileData = SaveFileDialog1.FileName
                If encFileData <> "" Then
                    ' OpenWrite does not truncate an existing file, so deleting first stops a
                    ' shorter new output from leaving old bytes at its end.
                    If File.Exists(encFileData) Then File.Delete(encFileData)
                    encFile = File.OpenWrite(encFileData)
                    Try
                        encFileArray = Convert.FromBase64String(encByteString)
                        encFile.Write(encFileArray, 0, encFileArray.Length)
                    Finally
                        ' The stream is closed even if the write throws; the outer Catch then
                        ' reports the exception.
                        encFile.Close()
                    End Try
                    encFile = Nothing
                End If
            End If

        Catch exCreateProgramFile As Exception
            MsgBox(exCreateProgramFile.Message + vbNewLine + _
                exCreateProgramFile.StackTrace, MsgBoxStyle.OkOnly, _
                "Exception Error")
        End Try
    End Sub

#End Region

End Class
