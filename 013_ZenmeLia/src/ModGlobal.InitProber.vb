Option Explicit On

Imports Microsoft.VisualBasic.ControlChars
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports TaltaRio.Prober
Imports ZenmeLia.LoopOutBusyControl
Imports System.Text.RegularExpressions
Imports System.Data.SqlClient
Imports DevExpress.XtraRichEdit.API.Native.Implementation
Imports DevExpress.Tile
Imports DorrovelHandler.Handler

Partial Module ModGlobal

    ''' <summary>
    ''' Tab-separated horizontal/vertical pixel sizes, one pair per slot: fields 0-1 for Slot(0),
    ''' 2-3 for Slot(1), 4-5 for Slot(2), 6-7 for Slot(3). InitProber loads it from the
    ''' "Measurement" value under the prober's subkey. SetImagePixelSizes edits it when bZ1 is True.
    ''' </summary>
    Public g_Measurement As String
    ''' <summary>
    ''' Same eight-field layout as g_Measurement, stored under "Measurement2" and edited when bZ1 is
    ''' False. InitProber loads it only for the two prober types tested after the first registry
    ''' read. For other types it keeps its earlier value, so callers must only pass bZ1 False once
    ''' it has been loaded.
    ''' </summary>
    Public g_Measurement2 As String

    ' Global Variables ------------------------------------------------------------------------------------
    Public Slot() As String
    ' Scanner Names
    ' Prober Names
    ' Prober Ports

    ' Purpose : Initialize the prober
    ' Inputs  : 
    '   sProber() Cascade Semi Prober
    '   sProberPort() Prober Serial Port
    '   sSerialNumber Camera Serial Number is returned
    ' Outputs : None
    ' Note    :
    Public Function InitProber(sProber As String, sProberPort As String, _
                               sCorrectionSteps As String, sZCorrectionSteps As String, _
                               bZ1NFSAMounted As Boolean, bZ2NFSAMounted As Boolean, _
                               bZ1Enabled As Boolean, bZ2Enabled As Boolean, _
                               sXYStepsPerSecond As String, sZStepsPerSecond As String, _
                               sXYAccuracy As String, sZAccuracy As String, _
                               ByRef sSerialNumber As String, sTracker As String, _
                               bGreyCamera As Boolean, sCamera As String, _
                               iSpacingIndex As Integer, _
                               Optional bCheckReset As Boolean = False, _
                               Optional bAccuracyErrors As Boolean = False, _
                               Optional ByRef sModel As String = "", _
                               Optional ByVal sLens As String = "") As Integer
        ' InitProber = 1 Error
        ' InitProber = 0 if everything went OKAY
        Dim bAts As Boolean
        ' Reused for the result of every prober call below. Early exits return its integer value
        ' to the caller.
        Dim iErr As ProberError
        ' Starts as the selection's position in Prober(). A value of 0 or less means no prober is
        ' chosen, and the function returns 1 without touching g_Prober.
        Dim iProber As Integer
        Dim ProberSP As ProberPort
        ' Built from iProber after the remapping below, then possibly swapped again when the port
        ' is Com11.
        Dim TheProber As ProberType
        Dim sPath As String
        ' This and sGrayscaleSizes start empty and are passed to GetImagePixelSizes. Whatever they
        ' hold afterward is handed to GetRegKey alongside the value names.
        Dim sColorSizes As String = ""
        Dim sGrayscaleSizes As String = ""
        ' These three flags are filled only by QueryDoorInterlockStop in the AccessDH2 branch. The
        ' messages there treat interlockOld as "door open", interlockEnable as "interlock active,
        ' not bypassed" and gravityEnable as "stopped mode".
        Dim interlockOld As Boolean
        Dim interlockEnable As Boolean
        Dim gravityEnable As Boolean

        ' Any exception is shown by DisplayException and turned into a return of 1. g_Prober is
        ' not cleared on that path.
        Try
            ' Cleared first so the caller sees an empty serial number when no prober is selected
            ' or an exception occurs before it is assigned.
            sSerialNumber = ""
            iProber = ConvertToInteger(sProber)
            If iProber > 0 Then
                ' The port setting is a zero-based list index: "0" gives Com1 and "10" gives
                ' Com11. For example, "3" selects Com4.
                Select Case ConvertToInteger(sProberPort)
                    Case 0 : ProberSP = ProberPort.Com1
                    Case 1 : ProberSP = ProberPort.Com2
                    Case 2 : ProberSP = ProberPort.Com3
                    Case 3 : ProberSP = ProberPort.Com4
                    Case 4 : ProberSP = ProberPort.Com5
                    Case 5 : ProberSP = ProberPort.Com6
                    Case 6 : ProberSP = ProberPort.Com7
                    Case 7 : ProberSP = ProberPort.Com8
                    Case 8 : ProberSP = ProberPort.Com9
                    Case 9 : ProberSP = ProberPort.Com10
                    Case 10 : ProberSP = ProberPort.Com11
                    ' Any other index gives ProberPort.None, which is passed to Init unchanged.
                    Case Else : ProberSP = ProberPort.None
                End Select

                ' prober name for the registry
                Dim sProberName As String = Prober(iProber)
                ' change number to correct TheProber
                Select Case iProber
                    ' The registry name was read from Prober(iProber) before this remap. The
                    ' Measurement values therefore stay under the list entry's name while
                    ' TheProber gets the enum value. For example, list entry 6 reads Prober(6) but
                    ' casts 9. Entries 1-5 and above 9 pass through unchanged.
                    Case 6 : iProber = 9        ' Access 2 prober changed here
                    Case 7 : iProber = 8        ' Access DH2 prober changed here
                    Case 8 : iProber = 7        ' Access 3 prober changed here
                    Case 9 : iProber = 10       ' Access HF prober changed here
                End Select
                ' No check is made that the number is a defined ProberType. An unmatched value
                ' falls through the model Select below with no branch taken.
                TheProber = CType(iProber, ProberType)

                ' USB port can apply to the the Manual Prober. In First generation 
                ' Access Prober (AP200) USB is used to connect to hyperterminal. If 
                ' J3 connector in on the Cascade Cross Head board is connected 
                ' incorrectly the USB port will be with the RS232 using USB to 
                ' RS232 driver board.
                '
                ' en the Sleuth Manual Prober [Buehler Omnitech(tm) Products] USB is used
                ' to connect the external SRD power supply to the Manual Prober.
                If (ProberSP = ProberPort.Com11) Then
                    ' Only on Com11 are these two types swapped for the other one; all other types
                    ' keep their value. This happens after the registry name is fixed, so stored
                    ' sizes are still looked up under the user's original selection.
                    Select Case TheProber
                        Case ProberType.Buehler
                            TheProber = ProberType.AccessProber
                        Case ProberType.AP200
                            TheProber = ProberType.Access2Prober
                    End Select
                End If

                ' only one prober control changed from Con 
                g_Prober = New TaltaRio.Prober

                ' True when the camera setting converts to 2 or more. "0" and "1" give False.
                bAts = (ConvertToInteger(sCamera) > 1)

                ' Uses TheProber after both remaps, so the pixel sizes match the type that Init
                ' will actually open.
                g_Prober.GetImagePixelSizes(TheProber, bGreyCamera, bAts, sColorSizes, sGrayscaleSizes, sLens)
                ' The result replaces g_Measurement in full. It must keep the eight-field tab
                ' layout that SetImagePixelSizes indexes into.
                g_Measurement = GetRegKey(sProberName, sColorSizes, "Measurement", Nothing)
                ' Uses Or rather than OrElse, so both comparisons are always evaluated; that has
                ' no side effect here.
                If (TheProber = ProberType.CascadePA200 Or TheProber = ProberType.AccessDH2) Then
                    g_Measurement2 = GetRegKey(sProberName, sGrayscaleSizes, "Measurement2", Nothing)
                End If

                ' After GetImagePixelSizes the prober is closed,
                ' It needs to be opened and Alignwindow.Init is not called to open it.
                g_Prober.Close()

                ' get the prober serial number to return
                sSerialNumber = Activation.GetProberSerialNumber()

                ' Opens the prober on ProberSP with the serial number just fetched from
                ' Activation. On success that number is overwritten again from
                ' g_Prober.GetSerialNumber near the end of this function.
                iErr = g_Prober.Init(TheProber, ProberSP, True, bZ1NFSAMounted, _
                                                sSerialNumber, bZ2NFSAMounted, bCheckReset, bAccuracyErrors)

                ' Two failure paths exist here. A reset-probe error while bCheckReset is set
                ' closes the port but keeps the object. Any other error drops the object without
                ' Close. Both return the error value so the caller can tell them apart.
                If (iErr <> ProberError.NoError) Then
                    If (bCheckReset AndAlso iErr = ProberError.ErrorResetProbe) Then
                        ' The caption indexes Prober() and ProberSerialPort() with the raw inputs,
                        ' so it names the user's selection, not the remapped type.
                        DisplayMessage(g_Prober.ErrorMessage(iErr), MsgBoxStyle.Critical, "Initialize  " & Prober(ConvertToInteger(sProber)) & " on " & ProberSerialPort(ConvertToInteger(sProberPort)), True)
                        g_Prober.Close()
                        Return iErr
                    Else
                        DisplayMessage(g_Prober.ErrorMessage(iErr), MsgBoxStyle.Critical, "Initialize  " & Prober(ConvertToInteger(sProber)) & " on " & ProberSerialPort(ConvertToInteger(sProberPort)), True)
                        g_Prober = Nothing
                        Return iErr
                    End If
                End If

                ' Get the prober model 
                Select Case TheProber
                    ' Each Access type follows the same sequence: query the model, compare it to
                    ' the exact expected string, then check firmware. sModel is ByRef, so the
                    ' caller receives whatever model string the prober reported.
                    Case ProberType.AccessProber
                        iErr = g_Prober.QueryModel(sModel)
                        If iErr <> ProberError.NoError Then
                            DisplayMessage(g_Prober.ErrorMessage(iErr), MsgBoxStyle.Critical, "Initialize Model Query", True)
                            g_Prober.Close()
                            g_Prober = Nothing
                            Return iErr
                        End If
                        ' The comparison is exact and case-sensitive. On a mismatch the function
                        ' exits before the firmware check and before any motion or power defaults
                        ' are sent.
                        If sModel <> "Access Prober" Then
                            DisplayMessage("The Prober selected does not match the model of the connected Access Prober. Select the proper model.", MsgBoxStyle.OkOnly, "Initialize Model Query", False)
                            g_Prober.Close()
                            g_Prober = Nothing
                            InitProber = 1
                            Exit Function
                        End If
                        ' Builds the firmware folder with exactly one separator. For example, a
                        ' startup path of "...\App" becomes "...\App\Firmware\". An empty
                        ' StartupPath would make Substring throw, which the Catch reports as a
                        ' return of 1.
                        sPath = System.Windows.Forms.Application.StartupPath
                        If (sPath.Substring(sPath.Length - 1, 1) <> "\") Then sPath = sPath & "\"
                        sPath = sPath & "Firmware\"
                        ' Only ErrorChangeFW aborts initialization. Every other non-success result
                        ' is shown and setup continues.
                        iErr = g_Prober.CheckFirmwareVersions(sPath)
                        Select Case iErr
                            Case ProberError.NoError
                            Case ProberError.ErrorChangeFW
                                DisplayMessage(g_Prober.ErrorMessage(iErr), MsgBoxStyle.Critical, "Initialize Prober Firmware Query", True)
                                g_Prober.Close()
                                g_Prober = Nothing
                                Return iErr
                            Case Else
                                DisplayMessage(g_Prober.ErrorMessage(iErr), MsgBoxStyle.Critical, "Prober Firmware", True)
                        End Select

                    ' Same steps as the previous branch.
                    Case ProberType.Access2Prober
                        iErr = g_Prober.QueryModel(sModel)
                        If iErr <> ProberError.NoError Then
                            DisplayMessage(g_Prober.ErrorMessage(iErr), MsgBoxStyle.Critical, "Initialize Model Query", True)
                            g_Prober.Close()
                            g_Prober = Nothing
                            Return iErr
                        End If
                        If sModel <> "Access 2 Prober" Then
                            DisplayMessage("The Prober selected does not match the model of the connected Access 2 Prober. Select the proper model.", MsgBoxStyle.OkOnly, "Initialize Model Query", False)
                            g_Prober.Close()
                            g_Prober = Nothing
                            InitProber = 1
                            Exit Function
                        End If
                        sPath = System.Windows.Forms.Application.StartupPath
                        If (sPath.Substring(sPath.Length - 1, 1) <> "\") Then sPath = sPath & "\"
                        sPath = sPath & "Firmware\"
                        iErr = g_Prober.CheckFirmwareVersions(sPath)
                        Select Case iErr
                            Case ProberError.NoError
                            Case ProberError.ErrorChangeFW
                                DisplayMessage(g_Prober.ErrorMessage(iErr), MsgBoxStyle.Critical, "Initialize Prober Firmware Query", True)
                                g_Prober.Close()
                                g_Prober = Nothing
                                Return iErr
                            Case Else
                                DisplayMessage(g_Prober.ErrorMessage(iErr), MsgBoxStyle.Critical, "Prober Firmware", True)
                        End Select

                    ' Same model and firmware steps, followed by a door-interlock check that only
                    ' this type performs.
                    Case ProberType.AccessDH2

                        iErr = g_Prober.QueryModel(sModel)
                        If iErr <> ProberError.NoError Then
                            DisplayMessage(g_Prober.ErrorMessage(iErr), MsgBoxStyle.Critical, "Initialize Model Query", True)
                            g_Prober.Close()
                            g_Prober = Nothing
                            Return iErr
                        End If
                        If sModel <> "Access DH2" Then
                            DisplayMessage("The Prober selected does not match the model of the connected Access DH2. Select the proper model.", MsgBoxStyle.OkOnly, "Initialize Model Query", False)
                            g_Prober.Close()
                            g_Prober = Nothing
                            InitProber = 1
                            Exit Function
                        End If
                        sPath = System.Windows.Forms.Application.StartupPath
                        If (sPath.Substring(sPath.Length - 1, 1) <> "\") Then sPath = sPath & "\"
                        sPath = sPath & "Firmware\"
                        iErr = g_Prober.CheckFirmwareVersions(sPath)
                        Select Case iErr
                            ' The cases are in a different order from the other branches, but the
                            ' outcome is the same: only ErrorChangeFW stops here.
                            Case ProberError.ErrorChangeFW
                                DisplayMessage(g_Prober.ErrorMessage(iErr), MsgBoxStyle.Critical, "Initialize Prober Firmware Query", True)
                                g_Prober.Close()
                                g_Prober = Nothing
                                Return iErr
                            Case ProberError.NoError
                            Case Else
                                DisplayMessage(g_Prober.ErrorMessage(iErr), MsgBoxStyle.Critical, "Prober Firmware", True)
                        End Select

                        ' If this query fails, the error is shown and initialization continues
                        ' with no interlock decision made.
                        iErr = g_Prober.QueryDoorInterlockStop(interlockOld, interlockEnable, gravityEnable)
                        If iErr <> ProberError.NoError Then
                            DisplayMessage(g_Prober.ErrorMessage(iErr), MsgBoxStyle.Critical, "Prober Init Query Door Interlock Stop", True)
                        Else
                            ' Stopped mode takes priority over the door state. It only warns, and
                            ' initialization continues.
                            If gravityEnable Then
                                DisplayMessage("The Prober is in stopped mode. The heads will not move. Go to Tools->Options->Hardware and disconnect and Connect the Prober. The tool bar Prober Connect/Disconnect button can also be used.", MsgBoxStyle.Critical, "Prober Init", False)
                            Else
                                ' With the interlock active, an open door is the one state in this
                                ' branch that aborts. An active interlock with the door closed
                                ' passes silently.
                                If interlockEnable Then
                                    If interlockOld Then
                                        DisplayMessage("The Prober door is open. Close the door and try to connect again or put the prober in Bypass Interlock mode.", MsgBoxStyle.Critical, "Prober Init", False)
                                        g_Prober.Close()
                                        g_Prober = Nothing
                                        ' Closes the port and returns 1, the same code used when
                                        ' no prober is selected.
                                        InitProber = 1
                                        Exit Function
                                    End If
                                Else
                                    ' In bypass mode the door state only chooses which warning is
                                    ' shown; initialization always continues.
                                    If interlockOld Then
                                        DisplayMessage("The Prober interlock is in bypass mode and the door is open. The prober should only be used by properly trained personnel while in this mode. Use caution as the prober heads can move while in this mode.", MsgBoxStyle.Critical, "Prober Init", False)
                                    Else
                                        DisplayMessage("The Prober interlock is in bypass mode and the door is closed. The prober should only be used by properly trained personnel while in this mode. Use caution as the prober heads can move while the door is open.", MsgBoxStyle.Critical, "Prober Init", False)
                                    End If
                                End If
                            End If
                        End If

                    ' This branch and the next call Close before dropping g_Prober on every
                    ' failure.
                    Case ProberType.Access3

                        iErr = g_Prober.QueryModel(sModel)
                        If iErr <> ProberError.NoError Then
                            DisplayMessage(g_Prober.ErrorMessage(iErr), MsgBoxStyle.Critical, "Initialize Model Query", True)
                            g_Prober.Close()
                            g_Prober = Nothing
                            Return iErr
                        End If
                        If sModel <> "Access 3" Then
                            DisplayMessage("The Prober selected does not match the model of the connected Access 3. Select the proper model.", MsgBoxStyle.OkOnly, "Initialize Model Query", False)
                            g_Prober.Close()
                            g_Prober = Nothing
                            InitProber = 1
                            Exit Function
                        End If
                        sPath = System.Windows.Forms.Application.StartupPath
                        If (sPath.Substring(sPath.Length - 1, 1) <> "\") Then sPath = sPath & "\"
                        sPath = sPath & "Firmware\"
                        iErr = g_Prober.CheckFirmwareVersions(sPath)
                        Select Case iErr
                            Case ProberError.NoError
                            Case ProberError.ErrorChangeFW
                                DisplayMessage(g_Prober.ErrorMessage(iErr), MsgBoxStyle.Critical, "Initialize Prober Firmware Query", True)
                                g_Prober.Close()
                                g_Prober = Nothing
                                Return iErr
                            Case Else
                                DisplayMessage(g_Prober.ErrorMessage(iErr), MsgBoxStyle.Critical, "Prober Firmware", True)
                        End Select

                    ' Same checks as Access 3, with the expected model string "Access HF".
                    Case ProberType.AccessHF

                        iErr = g_Prober.QueryModel(sModel)
                        If iErr <> ProberError.NoError Then
                            DisplayMessage(g_Prober.ErrorMessage(iErr), MsgBoxStyle.Critical, "Initialize Model Query", True)
                            g_Prober.Close()
                            g_Prober = Nothing
                            Return iErr
                        End If
                        If sModel <> "Access HF" Then
                            DisplayMessage("The Prober selected does not match the model of the connected Access HF. Select the proper model.", MsgBoxStyle.OkOnly, "Initialize Model Query", False)
                            g_Prober.Close()
                            g_Prober = Nothing
                            InitProber = 1
                            Exit Function
                        End If
                        sPath = System.Windows.Forms.Application.StartupPath
                        If (sPath.Substring(sPath.Length - 1, 1) <> "\") Then sPath = sPath & "\"
                        sPath = sPath & "Firmware\"
                        iErr = g_Prober.CheckFirmwareVersions(sPath)
                        Select Case iErr
                            Case ProberError.NoError
                            Case ProberError.ErrorChangeFW
                                DisplayMessage(g_Prober.ErrorMessage(iErr), MsgBoxStyle.Critical, "Initialize Prober Firmware Query", True)
                                g_Prober.Close()
                                g_Prober = Nothing
                                Return iErr
                            Case Else
                                DisplayMessage(g_Prober.ErrorMessage(iErr), MsgBoxStyle.Critical, "Prober Firmware", True)
                        End Select

                End Select

                ' some probers take too long
                g_Prober.SetMinimumSpacing(iSpacingIndex)
                ' set corrections and don't display message if transmit is already in use
                iErr = g_Prober.SetCorrectionSteps(ConvertToInteger(sCorrectionSteps), ConvertToInteger(sCorrectionSteps), ConvertToInteger(sZCorrectionSteps))
                ' From here on, every prober type receives the same defaults, including types with
                ' no branch above. Failures are only displayed and never stop initialization.
                If (iErr <> ProberError.NoError) Then DisplayMessage(g_Prober.ErrorMessage(iErr), MsgBoxStyle.Critical, "Prober Init Set Corrections", True)
                ' Both speeds are converted from strings on each call; the XY value applies to
                ' both horizontal axes in one call.
                g_Prober.SetStepsPerSecond(ConvertToInteger(sXYStepsPerSecond), ConvertToInteger(sZStepsPerSecond))
                g_Prober.SetAccuracy(ConvertToInteger(sXYAccuracy), ConvertToInteger(sZAccuracy))
                ' Passes the two enable flags straight through; no check is made against the NFSA
                ' mounting flags given to Init.
                g_Prober.EnabledProbes(bZ1Enabled, bZ2Enabled)
                ' Default commons to the standard state
                iErr = g_Prober.SetCommons(0, 0)
                ' Commons are always reset to (0, 0) whatever state the prober was left in.
                If (iErr <> ProberError.NoError) Then DisplayMessage(g_Prober.ErrorMessage(iErr), MsgBoxStyle.Critical, "Prober Init Set Commons", True)

                ' Matches the tracker name exactly against the two listed entries. Those two
                ' differ from every other tracker only in the first TrackerConnection argument.
                If sTracker = Tracker(4) Or sTracker = Tracker(8) Then ' Tracking/MX/AT SA/MX or Tracking/AT SA/MX II
                    iErr = g_Prober.TrackerConnection(True, True, True, False, False, False, False, False, False)
                    If (iErr <> ProberError.NoError) Then DisplayMessage(g_Prober.ErrorMessage(iErr), MsgBoxStyle.Critical, "Prober Init Tracker Connection", True)
                Else
                    ' All other tracker names, including an empty one, take this path.
                    iErr = g_Prober.TrackerConnection(False, True, True, False, False, False, False, False, False)
                    If (iErr <> ProberError.NoError) Then DisplayMessage(g_Prober.ErrorMessage(iErr), MsgBoxStyle.Critical, "Prober Init Tracker Connection", True)
                End If

                ' Disable all 5 volt supplies
                iErr = g_Prober.DriveEnable5V(1, False, False, False, False)
                ' Groups 1 and 2 each get their 5 V supplies turned off before their 24 V
                ' supplies, so all eight outputs start off. Each failure is shown on its own and
                ' does not stop the remaining calls.
                If (iErr <> ProberError.NoError) Then DisplayMessage(g_Prober.ErrorMessage(iErr), MsgBoxStyle.Critical, "Prober Init Drive Enable", True)
                ' Disable all 24 volt supplies
                iErr = g_Prober.DriveEnable24V(1, False, False, False, False)
                ' Turns off the 24 V outputs of group 1 after its 5 V outputs.
                If (iErr <> ProberError.NoError) Then DisplayMessage(g_Prober.ErrorMessage(iErr), MsgBoxStyle.Critical, "Prober Init Drive Enable", True)
                ' Disable all 5 volt supplies
                iErr = g_Prober.DriveEnable5V(2, False, False, False, False)
                ' Same 5 V shutdown for group 2.
                If (iErr <> ProberError.NoError) Then DisplayMessage(g_Prober.ErrorMessage(iErr), MsgBoxStyle.Critical, "Prober Init Drive Enable", True)
                ' Disable all 24 volt supplies
                iErr = g_Prober.DriveEnable24V(2, False, False, False, False)
                ' Same 24 V shutdown for group 2, the last power default applied.
                If (iErr <> ProberError.NoError) Then DisplayMessage(g_Prober.ErrorMessage(iErr), MsgBoxStyle.Critical, "Prober Init Drive Enable", True)
                ' get the prober serial number to return
                sSerialNumber = g_Prober.GetSerialNumber()

                ' Queried again for every type, so sModel is filled even for probers without a
                ' model branch above. A failure here is only displayed.
                iErr = g_Prober.QueryModel(sModel)
                If iErr <> ProberError.NoError Then
                    DisplayMessage(g_Prober.ErrorMessage(iErr), MsgBoxStyle.Critical, "Prober Init Query Model", True)
                End If

                ' Returns 0 once Init and the model checks pass, even if some of the defaults
                ' above reported errors.
                InitProber = 0
            Else
                ' No prober selected, so nothing is opened and g_Prober is left as it was.
                InitProber = 1
            End If
        Catch ex As System.Exception
            ' Shown to the user and reported as the generic failure code 1.
            DisplayException(ex)
            InitProber = 1
        End Try
    End Function

    ' Purpose : Set any scope horizontal and vertical resolutions for the prober slide
    ' Inputs  : bZ1 True if Z1 False if Z2
    '           slot index
    '           horizontal resolution pixels per inch
    '           vertical resolution pixels per inch
    ' Outputs : true if okay
    ' Note    :
    Public Function SetImagePixelSizes(bZ1 As Boolean, sSlot As String, sHorizontal As String, sVertical As String) As Boolean
        ' Named after the prober entry so that values land in the same subkey InitProber reads
        ' from.
        Dim sRegSubKey As String
        ' Holds the split fields of whichever measurement string is being edited.
        Dim sRegValue() As String

        ' This matches the name used by InitProber only when g_OptHardware(2) holds the same index
        ' that was passed there as sProber. A non-numeric or out-of-range entry throws, and with
        ' no Try here the exception reaches the caller.
        sRegSubKey = Prober(CInt(g_OptHardware(2)))

        ' The slot is matched by name against Slot(0) to Slot(3). Slot index n replaces fields 2n
        ' and 2n+1 and keeps all others. For example, Slot(2) with Z1, "640" and "480" sets fields
        ' 4 and 5, rejoins the string and writes it to "Measurement". An unmatched name writes
        ' nothing.
        Select Case sSlot
            Case Slot(0)
                If (bZ1 = True) Then
                    ' The string must split into at least eight fields, or the assignments below
                    ' throw IndexOutOfRangeException. The in-memory copy is updated before the
                    ' registry write.
                    sRegValue = g_Measurement.Split(vbTab)
                    sRegValue(0) = sHorizontal : sRegValue(1) = sVertical
                    g_Measurement = String.Join(vbTab, sRegValue)
                    SetRegKey(sRegSubKey, g_Measurement, "Measurement", Nothing)
                Else
                    sRegValue = g_Measurement2.Split(vbTab)
                    sRegValue(0) = sHorizontal : sRegValue(1) = sVertical
                    g_Measurement2 = String.Join(vbTab, sRegValue)
                    SetRegKey(sRegSubKey, g_Measurement2, "Measurement2", Nothing)
                End If
            ' Slot(1) uses fields 2 and 3.
            Case Slot(1)
                If (bZ1 = True) Then
                    sRegValue = g_Measurement.Split(vbTab)
                    sRegValue(2) = sHorizontal : sRegValue(3) = sVertical
                    g_Measurement = String.Join(vbTab, sRegValue)
                    SetRegKey(sRegSubKey, g_Measurement, "Measurement", Nothing)
                Else
                    sRegValue = g_Measurement2.Split(vbTab)
                    sRegValue(2) = sHorizontal : sRegValue(3) = sVertical
                    g_Measurement2 = String.Join(vbTab, sRegValue)
                    SetRegKey(sRegSubKey, g_Measurement2, "Measurement2", Nothing)
                End If
            ' Slot(2) uses fields 4 and 5.
            Case Slot(2)
                If (bZ1 = True) Then
                    sRegValue = g_Measurement.Split(vbTab)
                    sRegValue(4) = sHorizontal : sRegValue(5) = sVertical
                    g_Measurement = String.Join(vbTab, sRegValue)
                    SetRegKey(sRegSubKey, g_Measurement, "Measurement", Nothing)
                Else
                    sRegValue = g_Measurement2.Split(vbTab)
                    sRegValue(4) = sHorizontal : sRegValue(5) = sVertical
                    g_Measurement2 = String.Join(vbTab, sRegValue)
                    SetRegKey(sRegSubKey, g_Measurement2, "Measurement2", Nothing)
                End If
            ' Slot(3) uses fields 6 and 7.
            Case Slot(3)
                If (bZ1 = True) Then
                    sRegValue = g_Measurement.Split(vbTab)
                    sRegValue(6) = sHorizontal : sRegValue(7) = sVertical
                    g_Measurement = String.Join(vbTab, sRegValue)
                    SetRegKey(sRegSubKey, g_Measurement, "Measurement", Nothing)
                Else
                    sRegValue = g_Measurement2.Split(vbTab)
                    sRegValue(6) = sHorizontal : sRegValue(7) = sVertical
                    g_Measurement2 = String.Join(vbTab, sRegValue)
                    SetRegKey(sRegSubKey, g_Measurement2, "Measurement2", Nothing)
                End If
            Case Else
                Return False
        End Select
        Return True
    End Function

    ' Purpose : Initialize starting state of the PCAT power.
    '           Sleuth and Leopard must have 120 volts present or error state.
    '           
    ' Inputs  : Scanner number
    '           Scanner name
    '           prober object
    '
    ' Outputs : error state
    '
    ' Note    : 
    Public Function InitSwitch(sScanner As String, _
                                saOptSwitchCard As String()) As Boolean

        Dim sSwitchName As String = ""


        Try

            Select Case sScanner
                Case "0"
                    Return False

                Case "1"
                    Return False

                Case Else
                    Return False
            End Select

        Catch ex As System.Exception
            ' Any exception is shown to the user and reported as False.
            DisplayException(ex)
            Return False
        End Try

    End Function

End Module
