' Handles the diagnostic buttons on the prober diagnostics form. They query and clear a serial
' connection shared through gcSerial, read and write two tab-separated sets of camera coordinates
' under the current user's registry, and reprogram a device from an encrypted HPF file. Each
' serial handler first checks the global gptProber and returns early for five prober types, then
' needs gcSerial to exist. The registry get and set handlers use matching key paths and field
' order, so values saved by one come back into the same text boxes through the other.
' Reprogramming builds a new gcSerial connection, sends the decrypted file through it, and leaves
' gcSerial set to Nothing once the port has been opened.
Imports DorrovelSerial.DorrovelSerial
Imports TaltaRio.Prober
Imports TrackerClass
Imports ProberController

Partial Public Class frmProberDiagnostics
    Inherits System.Windows.Forms.Form

#Region "Serial Port Managment"

    ''' <summary>
    ''' Reads the device version over the shared serial connection and appends it to the
    ''' received-strings box. Both buffers are cleared first so that stale bytes are not taken as
    ''' part of the version reply.
    ''' </summary>
    Private Sub btnVersion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVersion.Click
        Dim mstrVersion As String = ""
        Dim mError As SerialError
        Dim mstrCommand As String = ""

        Try
            ' These five prober types get a "Not supported!" message and no serial traffic. Every
            ' other value of gptProber, including ones not listed, falls through to the serial
            ' checks.
            Select Case gptProber
                Case ProberType.PROBER_GEMINI2
                    MsgBox("Not supported!")
                    Exit Sub
                Case ProberType.PROBER_REVOLUTION3
                    MsgBox("Not supported!")
                    Exit Sub
                Case ProberType.PROBER_REVOLUTION2
                    MsgBox("Not supported!")
                    Exit Sub
                Case ProberType.PROBER_REVOLUTION4
                    MsgBox("Not supported!")
                    Exit Sub
                Case ProberType.PROBER_ACCESSHF
                    MsgBox("Not supported!")
                    Exit Sub
            End Select

            ' gcSerial is Nothing before a port is opened and again after btnReProgram_Click
            ' finishes, so this guard also fires right after a reprogram.
            If gcSerial Is Nothing Then
                MsgBox("Serial Port Not Open")
                Exit Sub
            End If

            ' A failed clear stops the handler before any version query. mstrCommand is still
            ' empty here, so the message box shows only the error text followed by a blank line.
            mError = gcSerial.SerialClearWriteBuffer
            If mError = SerialError.ERROR_SUCCESS Then
                ' do the work
            Else
                MsgBox(gcSerial.ErrorMessage(mError) & vbCrLf & mstrCommand)
                Exit Sub
            End If

            mError = gcSerial.SerialClearReadBuffer
            If mError = SerialError.ERROR_SUCCESS Then
                ' do the work
            Else
                MsgBox(gcSerial.ErrorMessage(mError) & vbCrLf & mstrCommand)
                Exit Sub
            End If

            ' A failed version query is logged and shown, but the handler does not exit. The line
            ' below still appends a "Version [...]" entry, holding whatever mstrVersion contains,
            ' which may be empty.
            mError = gcSerial.SerialGetVersion(mstrVersion)
            If mError <> SerialError.ERROR_SUCCESS Then
                LogAdd("Serial Error: " & gcSerial.ErrorMessage(mError))
                MsgBox(gcSerial.ErrorMessage(mError))
            End If

            txtRecievedStrings.AppendText("Version [" & mstrVersion & "]" & vbCrLf)
            ' Update repaints the text box at once rather than waiting for the message loop.
            txtRecievedStrings.Update()

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, vbOKOnly, "Exception Error")
        End Try

    End Sub

    ''' <summary>
    ''' Clears the write buffer and then the read buffer of the shared connection. Unlike
    ''' btnVersion_Click, a failed first clear does not stop the second one, so both errors can be
    ''' logged and shown.
    ''' </summary>
    Private Sub btnClearBuffers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearBuffers.Click
        Try
            ' For the five listed prober types the handler returns silently, with no message.
            Select Case gptProber
                Case ProberType.PROBER_GEMINI2
                    Exit Sub
                Case ProberType.PROBER_REVOLUTION3
                    Exit Sub
                Case ProberType.PROBER_REVOLUTION2
                    Exit Sub
                Case ProberType.PROBER_REVOLUTION4
                    Exit Sub
                Case ProberType.PROBER_ACCESSHF
                    Exit Sub
            End Select

            If gcSerial Is Nothing Then
                MsgBox("Serial Port Not Open")
                Exit Sub
            End If

            Dim merror As SerialError

            merror = gcSerial.SerialClearWriteBuffer
            If merror <> SerialError.ERROR_SUCCESS Then
                LogAdd("Serial Error: " + gcSerial.ErrorMessage(merror))
                MsgBox(gcSerial.ErrorMessage(merror))
            End If

            merror = gcSerial.SerialClearReadBuffer
            If merror <> SerialError.ERROR_SUCCESS Then
                LogAdd("Serial Error: " + gcSerial.ErrorMessage(merror))
                MsgBox(gcSerial.ErrorMessage(merror))
            End If

        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + ex.StackTrace, vbOKOnly, "Exception Error")
        End Try

    End Sub

    ''' <summary>
    ''' Copies the port's open state into chkPortOpen. A missing gcSerial counts as closed rather
    ''' than raising a message, so this handler never shows one except on an exception.
    ''' </summary>
    Private Sub btnIsOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIsOpen.Click
        Try

            Select Case gptProber
                Case ProberType.PROBER_GEMINI2
                    Exit Sub
                Case ProberType.PROBER_REVOLUTION3
                    Exit Sub
                Case ProberType.PROBER_REVOLUTION2
                    Exit Sub
                Case ProberType.PROBER_REVOLUTION4
                    Exit Sub
                Case ProberType.PROBER_ACCESSHF
                    Exit Sub
            End Select

            If gcSerial Is Nothing Then
                chkPortOpen.Checked = False
            Else
                chkPortOpen.Checked = gcSerial.SerialIsOpen
            End If

        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + ex.StackTrace, vbOKOnly, "Exception Error")
        End Try

    End Sub

    ''' <summary>
    ''' Reads six serial line-status flags into the matching checkboxes. The flags start as False
    ''' before the call.
    ''' </summary>
    Private Sub btnGetStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetStatus.Click
        Dim mfRxOver As Boolean = False
        Dim mfOverRun As Boolean = False
        Dim mfParity As Boolean = False
        Dim mfFrame As Boolean = False
        Dim mfBreak As Boolean = False
        Dim mfTxFull As Boolean = False

        Try

            Select Case gptProber
                Case ProberType.PROBER_GEMINI2
                    Exit Sub
                Case ProberType.PROBER_REVOLUTION3
                    Exit Sub
                Case ProberType.PROBER_REVOLUTION2
                    Exit Sub
                Case ProberType.PROBER_REVOLUTION4
                    Exit Sub
                Case ProberType.PROBER_ACCESSHF
                    Exit Sub
            End Select

            If gcSerial Is Nothing Then
                MsgBox("Serial Port Not Open")
                Exit Sub
            End If

            ' A False result is logged and shown, but the checkboxes below are still set from the
            ' flags, whatever they hold after the call.
            If gcSerial.SerialStatus(mfRxOver, mfOverRun, mfParity, mfFrame, mfBreak, mfTxFull) = False Then
                LogAdd("Serial Status False")
                MsgBox("Serial Status False")
            End If

            chkRxOver.Checked = mfRxOver
            chkOverrun.Checked = mfOverRun
            chkParity.Checked = mfParity
            chkFrame.Checked = mfFrame
            chkBreak.Checked = mfBreak
            chkTxFull.Checked = mfTxFull

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, vbOKOnly, "Exception Error")
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Loads two sets of eight camera values from the registry into the text boxes. Before that, it
    ''' maps the prober-type text to a ProberType and asks GetImagePixelSizes for that type's image
    ''' data.
    ''' </summary>
    Private Sub btnGetRegValues_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetRegValues.Click
        Dim mregCurrentUser As Microsoft.Win32.RegistryKey = Nothing
        Dim mregSoftware As Microsoft.Win32.RegistryKey = Nothing
        Dim mregMeasurement As Microsoft.Win32.RegistryKey = Nothing
        Dim mprober As TaltaRio.Prober
        Dim mstrImageFileName As String
        Dim mstrSubKey As String
        Dim mstrTmp As String
        Dim mstrBaseImageSizes As String

        Dim marrReadValue As String()
        Dim mintIndexerIndex As Integer
        Dim mptProberType As ProberType

        Dim mstrSerial As String = ""

        Try
            mstrImageFileName = ""
            mstrBaseImageSizes = ""
            ' mprober is used only for the GetImagePixelSizes call.
            mprober = New TaltaRio.Prober

            ' With registry updates
            Dim mfColor As Boolean
            Dim mfDFK As Boolean

            ' mfColor is taken from the grey-camera checkbox, and both flags go straight into
            ' GetImagePixelSizes.
            mfColor = chkGreyCamera.Checked
            mfDFK = chkDFK.Checked

            ' The text must match one of these labels exactly, including case and spacing. Any
            ' other text, including an empty box, maps to PROBER_NONE. For the three later Access
            ' models, mstrSerial gets a fixed label only when the DFK box is unchecked; otherwise
            ' it stays empty.
            Select Case txtProberType.Text
                Case "Access"
                    mptProberType = ProberType.PROBER_STAR
                Case "Access USB"
                    mptProberType = ProberType.PROBER_STAR2
                Case "Access 2 USB"
                    mptProberType = ProberType.PROBER_REVOLUTION
                Case "Custom"
                    mptProberType = ProberType.PROBER_ORION
                Case "Access DH"
                    mptProberType = ProberType.PROBER_GEMINI
                Case "Access DH2"
                    mptProberType = ProberType.PROBER_REVOLUTION2
                    If chkDFK.Checked = False Then mstrSerial = "Pixelink"
                Case "Access 3"
                    mptProberType = ProberType.PROBER_REVOLUTION3
                    If chkDFK.Checked = False Then mstrSerial = "Pixelink"
                Case "Access HF"
                    mptProberType = ProberType.PROBER_ACCESSHF
                    If chkDFK.Checked = False Then mstrSerial = "Pixelink"
                Case Else
                    mptProberType = ProberType.PROBER_NONE
            End Select
            mprober.GetImagePixelSizes(mptProberType, mfColor, mfDFK, mstrImageFileName, mstrBaseImageSizes, mstrSerial)

            ' windows 7
            ' Dorrovel\Workstation 4.0\Measurement
            mregCurrentUser = Microsoft.Win32.Registry.CurrentUser
            ' Software is opened writable even though this handler only queries values. A Nothing
            ' result here makes the next OpenSubKey call throw, and the Catch reports it.
            mregSoftware = mregCurrentUser.OpenSubKey("Software", True)

            ' The checkbox chooses between the Workstation 4.0 and 4.3 subtrees. The prober-type
            ' text becomes the last path segment, so "Access USB" reads from
            ' ...\Measurement\Access USB.
            If chkWorkstation42.Checked = True Then
                mstrSubKey = "Dorrovel\Workstation 4.0\Measurement\" & txtProberType.Text
            Else
                mstrSubKey = "Dorrovel\Workstation 4.3\Measurement\" & txtProberType.Text
            End If

            ' OpenSubKey returns Nothing when the key does not exist. In that case
            ' mstrImageFileName keeps the value it held after GetImagePixelSizes, and that value
            ' is split below instead.
            mregMeasurement = mregSoftware.OpenSubKey(mstrSubKey, Microsoft.Win32.RegistryKeyPermissionCheck.ReadSubTree, System.Security.AccessControl.RegistryRights.QueryValues)
            If mregMeasurement IsNot Nothing Then
                mstrImageFileName = mregMeasurement.GetValue("Measurement")
            End If

            ' Fields map by position: top X/Y, middle X/Y, bottom X/Y, base X/Y. Fields past the
            ' eighth are ignored, and fewer fields leave the remaining boxes untouched. For
            ' example, "640<tab>480" fills only txtTopCameraX and txtTopCameraY.
            marrReadValue = mstrImageFileName.Split(vbTab)
            For Each mstrTmp In marrReadValue
                ' mintIndexerIndex starts at the Integer default of 0 for this first pass. The
                ' second pass resets it explicitly.
                Select Case mintIndexerIndex
                    Case 0
                        txtTopCameraX.Text = mstrTmp.ToString
                    Case 1
                        txtTopCameraY.Text = mstrTmp.ToString
                    Case 2
                        txtMiddleCameraX.Text = mstrTmp.ToString
                    Case 3
                        txtMiddleCameraY.Text = mstrTmp.ToString
                    Case 4
                        txtBottomCameraX.Text = mstrTmp.ToString
                    Case 5
                        txtBottomCameraY.Text = mstrTmp.ToString
                    Case 6
                        txtBaseCameraX.Text = mstrTmp.ToString
                    Case 7
                        txtBaseCameraY.Text = mstrTmp.ToString
                End Select

                mintIndexerIndex += 1
            Next

            ' The first key is closed here because mregMeasurement is reused for the second key.
            ' The cleanup after the Try then closes only the second key.
            If Not mregMeasurement Is Nothing Then
                mregMeasurement.Close()
            End If

            If chkWorkstation42.Checked = True Then
                mstrSubKey = "Dorrovel\Workstation 4.0\Measurement2\" & txtProberType.Text
            Else
                mstrSubKey = "Dorrovel\Workstation 4.3\Measurement2\" & txtProberType.Text
            End If

            ' If the Measurement2 key is missing, mstrImageFileName still holds the first set's
            ' string, so the second row of boxes shows the first set's values.
            mregMeasurement = mregSoftware.OpenSubKey(mstrSubKey, Microsoft.Win32.RegistryKeyPermissionCheck.ReadSubTree, System.Security.AccessControl.RegistryRights.QueryValues)
            If mregMeasurement IsNot Nothing Then
                mstrImageFileName = mregMeasurement.GetValue("Measurement2")
            End If

            marrReadValue = mstrImageFileName.Split(vbTab)
            mintIndexerIndex = 0
            For Each mstrTmp In marrReadValue
                Select Case mintIndexerIndex
                    Case 0
                        txtTopCameraX2.Text = mstrTmp.ToString
                    Case 1
                        txtTopCameraY2.Text = mstrTmp.ToString
                    Case 2
                        txtMiddleCameraX2.Text = mstrTmp.ToString
                    Case 3
                        txtMiddleCameraY2.Text = mstrTmp.ToString
                    Case 4
                        txtBottomCameraX2.Text = mstrTmp.ToString
                    Case 5
                        txtBottomCameraY2.Text = mstrTmp.ToString
                    Case 6
                        txtBaseCameraX2.Text = mstrTmp.ToString
                    Case 7
                        txtBaseCameraY2.Text = mstrTmp.ToString
                End Select

                mintIndexerIndex += 1
            Next
        Catch ex As Exception
            ' mstr is not used.
            Dim mstr As String = ""
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, vbOKOnly, "Exception Error")
        End Try

        ' The three keys are closed after the Try block so that they are released on both the
        ' success path and the exception path.
        If Not mregCurrentUser Is Nothing Then mregCurrentUser.Close()
        If Not mregSoftware Is Nothing Then mregSoftware.Close()
        If Not mregMeasurement Is Nothing Then mregMeasurement.Close()

    End Sub

    ''' <summary>
    ''' Writes the two rows of camera text boxes back to the same registry paths that
    ''' btnGetRegValues_Click reads from. CreateSubKey opens a key that already exists or creates
    ''' it, so a first save for a new prober type also works.
    ''' </summary>
    Private Sub btnSetRegVaues_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetRegVaues.Click
        Dim mregCurrentUser As Microsoft.Win32.RegistryKey = Nothing
        Dim mregSoftware As Microsoft.Win32.RegistryKey = Nothing
        Dim mregMeasurement As Microsoft.Win32.RegistryKey = Nothing
        Dim mstrSubKey As String
        Dim mstrImageFileName As String

        Try
            ' Windows 7
            ' Dorrovel\Workstation 4.0\Measurement
            mregCurrentUser = Microsoft.Win32.Registry.CurrentUser
            mregSoftware = mregCurrentUser.OpenSubKey("Software", True)

            If chkWorkstation42.Checked = True Then
                mstrSubKey = "Dorrovel\Workstation 4.0\Measurement\" & txtProberType.Text
            Else
                mstrSubKey = "Dorrovel\Workstation 4.3\Measurement\" & txtProberType.Text
            End If
            mregMeasurement = mregSoftware.CreateSubKey(mstrSubKey, Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree)
            If mregMeasurement IsNot Nothing Then
                ' The eight fields are joined in the order the reader expects, with seven tabs in
                ' total. For example, 1,2,3,4,5,6,7,8 is stored as "1<tab>2<tab>…<tab>8". A tab
                ' typed inside a box would shift every later field by one place when it is read
                ' back.
                mstrImageFileName = txtTopCameraX.Text & vbTab
                mstrImageFileName = mstrImageFileName & txtTopCameraY.Text & vbTab
                mstrImageFileName = mstrImageFileName & txtMiddleCameraX.Text & vbTab
                mstrImageFileName = mstrImageFileName & txtMiddleCameraY.Text & vbTab
                mstrImageFileName = mstrImageFileName & txtBottomCameraX.Text & vbTab
                mstrImageFileName = mstrImageFileName & txtBottomCameraY.Text & vbTab
                mstrImageFileName = mstrImageFileName & txtBaseCameraX.Text & vbTab
                mstrImageFileName = mstrImageFileName & txtBaseCameraY.Text
                mregMeasurement.SetValue("Measurement", mstrImageFileName)
            End If

            ' The first key is closed before mregMeasurement is reassigned to the Measurement2
            ' key. Without this close, the first handle would stay open.
            If Not mregMeasurement Is Nothing Then
                mregMeasurement.Close()
            End If

            If chkWorkstation42.Checked = True Then
                mstrSubKey = "Dorrovel\Workstation 4.0\Measurement2\" & txtProberType.Text
            Else
                mstrSubKey = "Dorrovel\Workstation 4.3\Measurement2\" & txtProberType.Text
            End If
            ' The second set goes to the parallel Measurement2 subtree under the same value name
            ' that btnGetRegValues_Click queries.
            mregMeasurement = mregSoftware.CreateSubKey(mstrSubKey, Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree)
            If mregMeasurement IsNot Nothing Then
                mstrImageFileName = txtTopCameraX2.Text & vbTab
                mstrImageFileName = mstrImageFileName & txtTopCameraY2.Text & vbTab
                mstrImageFileName = mstrImageFileName & txtMiddleCameraX2.Text & vbTab
                mstrImageFileName = mstrImageFileName & txtMiddleCameraY2.Text & vbTab
                mstrImageFileName = mstrImageFileName & txtBottomCameraX2.Text & vbTab
                mstrImageFileName = mstrImageFileName & txtBottomCameraY2.Text & vbTab
                mstrImageFileName = mstrImageFileName & txtBaseCameraX2.Text & vbTab
                mstrImageFileName = mstrImageFileName & txtBaseCameraY2.Text
                mregMeasurement.SetValue("Measurement2", mstrImageFileName)
            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, vbOKOnly, "Exception Error")
        End Try

        If Not mregCurrentUser Is Nothing Then
            mregCurrentUser.Close()
        End If

        If Not mregSoftware Is Nothing Then
            mregSoftware.Close()
        End If

        If Not mregMeasurement Is Nothing Then
            mregMeasurement.Close()
        End If

    End Sub

    ''' <summary>
    ''' Decrypts a chosen HPF file with TripleDES and sends the resulting text to the device through
    ''' a new serial connection. If the checkbox is set, it then writes the serial number found in
    ''' the data to a tracker.
    ''' </summary>
    Private Sub btnReProgram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReProgram.Click
        ' With its default sizes, this provider uses a 192-bit key and a 64-bit block. The key and
        ' IV lengths below are derived from those sizes.
        Dim mcrypto As New System.Security.Cryptography.TripleDESCryptoServiceProvider
        Dim msha1 As New System.Security.Cryptography.SHA1CryptoServiceProvider
        Dim msecret As String = "<ENCRYPTION_SECRET>"
        Dim mpassword As String = ""
        Dim melog() As Byte = Nothing
        Dim mberrorlog() As ClsProberController.ErrorCode = Nothing
        Dim mbKey() As Byte
        Dim mstream As IO.FileStream
        Dim mlen_HPF As Integer
        Dim mcount_HPF As Integer
        Dim mcount_MAX As Integer
        Dim mbHPF() As Byte
        Dim mstrFilePath As String
        Dim mstrData As String
        Dim mfHeader As Boolean
        Dim mError As SerialError
        Dim mstrSerial As String
        Dim mintPort As Integer
        Dim mcrStream As System.Security.Cryptography.CryptoStream
        Dim mbIV() As Byte
        Dim mbSecret() As Byte
        Dim mbPassword() As Byte

        Dim memoryStream As System.IO.MemoryStream
        Dim mstrReProgramLogFile As String
        Dim mDorrovelTracker As DorrovelTracker

        Try
            ' As in btnVersion_Click, these five prober types are refused before the file dialog
            ' opens.
            Select Case gptProber
                Case ProberType.PROBER_GEMINI2
                    MsgBox("Not supported!")
                    Exit Sub
                Case ProberType.PROBER_REVOLUTION3
                    MsgBox("Not supported!")
                    Exit Sub
                Case ProberType.PROBER_REVOLUTION2
                    MsgBox("Not supported!")
                    Exit Sub
                Case ProberType.PROBER_REVOLUTION4
                    MsgBox("Not supported!")
                    Exit Sub
                Case ProberType.PROBER_ACCESSHF
                    MsgBox("Not supported!")
                    Exit Sub
            End Select


            OpenFileDialog1.DereferenceLinks = True
            OpenFileDialog1.Filter = "Prober Files (*.HPF)|*.HPF"
            ' Cancelling the dialog skips the whole procedure without changing gcSerial.
            If OpenFileDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' we need to go through and decyrpt the HPF
                mstrFilePath = OpenFileDialog1.FileName

                mstream = System.IO.File.OpenRead(mstrFilePath)
                mlen_HPF = mstream.Length
                ' ReDim takes an upper bound, so a 100-byte file gives a 101-element buffer. The
                ' extra last element is why the decrypt step writes Length - 1 bytes.
                ReDim mbHPF(mlen_HPF)
                mcount_MAX = 0
                mcount_HPF = 0
                ' A single Read call fills the buffer. mcount_MAX holds the number of bytes read,
                ' but nothing checks it.
                mcount_MAX = mstream.Read(mbHPF, mcount_HPF, mlen_HPF)
                mstream.Close()
                mstream = Nothing

                '' we closed the file and all is in memory buffer.
                ' create an IV and KEY

                mbSecret = System.Text.UnicodeEncoding.Unicode.GetBytes(msecret)
                ' SHA1 yields 20 bytes. Resizing to KeySize \ 8 = 24 elements keeps those 20 bytes
                ' and appends 4 zero bytes as the TripleDES key.
                mbKey = msha1.ComputeHash(mbSecret)
                ' The key must be assigned before CreateDecryptor is called below, because the
                ' decryptor is built from the current Key and IV.
                ReDim Preserve mbKey(mcrypto.KeySize \ 8 - 1)
                mcrypto.Key = mbKey

                mbPassword = New Byte(0) {}
                mbIV = New Byte(0) {}
                mbPassword = System.Text.UnicodeEncoding.Unicode.GetBytes(mpassword)
                ' The IV is the SHA1 hash of the UTF-16 password bytes, cut down to BlockSize \ 8
                ' = 8 bytes.
                mbIV = msha1.ComputeHash(mbPassword)
                ReDim Preserve mbIV(mcrypto.BlockSize \ 8 - 1)
                mcrypto.IV = mbIV

                ' The temporary arrays are replaced after the IV is assigned. Key and IV have
                ' already been set on mcrypto by this point.
                mbPassword = New Byte(0) {}
                mbIV = New Byte(0) {}

                '' now we decrypt the file
                memoryStream = New System.IO.MemoryStream()
                ' In Write mode, ciphertext written to the CryptoStream comes out as plaintext in
                ' memoryStream.
                mcrStream = New System.Security.Cryptography.CryptoStream(memoryStream, mcrypto.CreateDecryptor(), System.Security.Cryptography.CryptoStreamMode.Write)
                If Not mcrStream Is Nothing Then
                    '' we don't write the extra byte at the end of the file
                    mcrStream.Write(mbHPF, 0, mbHPF.Length - 1)
                    ' FlushFinalBlock processes the last block and removes its padding. If the
                    ' file was not encrypted with this key and IV, it throws and the outer Catch
                    ' shows the error.
                    mcrStream.FlushFinalBlock()
                    '' now we need to extract the file
                    mstrData = System.Text.UnicodeEncoding.Unicode.GetString(memoryStream.ToArray)
                    '' now we need to save the source
                    mstrFilePath = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
                    ' A trailing backslash is added only when missing, so the path is joined
                    ' correctly either way.
                    If mstrFilePath.Substring(mstrFilePath.Length - 1, 1) <> "\" Then mstrFilePath += "\"
                    mstrFilePath += "Dorrovel\Hardware\ReProgram.txt"
                    mfHeader = True
                    mstrSerial = ""
                    mstrReProgramLogFile = ""

                    ' Any existing connection is closed and dropped so that the new DorrovelSerial
                    ' can take the selected port.
                    If gcSerial IsNot Nothing Then
                        If gcSerial.SerialIsOpen = True Then
                            gcSerial.SerialClose()
                        End If
                        gcSerial = Nothing
                    End If

                    txtProberInfo.Text = ""
                    gcSerial = New DorrovelSerial.DorrovelSerial(txtProberInfo, True)

                    mstrReProgramLogFile = ""
                    ' The port number is the item text after its first three characters, so an
                    ' item "COM4" gives Val("4") = 4. The baud rate is Val of the combo text.
                    mintPort = Val(cboSerialPort.SelectedItem.ToString.Substring(3))
                    ' An exception from SerialInit is reported as "Port Unavailable" and ends the
                    ' handler. gcSerial keeps the new, uninitialised object in that case.
                    Try
                        mError = gcSerial.SerialInit(mintPort, Val(cboBaudRate.Text))
                    Catch ex As Exception
                        MsgBox("Port Unavailable")
                        Exit Sub
                    End Try
                    If mError <> SerialError.ERROR_SUCCESS Then
                        MsgBox("Serial Init " & gcSerial.ErrorMessage(mError) & vbCrLf & mstrReProgramLogFile)
                        Exit Sub
                    End If

                    ' now we process the file thru the serial port
                    Do While True
                        If mstrData = "" Then Exit Do

                        txtProgramFileData.Text &= "[" & mstrData & "]" & vbCrLf
                        '' this should extract the serial number in the HPF file
                        '[SV3,1.026,28900 ]
                        If mfHeader = True Then
                            mfHeader = False
                            mstrSerial = mstrData.Substring(8, 9)
                        End If

                        '' we need to load it here

                        mstream = System.IO.File.Create(mstrFilePath)
                        mbHPF = System.Text.UnicodeEncoding.Unicode.GetBytes(mstrData)
                        mstream.Write(mbHPF, 0, mbHPF.Length)
                        mstream.Close()
                        mstream = Nothing

                        ' mstrReProgramLogFile receives the send log, which is then appended to
                        ' the program-data box.
                        mError = gcSerial.SerialSendFile(mstrFilePath, mstrReProgramLogFile)

                        txtProgramFileData.Text &= mstrReProgramLogFile

                        If mError <> SerialError.ERROR_SUCCESS Then
                            MsgBox(gcSerial.ErrorMessage(mError))
                            gcSerial.SerialClose()
                            gcSerial = Nothing
                            Exit Sub
                        End If

                        ' DoEvents lets the form repaint before the temporary file is deleted.
                        Application.DoEvents()
                        System.IO.File.Delete(mstrFilePath)
                        Exit Do
                    Loop

                    ' After a successful send the connection is closed and gcSerial is set to
                    ' Nothing. The other serial buttons then report the port as not open.
                    gcSerial.SerialClose()
                    gcSerial = Nothing

                    ' When no serial number was extracted, the "Unable to Initialize" message
                    ' appears whether or not the factory checkbox is set.
                    If mstrSerial <> "" Then
                        If chkTracketSetFactory.Checked = True Then
                            mDorrovelTracker = New DorrovelTracker

                            ' The tracker is opened as a serial tracker on PORT4. The serial
                            ' number is written under "MFG" only if initialisation succeeds.
                            If mDorrovelTracker.Init(DorrovelTracker.TrackerType.TRACKER_SERIAL, DorrovelTracker.TrackerPort.PORT4,
                                                    "", 1, 0, True, 0) = DorrovelTracker.TrackerError.ERROR_SUCCESS Then

                                If mDorrovelTracker.WriteSerialNumber("MFG", mstrSerial) = DorrovelTracker.TrackerError.ERROR_SUCCESS Then
                                Else
                                    MsgBox("Unable to Update Access Tracker", vbOKOnly, "Factory Setup")
                                End If
                            Else
                                MsgBox("Unable to Initialize Access Tracker", vbOKOnly, "Factory Setup")
                            End If
                        End If
                    Else
                        MsgBox("Unable to Initialize Access Tracker", vbOKOnly, "Factory Setup")
                    End If
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, vbOKOnly, "Exception Error")
        End Try
    End Sub


End Class
