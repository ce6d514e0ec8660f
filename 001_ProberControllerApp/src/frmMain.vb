' Drives a manufacturing test form that builds byte messages for a prober controller and its motor
' controllers, and sends them through one clsProberController instance. Commands are picked from
' cascading combo boxes and turned into bytes by CreateCommand. They are appended to the shared
' gbaMessage buffer, shown in ASCII or hex, and sent with SendMessage, and the reply bytes and
' error codes are written back into text boxes. Other buttons build complete frames by hand, for
' SD card write, read and delete transfers and for four status queries. These frames share one
' layout: three hex digits counting the bytes before a trailing zero, a controller digit, a
' command letter, separator bytes from clsProberController, a terminator and the zero. Init opens
' the port that later sends use, and Load closes the form unless the command line is exactly /Mfg.
Imports ProberController

Public Class frmMain
    ''' <summary>
    ''' Set once in Load from the command line, and only the exact argument /Mfg makes it True;
    ''' nothing else in this form reads it after that check.
    ''' </summary>
    Private gbMfgMode As Boolean = False
    ''' <summary>
    ''' Message buffer shared by every handler. Add and Message From File keep it without the
    ''' trailing zero, which Send appends only for the call and then removes. The SD and query
    ''' buttons overwrite it with complete frames, zero included, and then leave it as an empty
    ''' array, so a message built with Add is lost when one of them runs. It is Nothing until a
    ''' message is loaded or added, and again after Clear Message.
    ''' </summary>
    Private gbaMessage As Byte()
    ''' <summary>
    ''' Single controller connection created in the constructor and used by every handler;
    ''' FormClosing closes and then disposes it.
    ''' </summary>
    Private pcProber As clsProberController

    ''' <summary>
    ''' Creates the controller object right after the designer controls exist. If either step
    ''' throws, the error is only shown in a message box and the form still opens, with pcProber
    ''' left Nothing for every later handler, FormClosing included.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        Try
            InitializeComponent()
            pcProber = New clsProberController

            ' Add any initialization after the InitializeComponent() call.
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, , "Exception Error")
        End Try
    End Sub

    ''' <summary>
    ''' The ErrorCode returned by Close is discarded here, and there is no Try, so an exception from
    ''' either call is not caught by this handler.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        pcProber.Close()
        pcProber.Dispose()
    End Sub

    Private Sub frmMain_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim sCommand As String
        Try
            ' Command() returns all command-line arguments after the program name as one string,
            ' so /Mfg must be the only argument and be written exactly so for the comparison to
            ' pass.
            sCommand = Command()
            If sCommand = "/Mfg" Then
                gbMfgMode = True
            Else
                gbMfgMode = False
            End If

            ' With any other text the user sees the support notice and the form is asked to close.
            ' Me.Close does not leave this handler, so the controller and command lists below are
            ' still filled before the form goes away.
            If gbMfgMode = False Then
                MsgBox("Contact Dorrovel technical Support for directed use of this program")
                Me.Close()
            End If
            ' Add To Message passes the first character of the chosen controller item to
            ' CreateCommand, and passes it to DisplayCommand through Val, so each item is read as
            ' starting with its controller digit.
            cbController.Items.AddRange(pcProber.GetControllers())
            ' cbCommand_SelectedIndexChanged maps positions 0 to 7 to the controller, data,
            ' encoder, limit, motor, travel, program and bad sub-command lists, so these items are
            ' taken to come in that order. Add To Message also sends the first character of the
            ' chosen item as the command letter.
            cbCommand.Items.AddRange(pcProber.GetCommands())
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, , "Exception Error")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the port and reads status in a fixed order: Open, the last-error query and the
    ''' timeouts, then, outside boot-loader mode, the motor-controller query and the version query.
    ''' </summary>
    Private Sub btnInit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInit.Click
        Dim bMfgMode As Boolean
        Dim bPCMode As Boolean
        Dim bBootLoader As Boolean
        Dim eError As clsProberController.ErrorCode
        Dim eLastError As clsProberController.ErrorCode
        Dim sVersions As String
        Try
            ' Cleared first so that a failed Open or version query leaves no versions from an
            ' earlier run on screen.
            txtVersions.Text = ""
            ' bBootLoader is read after this call. When it is True the sequence goes on even if
            ' Open returned an error, and the motor and version queries further down are skipped.
            eError = pcProber.Open(0, bBootLoader)
            ' Stops only when Open failed and boot-loader mode is not reported. For example, Open
            ' returning an error while bBootLoader is True still goes on to query the last error.
            If eError <> clsProberController.ErrorCode.Good And bBootLoader = False Then
                txtError.Text = pcProber.ErrorMessage(eError)
                Exit Sub
            End If
            ' A failed query replaces txtError with its own message. A successful one appends the
            ' decoded eLastError on a new line after whatever text txtError already held.
            eError = pcProber.QueryLastError(eLastError)
            If eError <> clsProberController.ErrorCode.Good Then
                txtError.Text = pcProber.ErrorMessage(eError)
            Else
                txtError.Text &= vbCrLf & "Last Error: " & pcProber.ErrorMessage(eLastError)
            End If
            sVersions = ""
            ' The timeout boxes are passed here as their raw text, while the send handlers pass
            ' Val of the same boxes.
            pcProber.SetTimeouts(txtWriteTimeOut.Text, txtReadTimeout.Text)
            If bBootLoader = False Then
                ' Both flags start False before the query, and the same pair is then handed to
                ' QueryVersion, so the version query gets whatever the motor-controller query left
                ' in them.
                bMfgMode = False
                bPCMode = False
                eError = pcProber.QueryMotorControllers(bMfgMode, bPCMode)
                ' A failure here is shown, but it does not stop the version query that follows.
                If eError <> clsProberController.ErrorCode.Good Then
                    txtError.Text = pcProber.ErrorMessage(eError)
                End If
                eError = pcProber.QueryVersion(sVersions, bMfgMode, bPCMode)
                ' A failed version query ends the handler with txtVersions still empty.
                If eError <> clsProberController.ErrorCode.Good Then
                    txtError.Text = pcProber.ErrorMessage(eError)
                    Exit Sub
                End If
                txtVersions.Text = sVersions
            Else
                ' In boot-loader mode only this label is shown, and no controller or version query
                ' is made.
                txtVersions.Text = "Boot Loader Mode"
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, , "Exception Error")
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Dim eError As clsProberController.ErrorCode
        Try
            eError = pcProber.Close()
            ' Shows the decoded result of Close for every code except PortNotOpen, so closing an
            ' unopened port is silent while a successful close still writes ErrorMessage of Good.
            If eError <> clsProberController.ErrorCode.PortNotOpen Then
                txtError.Text = pcProber.ErrorMessage(eError)
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, , "Exception Error")
        End Try
    End Sub

    ''' <summary>
    ''' Sends the message built so far and times the round trip, from before the sent bytes are
    ''' displayed until the reply has been shown and decoded.
    ''' </summary>
    Private Sub btnSend_Click(sender As System.Object, e As System.EventArgs) Handles btnSend.Click
        Dim eetime As DateTime
        Dim baReturn As Byte() = Nothing
        Dim eError As clsProberController.ErrorCode
        Dim eaErrors As clsProberController.ErrorCode() = Nothing

        Try
            txtSent.Text = ""
            txtReturn.Text = ""

            eetime = Now()
            txtError.Text = "Start: " & eetime.TimeOfDay.ToString() & vbCrLf
            ' DisplaySent runs before the zero is appended, so the sent view shows the message
            ' without its end byte.
            DisplaySent()

            'terminate with zero 0
            ReDim Preserve gbaMessage(gbaMessage.Length)
            ' ReDim Preserve with the current Length as upper bound grows the array by one, so 10
            ' bytes become 11 with the new zero at index 10. If no message has been built, the
            ' Length access on Nothing throws and the Catch reports it.
            gbaMessage(gbaMessage.Length - 1) = 0

            ' Val turns non-numeric timeout text into 0. baReturn and eaErrors are read after the
            ' call as the reply bytes and the device error codes.
            eError = pcProber.SendMessage(gbaMessage, Val(txtWriteTimeOut.Text), Val(txtReadTimeout.Text), baReturn, eaErrors)

            DisplayReturn(baReturn, eaErrors)

            txtError.Text &= pcProber.ErrorMessage(eError) & vbCrLf

            ' Shrinks the buffer by one to drop the zero added above, so repeated sends do not
            ' pile up end bytes: 11 bytes with upper bound 9 become 10 again. This line is skipped
            ' if SendMessage or DisplayReturn throws, and then the zero stays in the buffer.
            ReDim Preserve gbaMessage(gbaMessage.Length - 2)

            txtError.Text = txtError.Text & "Milliseconds: " & Now().Subtract(eetime).TotalMilliseconds.ToString()
            Exit Sub
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, , "Exception Error")
        End Try

    End Sub

    ''' <summary>
    ''' Renders gbaMessage into txtSent, either as text with control bytes shown as their decimal
    ''' value in brackets, or as space-separated hex with no leading zeros. For example, bytes 0x30
    ''' 0x0A show as 0[10] in ASCII mode and as 30 A in hex mode. Returns True on success and False
    ''' after reporting an exception.
    ''' </summary>
    Private Function DisplaySent() As Boolean
        Dim iIndex As Integer
        Dim iIndex2 As Integer
        Try
            If rbSentASCII.Checked Then
                txtSent.Text = ""
                For iIndex = 0 To gbaMessage.Length - 1
                    ' Each byte becomes the character with the same code, so values 128 to 255
                    ' show as the matching Latin-1 characters, and 127 and 128 to 159 count as
                    ' control characters and show in brackets.
                    If Char.IsControl(Convert.ToChar(gbaMessage(iIndex))) = False Then
                        txtSent.Text &= Convert.ToChar(gbaMessage(iIndex))
                    Else
                        txtSent.Text &= "[" & gbaMessage(iIndex).ToString() & "]"
                    End If
                Next
            Else
                txtSent.Text = ""
                For iIndex2 = 0 To gbaMessage.Length - 1
                    txtSent.Text &= Hex(gbaMessage(iIndex2)) & " "
                Next
            End If
            Return (True)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, , "Exception Error")
        End Try
        Return (False)
    End Function

    ''' <summary>
    ''' Replaces txtReturn with the reply and appends decoded error messages to txtError. In hex
    ''' mode the bytes are joined with no spaces, unlike the sent view, so 0x0A 0x30 reads A30.
    ''' Returns True on success and False after reporting an exception.
    ''' </summary>
    Private Function DisplayReturn(baReturn As Byte(), ecaErrors As clsProberController.ErrorCode()) As Boolean
        Dim iIndex As Integer
        Dim sData As String
        Dim sError As String
        Try
            txtReturn.Text = ""
            sData = ""
            sError = ""
            ' A Nothing reply skips only the data part, and any error codes are still shown below.
            If baReturn IsNot Nothing Then
                If rbReturnASCII.Checked Then
                    For iIndex = 0 To baReturn.Length - 1
                        If Char.IsControl(Convert.ToChar(baReturn(iIndex))) = False Then
                            sData &= Convert.ToChar(baReturn(iIndex))
                        Else
                            sData &= "[" & baReturn(iIndex).ToString() & "]"
                        End If
                    Next
                Else
                    For iIndex = 0 To baReturn.Length - 1
                        sData &= Hex(baReturn(iIndex))
                    Next
                End If
            End If
            ' Each code is added to the data text in brackets under its enum name, and its message
            ' goes to txtError on its own line, appended after whatever the caller already wrote
            ' there.
            If ecaErrors IsNot Nothing Then
                For iIndex = 0 To ecaErrors.Length - 1
                    sData &= "[" & ecaErrors(iIndex).ToString() & "]"
                    sError &= pcProber.ErrorMessage(ecaErrors(iIndex)) & vbCrLf
                Next
            End If
            txtReturn.Text = sData
            ' Update forces an immediate repaint, which keeps the boxes current during the SD
            ' block loops. Those loops run on the UI thread and never give the message loop a
            ' turn.
            txtReturn.Update()
            txtError.Text &= sError
            txtError.Update()
            Return (True)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, , "Exception Error")
        End Try
        Return (False)
    End Function

    Private Sub btnMessageFromFile_Click(sender As System.Object, e As System.EventArgs) Handles btnMessageFromFile.Click
        Dim baData As Byte() = Nothing
        Try
            ' Replaces the message with the raw bytes of the file. The file is treated as a
            ' message without its end zero, matching what Add builds and what Send expects. A path
            ' that does not exist does nothing and shows no message.
            If System.IO.File.Exists(txtFilename.Text) = True Then
                gbaMessage = System.IO.File.ReadAllBytes(txtFilename.Text)

                DisplayMessage()
            Else
                Exit Sub
            End If
            Exit Sub
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, , "Exception Error")
        End Try
    End Sub

    Private Sub btnMessageToFile_Click(sender As System.Object, e As System.EventArgs) Handles btnMessageToFile.Click
        Dim baData As Byte() = Nothing
        Dim baRead As Byte() = Nothing
        Try
            ' Writes the current message as it stands, without the zero that Send adds. When no
            ' message exists gbaMessage is Nothing, and WriteAllBytes throws into the Catch.
            System.IO.File.WriteAllBytes(txtFilename.Text, gbaMessage)
            Exit Sub
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, , "Exception Error")
        End Try
    End Sub

    Private Sub btnBrowse_Click(sender As System.Object, e As System.EventArgs) Handles btnBrowse.Click
        Dim dr As DialogResult
        Try
            ' CheckFileExists is off, so a new name can be chosen for Message To File or Read SD
            ' File. Only the path is copied into txtFilename, and nothing is read here.
            OpenFileDialog1.DereferenceLinks = True
            OpenFileDialog1.FileName = ""
            OpenFileDialog1.CheckFileExists = False
            OpenFileDialog1.Multiselect = False
            OpenFileDialog1.Title = "Select Bytes File"
            dr = OpenFileDialog1.ShowDialog()
            If dr = Windows.Forms.DialogResult.OK Then
                txtFilename.Text = OpenFileDialog1.FileName
            End If
            Exit Sub
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, , "Exception Error")
        End Try
    End Sub

    Private Sub cbCommand_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbCommand.SelectedIndexChanged
        Try
            ' Refills the sub-command list from the group at the chosen position. A position of
            ' -1, or one beyond 7, falls to Case Else and leaves the list empty.
            cbSubCommand.Items.Clear()
            cbSubCommand.Text = ""
            Select Case cbCommand.SelectedIndex
                Case 0
                    cbSubCommand.Items.AddRange(pcProber.GetControllerCommands())
                Case 1
                    cbSubCommand.Items.AddRange(pcProber.GetDataCommands())
                Case 2
                    cbSubCommand.Items.AddRange(pcProber.GetEncoderCommands())
                Case 3
                    cbSubCommand.Items.AddRange(pcProber.GetLimitCommands())
                Case 4
                    cbSubCommand.Items.AddRange(pcProber.GetMotorCommands())
                Case 5
                    cbSubCommand.Items.AddRange(pcProber.GetTravelCommands())
                Case 6
                    cbSubCommand.Items.AddRange(pcProber.GetProgramCommands())
                Case 7
                    cbSubCommand.Items.AddRange(pcProber.GetBadCommands())
                Case Else
                    cbSubCommand.Items.Clear()
            End Select
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, , "Exception Error")
        End Try
    End Sub

    Private Sub cbSubCommand_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbSubCommand.SelectedIndexChanged
        Try
            ' Loads default parameter text for the chosen sub-command. It switches on both list
            ' positions, so the case numbers must follow the order of the lists returned by the
            ' Get*Commands calls, and the trailing comments name the entry each position is meant
            ' to hold. All four boxes are cleared first, so cases with no statement, and positions
            ' not listed, leave every box empty.
            txtParamenter1.Text = ""
            txtParamenter2.Text = ""
            txtParamenter3.Text = ""
            txtParamenter4.Text = ""
            Select Case cbCommand.SelectedIndex

                Case 0 'Controller()
                    Select Case cbSubCommand.SelectedIndex
                        Case 0 'ABORT('A'),
                        Case 1 'BAD('B'),
                        Case 2 'CONTROLLERS('C'),
                            ' A lone ? is the same value the Query button puts into the first box.
                            txtParamenter1.Text = "?"
                        Case 3 'DELAY('D'),
                            txtParamenter1.Text = "1000"
                        Case 4 'DIGITAL_INPUT_CONTROL('DCI'),
                            txtParamenter1.Text = "?"
                        Case 5 'DIGITAL_OUTPUT_CONTROL('DCO'),
                            ' Some entries default to a run of eight X characters in each box, and
                            ' others to a single X; the text is only a starting value to be edited
                            ' before Add.
                            txtParamenter1.Text = "XXXXXXXX"
                            txtParamenter2.Text = "XXXXXXXX"
                            txtParamenter3.Text = "XXXXXXXX"
                            txtParamenter4.Text = "XXXXXXXX"
                        Case 6 'DOOR_ENABLE('DE'),
                            txtParamenter1.Text = "N"
                        Case 7 'DOOR_OVERRIDE('DO'),
                            txtParamenter1.Text = "X"
                        Case 8 'DOOR_POLARITY('DP'),
                            txtParamenter1.Text = "X"
                        Case 9 'ECHO('E'),
                            txtParamenter1.Text = "N"
                        Case 10 'FLUSH('F'),
                        Case 11 'INTERLOCK_ENABLE('IE'),
                            txtParamenter1.Text = "N"
                        Case 12 'INTERLOCK_OVERRIDE('IO'),
                            txtParamenter1.Text = "X"
                        Case 13 'INTERLOCK_POLARITY('IP')
                            txtParamenter1.Text = "X"
                        Case 14 'LOGGING('L'),
                            txtParamenter1.Text = "0"
                        Case 15 'LAST_ERROR('LE'),
                            txtParamenter1.Text = "?"
                        Case 16 'LED_CONTROL('LED'),
                            txtParamenter1.Text = "0"
                        Case 17 'MODEL('M'),
                            txtParamenter1.Text = "?"
                        Case 18 'LIGHT_PWM_CONTROL('PWM'),
                            txtParamenter1.Text = "?"
                        Case 19 'RESET('R'),
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                        Case 20 'STOP_ENABLE('SE'),
                        Case 21 'STOP_LINE('SL'),
                            txtParamenter1.Text = "N"
                        Case 22 'STOP_POLARITY('SP'),
                            txtParamenter1.Text = "N"
                        Case 23 'SERIAL_NUMBER('SN'),
                            txtParamenter1.Text = "?"
                        Case 24 'VERSION('V'),
                            txtParamenter1.Text = "X"
                        Case 25 'VID_PID('VP'),
                            txtParamenter1.Text = "15000"
                        Case 26 'ALL_STATUS('S'),
                            txtParamenter1.Text = "?"
                        Case 27 'SYSTEM_CAN_TEST('TEST_CAN'),
                            txtParamenter1.Text = "?"
                    End Select

                Case 1 'Data()
                    Select Case cbSubCommand.SelectedIndex
                        ' This data entry defaults to Y in all four boxes, while the three SD
                        ' entries get no defaults; the SD buttons build their own frames and do
                        ' not read these boxes.
                        Case 0 'MOTOR_SETTINGS_EE('EE'),  
                            txtParamenter1.Text = "Y"
                            txtParamenter2.Text = "Y"
                            txtParamenter3.Text = "Y"
                            txtParamenter4.Text = "Y"
                        Case 1 'SD_EXECUTE('SDE'),  
                        Case 2 'SD_READ('SDR'),  
                        Case 3 'SD_WRITE('SDW')

                    End Select

                Case 2 'Encoder()
                    Select Case cbSubCommand.SelectedIndex
                        Case 0 'ENABLE('E'),  
                            txtParamenter1.Text = "1"
                            txtParamenter2.Text = "1"
                            txtParamenter3.Text = "1"
                            txtParamenter4.Text = "1"
                        Case 1 'ENABLE_DELAY_FIRST('D1'),  
                            txtParamenter1.Text = "50"
                            txtParamenter2.Text = "50"
                            txtParamenter3.Text = "50"
                            txtParamenter4.Text = "50"
                        Case 2 'ENABLE_DELAY('D'),  
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                        Case 3 'EXTERNAL_SETUP('ES'),  
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                        Case 4 'EXTERNAL_FILTER('EF'),  
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                        Case 5 'VALUE_PORTS('VP'),  
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                        Case 6 'INDEX_ENABLE('I'),  
                            txtParamenter1.Text = "XX"
                            txtParamenter2.Text = "XX"
                            txtParamenter3.Text = "XX"
                            txtParamenter4.Text = "XX"
                        Case 7 'MAXIMUM_POSITION('MP'),  
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                        Case 8 'POSITION('P'),  
                            txtParamenter1.Text = "?"
                        Case 9 'POLARITY('PO'),  
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                        Case 10 'ZERO_POSITION('Z'),  
                            txtParamenter1.Text = "?"
                        Case 11 'RESOLUTION('R'),  
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                        Case 12 'QUERY('Q'),  
                            txtParamenter1.Text = "Y"
                            txtParamenter2.Text = "Y"
                            txtParamenter3.Text = "Y"
                            txtParamenter4.Text = "Y"
                    End Select

                Case 3 'Limit()
                    Select Case cbSubCommand.SelectedIndex
                        Case 0 'COUNTER_CLOCK_WISE('CCW'),                                   
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                        Case 1 'CLOCK_WISE('CW'),                                           
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                        Case 2 'HOME('H'),                                                 
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                        Case 3 'POLARITY('P'),                                              
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                        Case 4 'RATE('R'),                                                  
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                        Case 5 'STATUS('S')                                                
                            txtParamenter1.Text = "?"
                    End Select

                Case 4 'Motor()
                    Select Case cbSubCommand.SelectedIndex
                        Case 0 'STEP_ANGLE('A'),                                                
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                        Case 1 'BACKLASH('BL'),                                              
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                        Case 2 'CORRECTION_STEP_ANGLE('CA'),                               
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                        Case 3 'CORRECTION_MINIMUM('CM'),                                   
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                        Case 4 'CORRECTION_OUTPUT('CO'),                                    
                            txtParamenter1.Text = "XXXXXXXX"
                            txtParamenter2.Text = "XXXXXXXX"
                            txtParamenter3.Text = "XXXXXXXX"
                            txtParamenter4.Text = "XXXXXXXX"
                        Case 5 'CORRECTION_OFFSET('COF'),                                   
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                        Case 6 'CORRECTION_OUTPUT_MASK('COM'),                              
                            txtParamenter1.Text = "XXXXXXXX"
                            txtParamenter2.Text = "XXXXXXXX"
                            txtParamenter3.Text = "XXXXXXXX"
                            txtParamenter4.Text = "XXXXXXXX"
                        Case 7 'CORRECTION_RATE('CR'),                                      
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                        Case 8 'CORRECTION_RATE_LOW('CRL'),                                
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                        Case 9 'CORRECTION_STEPS('CS'),                                    
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                        Case 10 'CORRECTION_STEP_SIZE('CSS'),                             
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                        Case 11 'CORRECTION_RAMP_TIME('CT'),                                
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                        Case 12 'CORRECTION_MAXIMUM('CX'),                                  
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                        Case 13 'DIRECTION('DI'),                                           
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                        Case 14 'ENABLE('E'),                                                
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                        Case 15 'HOME_BACK('HB'),                                            
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                        Case 16 'HOME_RATE('HR'),                                            
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                        Case 17 'MINIMUM_LIMIT('M'),                                         
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                        Case 18 'POLARITY('P'),                                              
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                        Case 19 'QUERY('Q'),                                                  
                            txtParamenter1.Text = "?"
                        Case 20 'RATE_HIGH('RH'),                                             
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                        Case 21 'RATE_LOW('RL'),                                             
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                        Case 22 'STEPS('S'),                                                  
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                        Case 23 'STEP_SIZE('SS'),                                            
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                        Case 24 'RAMP_TIME('T'),                                           
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                        Case 25 'MAXIMUM_LIMIT('X')                                           
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                        ' Position 26 has no name comment, but it gets the same four placeholders
                        ' as the entries above it.
                        Case 26
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                    End Select

                Case 5 'Travel()
                    Select Case cbSubCommand.SelectedIndex
                        Case 0 'ACCURACY('A'),                                             
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                        Case 1 'ACCURACY_INTERNAL('A'),                                    
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                        Case 2 'DISTANCE('D'),                                             
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                        Case 3 'HOME('H'),                                                 
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                        Case 4 'MOVE('M'),                                                 
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                        Case 5 'POSITION('P'),                                             
                            txtParamenter1.Text = "X"
                            txtParamenter2.Text = "X"
                            txtParamenter3.Text = "X"
                            txtParamenter4.Text = "X"
                    End Select

                Case 6 'Program()
                    Select Case cbSubCommand.SelectedIndex
                        Case 0 '"0",CONTROLLER_ISP,
                        Case 1 '"1",PROGRAM_MOTOR_CONTROLLER,
                            ' Only this program entry gets a default, the text shown here,
                            ' trailing space included. The other program positions leave the boxes
                            ' empty.
                            txtParamenter1.Text = "0FMOTOR.BIN "
                        Case 2 '"2",FACTORY_TEST,
                        Case 3 '"3",CAN_TEST,
                        Case 4 '"4",
                        Case 5 '"5",
                        Case 6 '"6",
                        Case 7 '"7",
                        Case 8 '"8",
                        Case 9 '"9"
                    End Select

                Case 7 'Bad()
                    Select Case cbSubCommand.SelectedIndex
                        Case 0 'BAD('B')
                    End Select

                Case Else
            End Select
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, , "Exception Error")
        End Try
    End Sub

    Private Sub btnAddToMessage_Click(sender As System.Object, e As System.EventArgs) Handles btnAddToMessage.Click
        Dim baCommand As Byte() = Nothing
        Dim eError As clsProberController.ErrorCode
        Try
            txtError.Text = ""
            ' CreateCommand gets the first character of the controller and command items and the
            ' whole sub-command text. It signals success with CommandOk, while AddToMessage
            ' signals it with Good, so each result is checked against its own code. A list with no
            ' selection makes SelectedItem Nothing, and the ToString call throws into the Catch.
            eError = pcProber.CreateCommand(cbController.SelectedItem.ToString()(0), cbCommand.SelectedItem.ToString()(0), cbSubCommand.SelectedItem.ToString(), txtParamenter1.Text, txtParamenter2.Text, txtParamenter3.Text, txtParamenter4.Text, baCommand)
            If eError <> clsProberController.ErrorCode.CommandOk Then
                txtError.Text = pcProber.ErrorMessage(eError)
                Exit Sub
            End If
            ' gbaMessage may be Nothing on the first add or after Clear Message. The buffer is
            ' displayed right after this call, so the combined bytes are expected to be in
            ' gbaMessage when it returns.
            eError = pcProber.AddToMessage(gbaMessage, baCommand)
            If eError <> clsProberController.ErrorCode.Good Then
                txtError.Text = pcProber.ErrorMessage(eError)
                Exit Sub
            End If
            DisplayMessage()
            ' Val of the first controller character gives the number that DisplayCommand expects.
            ' For example, an item starting with 2 shows Motor Controller 2, and a non-digit first
            ' character gives 0.
            DisplayCommand(Val(cbController.SelectedItem.ToString()(0)), cbCommand.SelectedItem.ToString()(0), cbSubCommand.SelectedItem.ToString())

            Exit Sub
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, , "Exception Error")
        End Try
    End Sub

    ''' <summary>
    ''' Shows gbaMessage in txtMessage and adds one zero at the end, as [0] or 0, because the buffer
    ''' is kept without the end byte that Send appends. This view always follows the message radio
    ''' buttons, not the sent or return ones.
    ''' </summary>
    Private Function DisplayMessage() As Boolean
        Dim iIndex As Integer
        Dim iIndex2 As Integer
        Try
            txtMessage.Text = ""
            If rbMessageASCII.Checked Then
                For iIndex = 0 To gbaMessage.Length - 1
                    If Char.IsControl(Convert.ToChar(gbaMessage(iIndex))) = False Then
                        txtMessage.Text &= Convert.ToChar(gbaMessage(iIndex))
                    Else
                        txtMessage.Text &= "[" & gbaMessage(iIndex).ToString() & "]"
                    End If
                Next
                txtMessage.Text &= "[" & Convert.ToByte(0).ToString() & "]"
            Else
                For iIndex2 = 0 To gbaMessage.Length - 1
                    txtMessage.Text &= Hex(gbaMessage(iIndex2)) & " "
                Next
                txtMessage.Text &= Hex(Convert.ToByte(0))
            End If
            Return (True)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, , "Exception Error")
        End Try
        Return (False)
    End Function

    ''' <summary>
    ''' Translates the controller number, command letter and sub-command code into readable labels.
    ''' An unknown sub-command shows Unknown. An unknown command letter leaves txtCommand and
    ''' txtSubCommand with their earlier text. The function always returns True and has no Try.
    ''' </summary>
    Private Function DisplayCommand(byteController As Byte, cCommand As Char, sSubCommand As String) As Boolean
        ' Only 0, 1 and 2 are named; any other number shows Error.
        Select Case byteController
            Case 0 : txtController.Text = "Prober Controller"
            Case 1 : txtController.Text = "Motor Controller 1"
            Case 2 : txtController.Text = "Motor Controller 2"
            Case Else : txtController.Text = "Error"
        End Select
        Select Case cCommand
            Case "B"c
                txtCommand.Text = "Bad"
                Select Case sSubCommand
                    Case "B" : txtSubCommand.Text = "Bad"
                    Case Else : txtSubCommand.Text = "Unknown"
                End Select
            Case "C"c
                txtCommand.Text = "Controller"
                Select Case sSubCommand
                    Case "A" : txtSubCommand.Text = "Abort"
                    Case "B" : txtSubCommand.Text = "Bad"
                    Case "C" : txtSubCommand.Text = "Controllers"
                    Case "D" : txtSubCommand.Text = "Delay"
                    Case "DCI" : txtSubCommand.Text = "Digital Control Input"
                    Case "DCO" : txtSubCommand.Text = "Digital Control Output"
                    Case "DE" : txtSubCommand.Text = "Door Enable"
                    Case "DO" : txtSubCommand.Text = "Door Override"
                    Case "DP" : txtSubCommand.Text = "Door Polarity"
                    Case "E" : txtSubCommand.Text = "Echo"
                    Case "F" : txtSubCommand.Text = "Flush"
                    Case "IE" : txtSubCommand.Text = "Interlock Enable"
                    Case "IO" : txtSubCommand.Text = "Interlock Override"
                    Case "IP" : txtSubCommand.Text = "Interlock Polarity"
                    Case "L" : txtSubCommand.Text = "Logging"
                    Case "LE" : txtSubCommand.Text = "Last Error"
                    Case "LED" : txtSubCommand.Text = "LED Control"
                    Case "M" : txtSubCommand.Text = "Model"
                    Case "PWM" : txtSubCommand.Text = "Light PWM Control"
                    Case "R" : txtSubCommand.Text = "Reset"
                    Case "SE" : txtSubCommand.Text = "Stop Enable"
                    Case "SL" : txtSubCommand.Text = "Stop Line"
                    Case "SN" : txtSubCommand.Text = "Serial Number"
                    Case "SP" : txtSubCommand.Text = "Stop Polarity"
                    Case "V" : txtSubCommand.Text = "Version"
                    Case "VP" : txtSubCommand.Text = "VID PID"
                    Case Else : txtSubCommand.Text = "Unknown"
                End Select
            Case "D"c
                txtCommand.Text = "Data"
                Select Case sSubCommand
                    Case "EE" : txtSubCommand.Text = "Motor Settings EE"
                    Case "SDE" : txtSubCommand.Text = "SDCard Execute"
                    Case "SDR" : txtSubCommand.Text = "SDCard Read"
                    Case "SDW" : txtSubCommand.Text = "SDCard Write"
                    Case Else : txtSubCommand.Text = "Unknown"
                End Select
            Case "E"c
                txtCommand.Text = "Encoder"
                Select Case sSubCommand
                    Case "D" : txtSubCommand.Text = "Delay"
                    Case "D1" : txtSubCommand.Text = "Delay First"
                    Case "E" : txtSubCommand.Text = "External Setup"
                    Case "F" : txtSubCommand.Text = "External Filter"
                    Case "I" : txtSubCommand.Text = "Index Enable"
                    Case "M" : txtSubCommand.Text = "Maximum Position"
                    Case "P" : txtSubCommand.Text = "Port"
                    Case "PO" : txtSubCommand.Text = "Polarity"
                    Case "Q" : txtSubCommand.Text = "Query"
                    Case "R" : txtSubCommand.Text = "Resolution"
                    Case "S" : txtSubCommand.Text = "Status"
                    Case "W" : txtSubCommand.Text = "Window"
                    Case "Z" : txtSubCommand.Text = "Zero"
                    Case Else : txtSubCommand.Text = "Unknown"
                End Select
            Case "L"c
                txtCommand.Text = "Limit"
                Select Case sSubCommand
                    Case "CCW" : txtSubCommand.Text = "Counter ClockWise"
                    Case "CW" : txtSubCommand.Text = "ClockWise"
                    Case "H" : txtSubCommand.Text = "Home"
                    Case "P" : txtSubCommand.Text = "Polarity"
                    Case "R" : txtSubCommand.Text = "Rate"
                    Case "S" : txtSubCommand.Text = "Status"
                    Case Else : txtSubCommand.Text = "Unknown"
                End Select
            Case "M"c
                txtCommand.Text = "Motor"
                Select Case sSubCommand
                    Case "A" : txtSubCommand.Text = "Step Angle"
                    Case "BL" : txtSubCommand.Text = "Backlash"
                    Case "CA" : txtSubCommand.Text = "Correction Step Angle"
                    Case "CM" : txtSubCommand.Text = "Correction Minimum"
                    Case "CO" : txtSubCommand.Text = "Correction Output"
                    Case "COF" : txtSubCommand.Text = "Correction Offset"
                    Case "COM" : txtSubCommand.Text = "Correction Output Mask"
                    Case "CR" : txtSubCommand.Text = "Correction Rate"
                    Case "CRL" : txtSubCommand.Text = "Correction Rate Low"
                    Case "CS" : txtSubCommand.Text = "Correction Steps"
                    Case "CSS" : txtSubCommand.Text = "Correction Step Size"
                    Case "CT" : txtSubCommand.Text = "Correction Ramp Time"
                    Case "CX" : txtSubCommand.Text = "Correction Maximum"
                    Case "DI" : txtSubCommand.Text = "Direction"
                    Case "E" : txtSubCommand.Text = "Enable"
                    Case "HB" : txtSubCommand.Text = "Home Back"
                    Case "HR" : txtSubCommand.Text = "Home Rate"
                    Case "M" : txtSubCommand.Text = "Minimum Limit"
                    Case "P" : txtSubCommand.Text = "Polarity"
                    Case "Q" : txtSubCommand.Text = "Query"
                    Case "RH" : txtSubCommand.Text = "Rate High"
                    Case "RL" : txtSubCommand.Text = "Rate Low"
                    Case "S" : txtSubCommand.Text = "Steps"
                    Case "SS" : txtSubCommand.Text = "Step Size"
                    Case "T" : txtSubCommand.Text = "Ramp Time"
                    Case "X" : txtSubCommand.Text = "Maximum Limit"
                    Case Else : txtSubCommand.Text = "Unknown"
                End Select

            Case "P"c
                txtCommand.Text = "Program"
                Select Case sSubCommand
                    ' Program codes are digits, and only 0, 1 and 3 have labels, so 2 and 4 to 9
                    ' show Unknown.
                    Case "0" : txtSubCommand.Text = "Controller ISP"
                    Case "1" : txtSubCommand.Text = "Program Motor Controller"
                    Case "3" : txtSubCommand.Text = "CAN Test"
                    Case Else : txtSubCommand.Text = "Unknown"
                End Select
            Case "T"c
                txtCommand.Text = "Travel"
                Select Case sSubCommand
                    Case "A" : txtSubCommand.Text = "Accuracy"
                    Case "A" : txtSubCommand.Text = "Accuracy Internal"
                    Case "D" : txtSubCommand.Text = "Distance"
                    Case "H" : txtSubCommand.Text = "Home"
                    Case "M" : txtSubCommand.Text = "Move"
                    Case "P" : txtSubCommand.Text = "Position"
                    Case Else : txtSubCommand.Text = "Unknown"
                End Select
        End Select

        Return (True)
    End Function

    Private Sub btnClearMessage_Click(sender As System.Object, e As System.EventArgs) Handles btnClearMessage.Click
        Try
            ' Drops the message entirely rather than emptying it, so the next Add starts from
            ' Nothing.
            gbaMessage = Nothing
            txtMessage.Text = ""
            Exit Sub
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, , "Exception Error")
        End Try

    End Sub

    ''' <summary>
    ''' Copies a PC file to the SD card. It first sends one SDW frame with zero data length, which
    ''' the comment below calls a deletion, and then sends the file in blocks of up to 3584 bytes,
    ''' each as its own SDW frame with the same 12-character name. The first failing send stops the
    ''' transfer, and blocks already sent stay sent. If the PC file does not exist, nothing happens.
    ''' </summary>
    Private Sub btnWriteSDFile_Click(sender As System.Object, e As System.EventArgs) Handles btnWriteSDFile.Click
        Dim baFile As Byte()
        Dim baReturn As Byte() = Nothing
        Dim eError As clsProberController.ErrorCode
        Dim eaErrors As clsProberController.ErrorCode() = Nothing
        Dim iBlock As Integer
        Dim iBlocks As Integer
        ' 3584 keeps the largest block frame at 3611 bytes, whose length field E1A still fits the
        ' three hex digits of the header; the block length itself is E00.
        Dim iBlockSize As Integer = 3584
        Dim iIndex As Integer
        Dim sFWFilename As String
        Dim sHex As String
        Try
            If txtFWFilename.Text = "" Then
                MsgBox("Enter FW Filename", , "Delete SD File")
                Exit Sub
            End If
            If txtFilename.Text = "" Then
                MsgBox("Enter PC Filename", , "Delete SD File")
                Exit Sub
            End If
            If System.IO.File.Exists(txtFilename.Text) Then

                txtSent.Text = ""
                txtReturn.Text = ""
                txtError.Text = ""

                sFWFilename = txtFWFilename.Text
                baFile = System.IO.File.ReadAllBytes(txtFilename.Text)

                ' The name is forced to exactly 12 characters to fill bytes 10 to 21. Longer names
                ' are cut and shorter ones padded with spaces, both then uppercased, so motor.bin
                ' becomes MOTOR.BIN followed by three spaces. A name of exactly 12 characters is
                ' used as typed.
                If sFWFilename.Length > 12 Then
                    sFWFilename = sFWFilename.Substring(0, 12).ToUpper()
                End If
                If sFWFilename.Length < 12 Then
                    sFWFilename = sFWFilename.PadRight(12).ToUpper()
                End If

                iIndex = 0
                ' First frame, 27 bytes with upper bound 26. Bytes 0 to 2 hold the length, 3 the
                ' controller digit 0, 4 the command D, 5 the sub-command separator, 6 to 8 SDW, 9
                ' the parameter separator, 10 to 21 the name, 22 to 24 the data length, 25 the
                ' terminator and 26 the zero.
                ReDim gbaMessage(26)
                ' The length field is the count of bytes before the trailing zero, in hex, padded
                ' with zeros to three digits: here Hex(26) is 1A, sent as 01A. A value above FFF
                ' has four digits, matches none of the three cases and leaves bytes 0 to 2 at
                ' zero.
                sHex = Hex(gbaMessage.Length - 1)
                If sHex.Length = 3 Then
                    gbaMessage(0) = Asc(sHex(0))
                    gbaMessage(1) = Asc(sHex(1))
                    gbaMessage(2) = Asc(sHex(2))
                End If
                If sHex.Length = 2 Then
                    gbaMessage(0) = Asc("0")
                    gbaMessage(1) = Asc(sHex(0))
                    gbaMessage(2) = Asc(sHex(1))
                End If
                If sHex.Length = 1 Then
                    gbaMessage(0) = Asc("0")
                    gbaMessage(1) = Asc("0")
                    gbaMessage(2) = Asc(sHex(0))
                End If

                gbaMessage(3) = Asc("0")
                gbaMessage(4) = Asc("D")

                gbaMessage(5) = clsProberController.cSubCommand

                gbaMessage(6) = Asc("S")
                gbaMessage(7) = Asc("D")
                gbaMessage(8) = Asc("W")

                gbaMessage(9) = clsProberController.cParameter

                gbaMessage(10) = Asc(sFWFilename(0))
                gbaMessage(11) = Asc(sFWFilename(1))
                gbaMessage(12) = Asc(sFWFilename(2))
                gbaMessage(13) = Asc(sFWFilename(3))
                gbaMessage(14) = Asc(sFWFilename(4))
                gbaMessage(15) = Asc(sFWFilename(5))
                gbaMessage(16) = Asc(sFWFilename(6))
                gbaMessage(17) = Asc(sFWFilename(7))
                gbaMessage(18) = Asc(sFWFilename(8))
                gbaMessage(19) = Asc(sFWFilename(9))
                gbaMessage(20) = Asc(sFWFilename(10))
                gbaMessage(21) = Asc(sFWFilename(11))

                iIndex = 0
                ' Data length 0 for this frame, so the digits sent are 000.
                sHex = Hex(iIndex)
                If sHex.Length = 3 Then
                    gbaMessage(22) = Asc(sHex(0))
                    gbaMessage(23) = Asc(sHex(1))
                    gbaMessage(24) = Asc(sHex(2))
                End If
                If sHex.Length = 2 Then
                    gbaMessage(22) = Asc("0")
                    gbaMessage(23) = Asc(sHex(0))
                    gbaMessage(24) = Asc(sHex(1))
                End If
                If sHex.Length = 1 Then
                    gbaMessage(22) = Asc("0")
                    gbaMessage(23) = Asc("0")
                    gbaMessage(24) = Asc(sHex(0))
                End If

                gbaMessage(25) = clsProberController.cCommandTerminator
                gbaMessage(26) = 0

                'Send deletion of existing file
                DisplaySent()
                ' The padded name is added to the sent view, so trailing spaces from the padding
                ' are part of what is shown.
                txtSent.Text &= vbCrLf & sFWFilename & vbCrLf
                eError = pcProber.SendMessage(gbaMessage, Val(txtWriteTimeOut.Text), Val(txtReadTimeout.Text), baReturn, eaErrors)
                ' The reply is shown only on success; a failure ends the whole handler before any
                ' block is sent.
                If eError = clsProberController.ErrorCode.Good Then
                    DisplayReturn(baReturn, eaErrors)
                Else
                    txtError.Text = pcProber.ErrorMessage(eError)
                    Exit Sub
                End If

                ' ReDim to upper bound -1 leaves an empty array rather than Nothing.
                ReDim gbaMessage(-1)
                txtSent.Text &= "File Deleted" & vbCrLf

                ' Block count example: a 5000-byte file gives Truncate(5000 / 3585) + 1 = 2
                ' blocks, the first of 3584 bytes and the last of 5000 - 3584 = 1416. An empty
                ' file gives one block with no data.
                iBlocks = Math.Truncate(baFile.Length / (iBlockSize + 1)) + 1
                txtReturn.Text = ""
                txtError.Text = ""
                For iBlock = 0 To iBlocks - 1

                    ' Every block but the last is full, and the last takes whatever remains after
                    ' iBlock full blocks.
                    If iBlock = iBlocks - 1 Then
                        iIndex = baFile.Length - (iBlock * iBlockSize)
                    Else
                        iIndex = iBlockSize
                    End If
                    ' The upper bound is 13 + 12 + data + 1, so the frame holds 27 + data bytes:
                    ' header 0 to 24, data from 25, then the terminator and the zero. A full block
                    ' gives 3611 bytes and the length field Hex(3610) = E1A.
                    ReDim gbaMessage(13 + sFWFilename.Length + iIndex + 1)
                    sHex = Hex(gbaMessage.Length - 1)
                    If sHex.Length = 3 Then
                        gbaMessage(0) = Asc(sHex(0))
                        gbaMessage(1) = Asc(sHex(1))
                        gbaMessage(2) = Asc(sHex(2))
                    End If
                    If sHex.Length = 2 Then
                        gbaMessage(0) = Asc("0")
                        gbaMessage(1) = Asc(sHex(0))
                        gbaMessage(2) = Asc(sHex(1))
                    End If
                    If sHex.Length = 1 Then
                        gbaMessage(0) = Asc("0")
                        gbaMessage(1) = Asc("0")
                        gbaMessage(2) = Asc(sHex(0))
                    End If

                    gbaMessage(3) = Asc("0")
                    gbaMessage(4) = Asc("D")

                    gbaMessage(5) = clsProberController.cSubCommand

                    gbaMessage(6) = Asc("S")
                    gbaMessage(7) = Asc("D")
                    gbaMessage(8) = Asc("W")

                    gbaMessage(9) = clsProberController.cParameter

                    gbaMessage(10) = Asc(sFWFilename(0))
                    gbaMessage(11) = Asc(sFWFilename(1))
                    gbaMessage(12) = Asc(sFWFilename(2))
                    gbaMessage(13) = Asc(sFWFilename(3))
                    gbaMessage(14) = Asc(sFWFilename(4))
                    gbaMessage(15) = Asc(sFWFilename(5))
                    gbaMessage(16) = Asc(sFWFilename(6))
                    gbaMessage(17) = Asc(sFWFilename(7))
                    gbaMessage(18) = Asc(sFWFilename(8))
                    gbaMessage(19) = Asc(sFWFilename(9))
                    gbaMessage(20) = Asc(sFWFilename(10))
                    gbaMessage(21) = Asc(sFWFilename(11))

                    ' Data length of this block in hex, for example E00 for 3584 bytes and 588 for
                    ' 1416.
                    sHex = Hex(iIndex)
                    If sHex.Length = 3 Then
                        gbaMessage(22) = Asc(sHex(0))
                        gbaMessage(23) = Asc(sHex(1))
                        gbaMessage(24) = Asc(sHex(2))
                    End If
                    If sHex.Length = 2 Then
                        gbaMessage(22) = Asc("0")
                        gbaMessage(23) = Asc(sHex(0))
                        gbaMessage(24) = Asc(sHex(1))
                    End If
                    If sHex.Length = 1 Then
                        gbaMessage(22) = Asc("0")
                        gbaMessage(23) = Asc("0")
                        gbaMessage(24) = Asc(sHex(0))
                    End If

                    'Data Block
                    Array.ConstrainedCopy(baFile, iBlock * iBlockSize, gbaMessage, 25, iIndex)

                    ' ConstrainedCopy above places the block at offset 25, right after the
                    ' data-length digits, and either copies all of it or changes nothing. The
                    ' terminator and the zero then take the last two slots.
                    gbaMessage(gbaMessage.Length - 2) = clsProberController.cCommandTerminator
                    gbaMessage(gbaMessage.Length - 1) = 0

                    eError = pcProber.SendMessage(gbaMessage, Val(txtWriteTimeOut.Text), Val(txtReadTimeout.Text), baReturn, eaErrors)
                    If eError <> clsProberController.ErrorCode.Good Then
                        txtError.Text = pcProber.ErrorMessage(eError)
                        ' Exit For leaves the blocks already written on the card and shows only
                        ' this error.
                        Exit For
                    Else
                        ' txtError is cleared for each block, so it shows only the latest block's
                        ' results, or the error that stopped the loop.
                        txtError.Text = ""
                        DisplayReturn(baReturn, eaErrors)

                        ReDim gbaMessage(-1)
                        txtSent.Text &= "Block: " & iBlock.ToString() & "  Size: " & iIndex.ToString() & vbCrLf
                        ' The last reply byte is passed to ErrorMessage as a status code; baReturn
                        ' is read without a Nothing check after a Good send.
                        If baReturn.Length > 0 Then
                            txtError.Text &= pcProber.ErrorMessage(baReturn(baReturn.Length - 1)) & vbCrLf
                        End If
                        txtError.Text &= pcProber.ErrorMessage(eError) & vbCrLf

                    End If
                Next
            End If
            Exit Sub
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, , "Exception Error")
        End Try
    End Sub

    ''' <summary>
    ''' Reads a file from the SD card block by block with repeated SDR frames that carry only the
    ''' 12-character name. Each reply, minus its last byte, is appended to baFilePC until a reply
    ''' has no data beyond that byte. The PC file is written only when no send failed; a failure at
    ''' any block discards everything read.
    ''' </summary>
    Private Sub btnReadSDFile_Click(sender As System.Object, e As System.EventArgs) Handles btnReadSDFile.Click
        Dim baFile As Byte() = Nothing
        Dim eError As clsProberController.ErrorCode
        Dim eaErrors As clsProberController.ErrorCode() = Nothing
        Dim baFilePC As Byte() = Nothing
        Dim iLength As Integer
        Dim iBlockSize As Integer = 3584
        Dim iBlock As Integer
        Dim oPCFilecontrolFile As System.IO.FileStream = Nothing
        Dim sFWFilename As String
        Dim bFailed As Boolean
        Dim sHex As String
        Dim iRead As Integer
        Try
            If txtFWFilename.Text = "" Then
                MsgBox("Enter FW Filename", , "Delete SD File")
                Exit Sub
            End If
            If txtFilename.Text = "" Then
                MsgBox("Enter PC Filename", , "Delete SD File")
                Exit Sub
            End If

            sFWFilename = txtFWFilename.Text

            ' OpenWrite creates the file or opens it without truncating, so SetLength after the
            ' write is what removes old content past the new end. The file is opened before the
            ' first send, so it exists even when the read then fails.
            oPCFilecontrolFile = System.IO.File.OpenWrite(txtFilename.Text)
            If sFWFilename.Length > 12 Then
                sFWFilename = sFWFilename.Substring(0, 12).ToUpper()
            End If
            If sFWFilename.Length < 12 Then
                sFWFilename = sFWFilename.PadRight(12).ToUpper()
            End If
            txtSent.Text = ""
            txtReturn.Text = ""
            txtError.Text = ""
            iLength = 0
            bFailed = False
            iBlock = 0
            Do
                ' 24-byte frame with upper bound 23; Hex(23) = 17, sent as 017. Byte 3 is the
                ' controller 0, 4 is D, 5 the separator, 6 to 8 SDR, 9 the separator, 10 to 21 the
                ' name, 22 the terminator and 23 the zero. There is no data-length field, and the
                ' same frame is sent for every block.
                ReDim gbaMessage(23)
                sHex = Hex(gbaMessage.Length - 1)
                If sHex.Length = 3 Then
                    gbaMessage(0) = Asc(sHex(0))
                    gbaMessage(1) = Asc(sHex(1))
                    gbaMessage(2) = Asc(sHex(2))
                End If
                If sHex.Length = 2 Then
                    gbaMessage(0) = Asc("0")
                    gbaMessage(1) = Asc(sHex(0))
                    gbaMessage(2) = Asc(sHex(1))
                End If
                If sHex.Length = 1 Then
                    gbaMessage(0) = Asc("0")
                    gbaMessage(1) = Asc("0")
                    gbaMessage(2) = Asc(sHex(0))
                End If

                gbaMessage(3) = Asc("0")
                gbaMessage(4) = Asc("D")

                gbaMessage(5) = clsProberController.cSubCommand

                gbaMessage(6) = Asc("S")
                gbaMessage(7) = Asc("D")
                gbaMessage(8) = Asc("R")

                gbaMessage(9) = clsProberController.cParameter

                gbaMessage(10) = Asc(sFWFilename(0))
                gbaMessage(11) = Asc(sFWFilename(1))
                gbaMessage(12) = Asc(sFWFilename(2))
                gbaMessage(13) = Asc(sFWFilename(3))
                gbaMessage(14) = Asc(sFWFilename(4))
                gbaMessage(15) = Asc(sFWFilename(5))
                gbaMessage(16) = Asc(sFWFilename(6))
                gbaMessage(17) = Asc(sFWFilename(7))
                gbaMessage(18) = Asc(sFWFilename(8))
                gbaMessage(19) = Asc(sFWFilename(9))
                gbaMessage(20) = Asc(sFWFilename(10))
                gbaMessage(21) = Asc(sFWFilename(11))

                gbaMessage(22) = clsProberController.cCommandTerminator
                gbaMessage(23) = 0

                DisplaySent()

                ' Reset to empty arrays before each send. If the call leaves them unchanged, the
                ' loop then sees zero length and stops instead of appending the previous block
                ' again.
                ReDim baFile(-1)
                ReDim eaErrors(-1)
                eError = pcProber.SendMessage(gbaMessage, Val(txtWriteTimeOut.Text), Val(txtReadTimeout.Text), baFile, eaErrors)
                If eError <> clsProberController.ErrorCode.Good Then
                    txtError.Text = pcProber.ErrorMessage(eError)
                    ' A send failure sets iRead to 0, which ends the loop, and sets bFailed, which
                    ' skips the file write.
                    iRead = 0
                    bFailed = True
                Else
                    If baFile Is Nothing Then
                        iRead = 0
                        bFailed = True
                    End If
                    If baFile IsNot Nothing Then iRead = baFile.Length 'If EndOfTransimission Then -1 (null = 0 included)
                    ' For example, a reply of 513 bytes gives iRead 512; those bytes are added at
                    ' offset iLength and the loop asks again. A reply of one byte gives 0 and ends
                    ' the loop with that byte dropped.
                    If iRead > 0 Then
                        iRead -= 1 ' remove null
                        txtReturn.Text &= "Block: " & iBlock.ToString() & "  Size: " & iRead.ToString() & vbCrLf
                        ' Grows baFilePC to hold iLength + iRead bytes while keeping earlier
                        ' blocks; with iLength 0 and iRead 512 the upper bound is 511.
                        ReDim Preserve baFilePC(iLength + iRead - 1)
                        Array.Copy(baFile, 0, baFilePC, iLength, iRead)
                        iLength += iRead
                        If baFile.Length > 0 Then
                            txtError.Text &= pcProber.ErrorMessage(baFile(baFile.Length - 1)) & vbCrLf
                        End If
                    Else
                        txtReturn.Text &= "Block: " & iBlock.ToString() & "  Size: " & iRead.ToString() & vbCrLf
                    End If
                    ' Appended for every Good send, so txtError collects one result line per
                    ' block.
                    txtError.Text &= pcProber.ErrorMessage(eError) & vbCrLf
                End If
                ReDim gbaMessage(-1)
                iBlock += 1
            Loop While iRead > 0
            ' This write needs baFilePC to exist, which is the case once at least one reply
            ' carried data. Otherwise the Length access throws, and the Catch closes the file.
            If bFailed = False Then
                oPCFilecontrolFile.Write(baFilePC, 0, baFilePC.Length)
                oPCFilecontrolFile.SetLength(baFilePC.Length)
            End If
            oPCFilecontrolFile.Close()
            Exit Sub
        Catch ex As Exception
            ' The Catch closes the stream itself, since there is no Finally; the file keeps
            ' whatever it held before.
            If oPCFilecontrolFile IsNot Nothing Then
                oPCFilecontrolFile.Close()
            End If
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, , "Exception Error")
        End Try
    End Sub

    ''' <summary>
    ''' Sends the same zero-data SDW frame that Write SD File sends before its blocks, and reports
    ''' File Deleted only on a Good result. Unlike the other SD handlers, it needs only the SD name,
    ''' not a PC file.
    ''' </summary>
    Private Sub btnDeleteSDFile_Click(sender As System.Object, e As System.EventArgs) Handles btnDeleteSDFile.Click
        Dim baFile As Byte() = Nothing
        Dim baReturn As Byte() = Nothing
        Dim eError As clsProberController.ErrorCode
        Dim eaErrors As clsProberController.ErrorCode() = Nothing
        Dim iBlockSize As Integer = 3584
        Dim iIndex As Integer
        Dim sFWFilename As String
        Dim sHex As String
        Try
            If txtFWFilename.Text = "" Then
                MsgBox("Enter FW Filename", , "Delete SD File")
                Exit Sub
            End If

            sFWFilename = txtFWFilename.Text
            If sFWFilename.Length > 12 Then
                sFWFilename = sFWFilename.Substring(0, 12).ToUpper()
            End If
            If sFWFilename.Length < 12 Then
                sFWFilename = sFWFilename.PadRight(12).ToUpper()
            End If
            iIndex = 0
            ' The upper bound is 13 + 12 + 0 + 1 = 26, the same 27-byte frame as the first Write
            ' SD File message, with length digits 01A.
            ReDim gbaMessage(13 + sFWFilename.Length + iIndex + 1)
            sHex = Hex(gbaMessage.Length - 1)
            If sHex.Length = 3 Then
                gbaMessage(0) = Asc(sHex(0))
                gbaMessage(1) = Asc(sHex(1))
                gbaMessage(2) = Asc(sHex(2))
            End If
            If sHex.Length = 2 Then
                gbaMessage(0) = Asc("0")
                gbaMessage(1) = Asc(sHex(0))
                gbaMessage(2) = Asc(sHex(1))
            End If
            If sHex.Length = 1 Then
                gbaMessage(0) = Asc("0")
                gbaMessage(1) = Asc("0")
                gbaMessage(2) = Asc(sHex(0))
            End If

            gbaMessage(3) = Asc("0")
            gbaMessage(4) = Asc("D")

            gbaMessage(5) = clsProberController.cSubCommand

            gbaMessage(6) = Asc("S")
            gbaMessage(7) = Asc("D")
            gbaMessage(8) = Asc("W")

            gbaMessage(9) = clsProberController.cParameter

            gbaMessage(10) = Asc(sFWFilename(0))
            gbaMessage(11) = Asc(sFWFilename(1))
            gbaMessage(12) = Asc(sFWFilename(2))
            gbaMessage(13) = Asc(sFWFilename(3))
            gbaMessage(14) = Asc(sFWFilename(4))
            gbaMessage(15) = Asc(sFWFilename(5))
            gbaMessage(16) = Asc(sFWFilename(6))
            gbaMessage(17) = Asc(sFWFilename(7))
            gbaMessage(18) = Asc(sFWFilename(8))
            gbaMessage(19) = Asc(sFWFilename(9))
            gbaMessage(20) = Asc(sFWFilename(10))
            gbaMessage(21) = Asc(sFWFilename(11))

            iIndex = 0
            sHex = Hex(iIndex)
            If sHex.Length = 3 Then
                gbaMessage(22) = Asc(sHex(0))
                gbaMessage(23) = Asc(sHex(1))
                gbaMessage(24) = Asc(sHex(2))
            End If
            If sHex.Length = 2 Then
                gbaMessage(22) = Asc("0")
                gbaMessage(23) = Asc(sHex(0))
                gbaMessage(24) = Asc(sHex(1))
            End If
            If sHex.Length = 1 Then
                gbaMessage(22) = Asc("0")
                gbaMessage(23) = Asc("0")
                gbaMessage(24) = Asc(sHex(0))
            End If

            ' With iIndex 0 the terminator lands at 25 and the zero at 26, the last slot.
            gbaMessage(25 + (iIndex)) = clsProberController.cCommandTerminator
            gbaMessage(gbaMessage.Length - 1) = 0

            DisplaySent()

            txtSent.Text &= vbCrLf & sFWFilename & vbCrLf

            eError = pcProber.SendMessage(gbaMessage, Val(txtWriteTimeOut.Text), Val(txtReadTimeout.Text), baReturn, eaErrors)
            If eError <> clsProberController.ErrorCode.Good Then
                txtError.Text = pcProber.ErrorMessage(eError)
            Else
                DisplayReturn(baReturn, eaErrors)
            End If

            ' Left as an empty array, so a message built with Add before this click is gone.
            ReDim gbaMessage(-1)
            If eError = clsProberController.ErrorCode.Good Then txtSent.Text &= "File Deleted" & vbCrLf

            Exit Sub
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, , "Exception Error")
        End Try

    End Sub

    Private Sub btnFlushUSB_Click(sender As System.Object, e As System.EventArgs) Handles btnFlushUSB.Click
        ' Nothing from this call is shown, and no Try surrounds it.
        pcProber.FlushUSB()
    End Sub

    Private Sub btnSubCommandPrefix_Click(sender As System.Object, e As System.EventArgs) Handles btnSubCommandPrefix.Click
        Try
            ' Appends the sub-command separator to the first parameter box so that several fields
            ' can be typed into one box, then returns focus to it. A SelectionStart past the text
            ' length is clamped by the TextBox, so the caret lands after the last character.
            txtParamenter1.Text &= Convert.ToChar(clsProberController.cSubCommand)
            txtParamenter1.Focus()
            txtParamenter1.SelectionStart = txtParamenter1.Text.Length + 1
            Exit Sub
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, , "Exception Error")
        End Try
    End Sub

    Private Sub btnParameterPrefix_Click(sender As System.Object, e As System.EventArgs) Handles btnParameterPrefix.Click
        Try
            ' Same as the sub-command prefix button, but appends the parameter separator.
            txtParamenter1.Text &= Convert.ToChar(clsProberController.cParameter)
            txtParamenter1.Focus()
            txtParamenter1.SelectionStart = txtParamenter1.Text.Length + 1
            Exit Sub
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, , "Exception Error")
        End Try
    End Sub

    Private Sub btnCommandTerminator_Click(sender As System.Object, e As System.EventArgs) Handles btnCommandTerminator.Click
        Try
            ' Same again with the command terminator, which lets a further command be typed into
            ' the one parameter box.
            txtParamenter1.Text &= Convert.ToChar(clsProberController.cCommandTerminator)
            txtParamenter1.Focus()
            txtParamenter1.SelectionStart = txtParamenter1.Text.Length + 1
            Exit Sub
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, , "Exception Error")
        End Try
    End Sub

    Private Sub btnGetPCFilename_Click(sender As System.Object, e As System.EventArgs) Handles btnGetPCFilename.Click
        If txtFilename.Text = "" Then
            MsgBox("Enter PC Filename", , "Delete SD File")
            Exit Sub
        End If
        ' Copies only the file-name part of the PC path into the SD name, which the SD handlers
        ' later cut or pad to 12 characters; a path ending in motor.bin is sent as MOTOR.BIN plus
        ' three spaces.
        txtFWFilename.Text = System.IO.Path.GetFileName(txtFilename.Text)
    End Sub

    Private Sub btnQuery_Click(sender As System.Object, e As System.EventArgs) Handles btnQuery.Click
        ' Sets the generic query form, with ? in the first box and the other three empty.
        txtParamenter1.Text = "?"
        txtParamenter2.Text = ""
        txtParamenter3.Text = ""
        txtParamenter4.Text = ""

    End Sub

    ''' <summary>
    ''' Sends a fixed query straight to SendMessage, bypassing CreateCommand, and replaces any
    ''' message built with Add. There is no Try, so an exception here is not caught by this handler.
    ''' </summary>
    Private Sub btnQueryEncoder_Click(sender As System.Object, e As System.EventArgs) Handles btnQueryEncoder.Click
        Dim baReturn As Byte() = Nothing
        Dim einitial As Integer
        Dim sHex As String
        Dim eetime As DateTime
        Dim eError As clsProberController.ErrorCode
        Dim eaErrors As clsProberController.ErrorCode() = Nothing


        txtSent.Text = ""
        txtReturn.Text = ""

        eetime = Now()

        txtError.Text = "Start: " & eetime.TimeOfDay.ToString() & vbCrLf

        '"1EQ?"
        einitial = 0
        ' Upper bound 10 gives 11 bytes; Hex(10) is A, sent as 00A. The length is followed by the
        ' controller digit 1, command E, a separator, sub-command Q, a separator, ?, the
        ' terminator and the zero.
        ReDim gbaMessage(10)
        sHex = Hex(gbaMessage.Length - 1)
        If sHex.Length = 3 Then
            gbaMessage(0) = Asc(sHex(0))
            gbaMessage(1) = Asc(sHex(1))
            gbaMessage(2) = Asc(sHex(2))
        End If
        If sHex.Length = 2 Then
            gbaMessage(0) = Asc("0")
            gbaMessage(1) = Asc(sHex(0))
            gbaMessage(2) = Asc(sHex(1))
        End If
        If sHex.Length = 1 Then
            gbaMessage(0) = Asc("0")
            gbaMessage(1) = Asc("0")
            gbaMessage(2) = Asc(sHex(0))
        End If


        gbaMessage(3) = Asc("1")
        gbaMessage(4) = Asc("E")

        gbaMessage(5) = clsProberController.cSubCommand
        gbaMessage(6) = Asc("Q")

        gbaMessage(7) = clsProberController.cParameter

        gbaMessage(8) = Asc("?")

        gbaMessage(9) = clsProberController.cCommandTerminator
        gbaMessage(10) = 0
        ' The reply is shown even when the send fails, and the decoded return code follows it in
        ' txtError.
        eError = pcProber.SendMessage(gbaMessage, Val(txtWriteTimeOut.Text), Val(txtReadTimeout.Text), baReturn, eaErrors)
        DisplayReturn(baReturn, eaErrors)

        txtError.Text = txtError.Text & pcProber.ErrorMessage(eError) & vbCrLf

        ReDim gbaMessage(-1)

        txtError.Text = txtError.Text & "Milliseconds: " & Now().Subtract(eetime).TotalMilliseconds.ToString()
    End Sub

    ''' <summary>
    ''' Same frame and flow as Query Encoder, with controller digit 2 in byte 3.
    ''' </summary>
    Private Sub btnQueryEncoder2_Click(sender As System.Object, e As System.EventArgs) Handles btnQueryEncoder2.Click
        Dim baReturn As Byte() = Nothing
        Dim einitial As Integer
        Dim sHex As String
        Dim eetime As DateTime
        Dim eError As clsProberController.ErrorCode
        Dim eaErrors As clsProberController.ErrorCode() = Nothing


        txtSent.Text = ""
        txtReturn.Text = ""

        eetime = Now()

        txtError.Text = "Start: " & eetime.TimeOfDay.ToString() & vbCrLf

        einitial = 0
        ReDim gbaMessage(10)
        sHex = Hex(gbaMessage.Length - 1)
        If sHex.Length = 3 Then
            gbaMessage(0) = Asc(sHex(0))
            gbaMessage(1) = Asc(sHex(1))
            gbaMessage(2) = Asc(sHex(2))
        End If
        If sHex.Length = 2 Then
            gbaMessage(0) = Asc("0")
            gbaMessage(1) = Asc(sHex(0))
            gbaMessage(2) = Asc(sHex(1))
        End If
        If sHex.Length = 1 Then
            gbaMessage(0) = Asc("0")
            gbaMessage(1) = Asc("0")
            gbaMessage(2) = Asc(sHex(0))
        End If
        gbaMessage(3) = Asc("2")
        gbaMessage(4) = Asc("E")

        gbaMessage(5) = clsProberController.cSubCommand
        gbaMessage(6) = Asc("Q")

        gbaMessage(7) = clsProberController.cParameter

        gbaMessage(8) = Asc("?")

        gbaMessage(9) = clsProberController.cCommandTerminator
        gbaMessage(10) = 0
        eError = pcProber.SendMessage(gbaMessage, Val(txtWriteTimeOut.Text), Val(txtReadTimeout.Text), baReturn, eaErrors)
        DisplayReturn(baReturn, eaErrors)

        txtError.Text = txtError.Text & pcProber.ErrorMessage(eError) & vbCrLf
        ReDim gbaMessage(-1)

        txtError.Text = txtError.Text & "Milliseconds: " & Now().Subtract(eetime).TotalMilliseconds.ToString()
    End Sub

    ''' <summary>
    ''' Same 11-byte frame shape and flow as Query Encoder, with command M and sub-command S for
    ''' controller 1.
    ''' </summary>
    Private Sub btnQueryMotor_Click(sender As System.Object, e As System.EventArgs) Handles btnQueryMotor.Click
        Dim baReturn As Byte() = Nothing
        Dim eetime As DateTime
        Dim eError As clsProberController.ErrorCode
        Dim eaErrors As clsProberController.ErrorCode() = Nothing
        Dim iIndex As Integer
        Dim sHex As String

        txtSent.Text = ""
        txtReturn.Text = ""

        eetime = Now()
        txtError.Text = "Start: " & eetime.TimeOfDay.ToString() & vbCrLf

        '"1MS?"
        iIndex = 0
        ReDim gbaMessage(10)
        sHex = Hex(gbaMessage.Length - 1)
        If sHex.Length = 3 Then
            gbaMessage(0) = Asc(sHex(0))
            gbaMessage(1) = Asc(sHex(1))
            gbaMessage(2) = Asc(sHex(2))
        End If
        If sHex.Length = 2 Then
            gbaMessage(0) = Asc("0")
            gbaMessage(1) = Asc(sHex(0))
            gbaMessage(2) = Asc(sHex(1))
        End If
        If sHex.Length = 1 Then
            gbaMessage(0) = Asc("0")
            gbaMessage(1) = Asc("0")
            gbaMessage(2) = Asc(sHex(0))
        End If

        gbaMessage(3) = Asc("1")
        gbaMessage(4) = Asc("M")

        gbaMessage(5) = clsProberController.cSubCommand
        gbaMessage(6) = Asc("S")

        gbaMessage(7) = clsProberController.cParameter

        gbaMessage(8) = Asc("?")

        gbaMessage(9) = clsProberController.cCommandTerminator
        gbaMessage(10) = 0
        eError = pcProber.SendMessage(gbaMessage, Val(txtWriteTimeOut.Text), Val(txtReadTimeout.Text), baReturn, eaErrors)
        DisplayReturn(baReturn, eaErrors)

        txtError.Text = txtError.Text & pcProber.ErrorMessage(eError) & vbCrLf

        ReDim gbaMessage(-1)
        txtError.Text = txtError.Text & "Milliseconds: " & Now().Subtract(eetime).TotalMilliseconds.ToString()
        Exit Sub

    End Sub


    ''' <summary>
    ''' Same as Query Motor, with controller digit 2 in byte 3.
    ''' </summary>
    Private Sub btnQueryMotor2_Click(sender As System.Object, e As System.EventArgs) Handles btnQueryMotor2.Click
        Dim baReturn As Byte() = Nothing
        Dim eetime As DateTime
        Dim eError As clsProberController.ErrorCode
        Dim eaErrors As clsProberController.ErrorCode() = Nothing
        Dim iIndex As Integer
        Dim sHex As String

        txtSent.Text = ""
        txtReturn.Text = ""

        eetime = Now()
        txtError.Text = "Start: " & eetime.TimeOfDay.ToString() & vbCrLf

        iIndex = 0
        ReDim gbaMessage(10)
        sHex = Hex(gbaMessage.Length - 1)
        If sHex.Length = 3 Then
            gbaMessage(0) = Asc(sHex(0))
            gbaMessage(1) = Asc(sHex(1))
            gbaMessage(2) = Asc(sHex(2))
        End If
        If sHex.Length = 2 Then
            gbaMessage(0) = Asc("0")
            gbaMessage(1) = Asc(sHex(0))
            gbaMessage(2) = Asc(sHex(1))
        End If
        If sHex.Length = 1 Then
            gbaMessage(0) = Asc("0")
            gbaMessage(1) = Asc("0")
            gbaMessage(2) = Asc(sHex(0))
        End If
        gbaMessage(3) = Asc("2")
        gbaMessage(4) = Asc("M")

        gbaMessage(5) = clsProberController.cSubCommand
        gbaMessage(6) = Asc("S")

        gbaMessage(7) = clsProberController.cParameter

        gbaMessage(8) = Asc("?")

        gbaMessage(9) = clsProberController.cCommandTerminator
        gbaMessage(10) = 0
        eError = pcProber.SendMessage(gbaMessage, Val(txtWriteTimeOut.Text), Val(txtReadTimeout.Text), baReturn, eaErrors)
        DisplayReturn(baReturn, eaErrors)
        txtError.Text = txtError.Text & pcProber.ErrorMessage(eError) & vbCrLf

        ReDim gbaMessage(-1)
        txtError.Text = txtError.Text & "Milliseconds: " & Now().Subtract(eetime).TotalMilliseconds.ToString()
        Exit Sub

    End Sub

End Class
