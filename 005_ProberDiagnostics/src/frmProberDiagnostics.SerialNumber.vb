Option Strict Off
Option Explicit On 

Imports TaltaRio
Imports Microsoft.Win32

Partial Public Class frmProberDiagnostics
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Maps the first four characters of the serial number to a prober family, a baud rate choice
    ''' and a display name, then rebuilds the tabs to match; it runs on every keystroke, so the
    ''' lookup repeats as the number is typed.
    ''' </summary>
    Private Sub txtSerialNumber_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSerialNumber.TextChanged
        Dim bNMCProber As Boolean
        Dim strSerialNumber As String

        Try
            strSerialNumber = txtSerialNumber.Text
            ' Defaults are reset before the lookup so that an unmatched or shortened serial keeps
            ' no family from the previous text; for input of three characters or fewer only this
            ' reset happens and the tabs are left as they were.
            bNMCProber = False
            txtProberType.Text = ""
            gptProber = Prober.ProberType.None

            ' Guards the Substring call, which would throw on fewer than four characters; for
            ' example "480-01234" gives "480-", and an unlisted prefix such as "123-" leaves every
            ' default in place.
            If strSerialNumber.Length > 3 Then
                Select Case strSerialNumber.Substring(0, 4)
                    Case "480-"
                        ' Baud rate is set by index into the combo box items, 0 for this prefix
                        ' and 1 for most others; the NMC families leave the current selection
                        ' untouched.
                        cboBaudRate.SelectedIndex = 0
                        txtProberType.Text = "Access"
                        gptProber = Prober.ProberType.Access
                    Case "520-"
                        cboBaudRate.SelectedIndex = 1
                        txtProberType.Text = "Access 2 USB"
                        gptProber = Prober.ProberType.Access2USB
                    Case "522-"
                        ' NMC families set no baud rate here and later get the NMC page instead of
                        ' the serial-port pages.
                        bNMCProber = True
                        txtProberType.Text = "Access 2 Prober"
                        gptProber = Prober.ProberType.Access2Prober
                    Case "530-"
                        cboBaudRate.SelectedIndex = 1
                        txtProberType.Text = "Access USB"
                        gptProber = Prober.ProberType.AccessUSB
                    Case "532-"
                        bNMCProber = True
                        txtProberType.Text = "Access Prober"
                        gptProber = Prober.ProberType.AccessProber
                    Case "540-"
                        cboBaudRate.SelectedIndex = 1
                        txtProberType.Text = "Access USB"
                        gptProber = Prober.ProberType.AccessUSB
                    Case "542-"
                        bNMCProber = True
                        txtProberType.Text = "Access Prober"
                        gptProber = Prober.ProberType.AccessProber
                    Case "550-"
                        cboBaudRate.SelectedIndex = 1
                        txtProberType.Text = "Access 2 USB"
                        gptProber = Prober.ProberType.Access2USB
                    Case "552-"
                        bNMCProber = True
                        txtProberType.Text = "Access 2 Prober"
                        gptProber = Prober.ProberType.Access2Prober
                    Case "555-"
                        cboBaudRate.SelectedIndex = 1
                        txtProberType.Text = "Access USB"
                        gptProber = Prober.ProberType.AccessUSB
                    Case "557-"
                        bNMCProber = True
                        txtProberType.Text = "Access Prober"
                        gptProber = Prober.ProberType.AccessProber
                    Case "600-"
                    Case "620-"
                    Case "660-"
                        cboBaudRate.SelectedIndex = 1
                        txtProberType.Text = "Access USB"
                        gptProber = Prober.ProberType.AccessUSB
                    Case "665-"
                        cboBaudRate.SelectedIndex = 1
                        txtProberType.Text = "Access 2 USB"
                        gptProber = Prober.ProberType.Access2USB
                    Case "667-"
                        bNMCProber = True
                        txtProberType.Text = "Access 2 Prober"
                        gptProber = Prober.ProberType.Access2Prober
                    ' This prefix covers individual units: only a full nine-character serial that
                    ' matches one of the listed numbers sets a family, and anything else under
                    ' this prefix keeps the None default and an empty type name.
                    Case "599-"
                        If strSerialNumber.Length = 9 Then
                            Select Case strSerialNumber
                                Case "599-01001"
                                    cboBaudRate.SelectedIndex = 1
                                    txtProberType.Text = "Custom"
                                    gptProber = Prober.ProberType.Custom
                                Case "599-01002"
                                    cboBaudRate.SelectedIndex = 1
                                    txtProberType.Text = "Custom"
                                    gptProber = Prober.ProberType.Custom
                                Case "599-01003"
                                    cboBaudRate.SelectedIndex = 1
                                    txtProberType.Text = "Custom"
                                    gptProber = Prober.ProberType.Custom
                                ' The only listed unit under this prefix that uses baud index 0;
                                ' the others all use index 1.
                                Case "599-01004"
                                    cboBaudRate.SelectedIndex = 0
                                    txtProberType.Text = "Custom"
                                    gptProber = Prober.ProberType.Custom
                                Case "599-01005"
                                    cboBaudRate.SelectedIndex = 1
                                    txtProberType.Text = "Custom"
                                    gptProber = Prober.ProberType.Custom
                                Case "599-01006"
                                    cboBaudRate.SelectedIndex = 1
                                    txtProberType.Text = "Custom"
                                    gptProber = Prober.ProberType.Custom
                                Case "599-01007"
                                    cboBaudRate.SelectedIndex = 1
                                    txtProberType.Text = "Custom"
                                    gptProber = Prober.ProberType.Custom
                                Case "599-01008"
                                    cboBaudRate.SelectedIndex = 1
                                    txtProberType.Text = "Custom"
                                    gptProber = Prober.ProberType.Custom
                                Case "599-01009"
                                    cboBaudRate.SelectedIndex = 1
                                    txtProberType.Text = "Custom"
                                    gptProber = Prober.ProberType.Custom
                                Case "599-01010"
                                    cboBaudRate.SelectedIndex = 1
                                    txtProberType.Text = "Custom"
                                    gptProber = Prober.ProberType.Custom
                                Case "599-01011"
                                    cboBaudRate.SelectedIndex = 1
                                    txtProberType.Text = "Custom"
                                    gptProber = Prober.ProberType.Custom
                                Case "599-01012"
                                    cboBaudRate.SelectedIndex = 1
                                    txtProberType.Text = "Custom"
                                    gptProber = Prober.ProberType.Custom
                            End Select
                        End If
                    Case "670-"
                        cboBaudRate.SelectedIndex = 1
                        txtProberType.Text = "Access DH"
                        gptProber = Prober.ProberType.AccessDH
                    Case "672-"
                        bNMCProber = True
                        txtProberType.Text = "Access DH2"
                        gptProber = Prober.ProberType.AccessDH2
                    Case "675-"
                        bNMCProber = True
                        txtProberType.Text = "Access DH2"
                        gptProber = Prober.ProberType.AccessDH2
                    Case "680-"
                        cboBaudRate.SelectedIndex = 1
                        txtProberType.Text = "Access 2 USB"
                        gptProber = Prober.ProberType.Access2USB
                    Case "690-"
                        cboBaudRate.SelectedIndex = 1
                        txtProberType.Text = "Access RF"
                        gptProber = Prober.ProberType.Access2USB
                    Case "695-"
                        cboBaudRate.SelectedIndex = 1
                        txtProberType.Text = "Access RF"
                        gptProber = Prober.ProberType.Access2USB
                    Case "697-"
                        bNMCProber = True
                        txtProberType.Text = "Access RF Prober"
                        gptProber = Prober.ProberType.Access2Prober
                    Case "700-"
                        bNMCProber = True
                        txtProberType.Text = "Access HF"
                        gptProber = Prober.ProberType.AccessHF
                End Select

                ' Every page is removed before the chosen ones are added back, so pages from an
                ' earlier prefix never remain and the camera page always ends up last.
                btnCreateAlignNMC.Visible = False
                TabControl1.Controls.Remove(tabCommunications)
                TabControl1.Controls.Remove(tabDiagnostics)
                TabControl1.Controls.Remove(tabNMCDiagnostics)
                TabControl1.Controls.Remove(tabCameraAdjust)

                ' For example "522-01234" sets bNMCProber and shows the NMC page plus the camera
                ' page, while "480-01234" shows diagnostics, communications and camera instead.
                If bNMCProber Then
                    TabControl1.Controls.Add(tabNMCDiagnostics)
                    ' The alignment button appears only in manufacturing mode; otherwise it stays
                    ' hidden from the reset just above.
                    If bMfgMode Then
                        btnCreateAlignNMC.Visible = True
                    End If
                Else
                    TabControl1.Controls.Add(tabDiagnostics)
                    TabControl1.Controls.Add(tabCommunications)
                    ' The program-file label, box and button are switched on here only for non-NMC
                    ' families in manufacturing mode.
                    If bMfgMode Then
                        lblProgramFileData.Visible = True
                        txtProgramFileData.Visible = True
                        btnCreateProgramFile.Visible = True
                    End If
                    ' Nine characters is the full serial length, so the prompt appears as typing
                    ' reaches a complete serial, not on partial input or on longer text; NMC
                    ' families never get it.
                    If strSerialNumber.Length = 9 Then
                        MsgBox("Set the Serial Port on the Communications tab", MsgBoxStyle.OkOnly)
                    End If
                End If
                TabControl1.Controls.Add(tabCameraAdjust)
            End If
        Catch ex As Exception
            ' Any failure is reported with its stack trace in a message box, and the form stays
            ' open.
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly, "Exception Error")
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the stored measurement settings for the displayed prober type from the current
    ''' user's registry, under both the Measurement and Measurement2 keys of the version that
    ''' chkWorkstation42 selects.
    ''' </summary>
    Private Sub btnClearRegValues_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClearRegValues.Click
        Dim regCurrentUser As RegistryKey = Nothing
        Dim strKey As String
        Dim regSoftware As RegistryKey = Nothing

        Try
            regCurrentUser = Registry.CurrentUser
            ' Opened writable because DeleteSubKey needs write access on the parent key.
            regSoftware = regCurrentUser.OpenSubKey("Software", True)

            ' Checked selects the 4.0 branch and unchecked the 4.3 branch; the key path ends in
            ' the displayed type name, for example "Access USB".
            If chkWorkstation42.Checked Then
                strKey = "Dorrovel\Workstation 4.0\Measurement\" & txtProberType.Text
            Else
                strKey = "Dorrovel\Workstation 4.3\Measurement\" & txtProberType.Text
            End If
            ' Passing False makes a missing key a no-op instead of an error; DeleteSubKey still
            ' throws if the key has child keys, and that exception skips the second delete.
            regSoftware.DeleteSubKey(strKey, False)

            If chkWorkstation42.Checked Then
                strKey = "Dorrovel\Workstation 4.0\Measurement2\" & txtProberType.Text
            Else
                strKey = "Dorrovel\Workstation 4.3\Measurement2\" & txtProberType.Text
            End If
            regSoftware.DeleteSubKey(strKey, False)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly, "Exception Error")
        End Try

        ' Closing happens after the Try so that keys opened before a failure are still closed;
        ' both references start as Nothing, so only keys that were actually obtained get closed.
        If Not regCurrentUser Is Nothing Then
            regCurrentUser.Close()
        End If
        If Not regSoftware Is Nothing Then
            regSoftware.Close()
        End If
    End Sub

    ''' <summary>
    ''' Connects to a non-NMC prober on the chosen COM port and sets its program location; every
    ''' path that opens the prober closes it before leaving.
    ''' </summary>
    Private Sub btnProgramBootUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnProgramBootUp.Click
        Dim objProber As Prober
        Dim iPort As Integer
        Dim ePort As Prober.ProberPort
        Dim eError As Prober.ProberError
        Dim eType As Prober.ProberType
        Dim strData As String

        Try
            Select Case gptProber
                ' The NMC families are refused before any port is touched; None and every other
                ' type continue.
                Case Prober.ProberType.AccessProber, Prober.ProberType.AccessDHProber, Prober.ProberType.AccessDH2, Prober.ProberType.Access2Prober, Prober.ProberType.AccessHF
                    MsgBox("Not supported!", MsgBoxStyle.OkOnly)
                    Exit Sub
                Case Else
                    ' Releases any serial connection the form holds before the new prober
                    ' connection is opened.
                    If Not gcSerial Is Nothing Then
                        gcSerial.SerialClose()
                        gcSerial = Nothing
                    End If

                    strData = ""
                    ' Drops the first three characters of the list entry, so "COM4" gives 4 and
                    ' "COM10" gives 10; if nothing is selected, SelectedItem is Nothing and the
                    ' call throws into the Catch below.
                    iPort = CInt(Val(cboSerialPort.SelectedItem.ToString().Substring(3)))
                    ' Numbers outside 1 to 10 match no case and leave ePort at its default enum
                    ' value.
                    Select Case iPort
                        Case 1
                            ePort = Prober.ProberPort.COM1
                        Case 2
                            ePort = Prober.ProberPort.COM2
                        Case 3
                            ePort = Prober.ProberPort.COM3
                        Case 4
                            ePort = Prober.ProberPort.COM4
                        Case 5
                            ePort = Prober.ProberPort.COM5
                        Case 6
                            ePort = Prober.ProberPort.COM6
                        Case 7
                            ePort = Prober.ProberPort.COM7
                        Case 8
                            ePort = Prober.ProberPort.COM8
                        Case 9
                            ePort = Prober.ProberPort.COM9
                        Case 10
                            ePort = Prober.ProberPort.COM10
                    End Select

                    objProber = New Prober
                    ' The type comes from the displayed name, not from gptProber, so names not
                    ' listed here map to None.
                    Select Case txtProberType.Text
                        Case "Access"
                            eType = Prober.ProberType.Access
                        Case "Access USB"
                            eType = Prober.ProberType.AccessUSB
                        Case "Access 2 USB", "Access RF"
                            eType = Prober.ProberType.Access2USB
                        Case "Custom"
                            eType = Prober.ProberType.Custom
                        Case "Access DH"
                            eType = Prober.ProberType.AccessDH
                        Case Else
                            eType = Prober.ProberType.None
                    End Select

                    ' The typed serial number is passed to Init along with the type and the port;
                    ' the flag arguments are fixed for this action.
                    eError = objProber.Init(eType, ePort, False, False, txtSerialNumber.Text, False, False, False)
                    ' On any error the library's message for that code is shown and the prober is
                    ' closed and released before leaving, just as on success.
                    If eError <> Prober.ProberError.NoError Then
                        MsgBox(objProber.ErrorMessage(eError), MsgBoxStyle.OkOnly)
                        objProber.Close()
                        objProber = Nothing
                        Exit Sub
                    End If

                    ' Runs only after a successful Init, on the same connection.
                    eError = objProber.SetProgramLocation0()
                    If eError <> Prober.ProberError.NoError Then
                        MsgBox(objProber.ErrorMessage(eError), MsgBoxStyle.OkOnly)
                        objProber.Close()
                        objProber = Nothing
                        Exit Sub
                    End If

                    ' The success path closes and releases the prober too, so every exit after New
                    ' Prober ends the same way.
                    objProber.Close()
                    objProber = Nothing
            End Select
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly, "Exception Error")
        End Try
    End Sub

End Class
