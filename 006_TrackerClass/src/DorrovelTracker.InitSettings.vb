Imports System.Runtime.InteropServices
Imports LDS
Imports System.IO

Partial Public Class DorrovelTracker

#Region "Methods - Interface"

    ''' <summary>
    ''' Call this to initialize the Tracker
    ''' </summary>
    ''' <param name="ttInitTracker">Sets the type of tracker to be used</param>
    ''' <param name="tpInitPort">Set the port that the hardware is plugged in to</param>
    ''' <param name="sSetLoopCompFilename">Name of compensation file</param>
    ''' <param name="iDeviceNumber">Determines the number of the USB device found.</param>
    Public Function Init(ByVal ttInitTracker As TrackerType, ByVal tpInitPort As TrackerPort, ByVal sSetLoopCompFilename As String, Optional ByVal iDeviceNumber As Int16 = 1, Optional ByVal iScanners As Int16 = 1, Optional ByVal bLoadCal As Boolean = True, Optional ByRef iInterfaceType As Integer = 0) As TrackerError
        ' btCommand has 65 bytes, but only the first three are ever sent. btResponse has 256
        ' bytes, so the length of 255 given to SendCommand stays within its bounds.
        Dim btCommand(64) As Byte
        Dim btResponse(255) As Byte
        Try
            ' Returning before anything is assigned keeps a second Init from overwriting the state
            ' of an instrument that is already open.
            If gbInit = True Then
                Return TrackerError.AlreadyInit
            End If

            ' The model, port and init flag are recorded before any hardware call. So each failure
            ' path must undo them, and each sets ttTracker to None and gbInit to False before it
            ' returns.
            ttTracker = ttInitTracker
            tpPort = tpInitPort
            gbInit = True
            iHardwareTracker = ttInitTracker

            Select Case ttInitTracker

                Case TrackerType.None

                Case TrackerType.ProTrack
                    Dim iCommandLength As Short
                    Dim tcTCErr As TrackerError
                    Dim iHwErr As Integer

                    Select Case tpInitPort
                        Case TrackerPort.USB

                            ' The sequence is disable, initialize, set device mode, done, then
                            ' status. Disabling first clears a device left enabled by an earlier
                            ' session, so the initialize call starts from a known state.
                            iHwErr = USBInterface.HUSBIDisable()  'Disable devise if it was left enable

                            iHwErr = USBInterface.HUSBIInitialize()  'Initialize the USB controller.

                            ' For these USBInterface calls, 1 means success. Any other value is
                            ' copied to iHardwareError and reported as Hardware.
                            If (iHwErr <> 1) Then
                                ttTracker = TrackerType.None
                                gbInit = False
                                iHardwareError = iHwErr
                                Return TrackerError.Hardware
                            End If

                            iHwErr = USBInterface.HUSBISetDeviceMode() 'Set all pipes on device end mode
                            If (iHwErr <> 1) Then
                                ttTracker = TrackerType.None
                                gbInit = False
                                iHardwareError = iHwErr
                                Return TrackerError.Hardware
                            End If

                            iHwErr = USBInterface.HUSBIDone() 'We are not going to receive IP address
                            'HUSBIDestroy() internally  calls this step
                            If (iHwErr <> 1) Then
                                ttTracker = TrackerType.None
                                gbInit = False
                                iHardwareError = iHwErr
                                Return TrackerError.Hardware
                            End If

                            ' Unlike the previous calls, HUSBIStatus signals success with 0. So
                            ' this check is inverted compared with the three above.
                            iHwErr = USBInterface.HUSBIStatus()
                            If (iHwErr <> 0) Then
                                ttTracker = TrackerType.None
                                gbInit = False
                                iHardwareError = iHwErr
                                Return TrackerError.Hardware
                            End If

                            ' The compensation table is loaded before the first command goes to
                            ' the instrument. A failure is reported as MissingLoopCompFile
                            ' whatever LoadCompensationTable returned, and iHardwareError is left
                            ' untouched.
                            tcTCErr = LoadCompensationTable(sSetLoopCompFilename)
                            If (tcTCErr <> TrackerError.None) Then
                                ttTracker = TrackerType.None
                                gbInit = False
                                Return TrackerError.MissingLoopCompFile
                            End If

                            ' Close sends the same three bytes but with 0 in the third byte. These
                            ' two commands mark the start and end of a ProTrack session.
                            btCommand(0) = 1
                            btCommand(1) = 7
                            btCommand(2) = 1
                            iCommandLength = 255

                            ' Only 3 of the 65 command bytes are sent. Any error from SendCommand
                            ' is passed straight back after the init state is rolled back.
                            tcTCErr = SendCommand(btCommand, 3, btResponse, iCommandLength)

                            If (tcTCErr <> TrackerError.None) Then
                                ttTracker = TrackerType.None
                                gbInit = False
                                Return tcTCErr
                            End If

                        Case Else
                            ttTracker = TrackerType.None
                            gbInit = False
                            Return TrackerError.InvalidPort
                    End Select

                Case TrackerType.PXITracker
                    Dim asSineTable(999) As Int16
                    Dim iCounter As Integer
                    Dim iPXIError As Integer

                    Select Case tpInitPort

                        Case TrackerPort.None

                            ' iDeviceNumber picks which instrument to open when several are
                            ' attached. A nonzero return is a failure and is stored as the
                            ' hardware error.
                            iPXIError = PXIInterface.Init(iDeviceNumber, 0, 0, 1)

                            If iPXIError <> 0 Then
                                ttTracker = TrackerType.None
                                gbInit = False
                                iHardwareError = iPXIError
                                Return TrackerError.Hardware
                            End If

                            ' Builds one full sine cycle in 1000 steps, centred on 2048 with an
                            ' amplitude of 1433.6. For example, iCounter 249 gives 90 degrees, so
                            ' 1433.6 + 2048 = 3481.6, which CShort rounds to 3482. Index 749 gives
                            ' 270 degrees, so 614.4 rounds to 614. Index 999 gives 360 degrees and
                            ' returns to 2048. Every value therefore lies between 614 and 3482.
                            For iCounter = 0 To 999
                                asSineTable(iCounter) = CShort(Math.Sin((iCounter + 1) / 1000 * 360 * (Math.PI / 180)) * 1433.6 + 2048)
                            Next

                            ' The sine table is loaded before CreateADOffsets, so offset
                            ' measurement runs with the generator already configured. The same
                            ' table and order are repeated for every PXI-family model except
                            ' Cypress and AnyUSB.
                            SetSineTable(asSineTable, 1000)

                            'Set the offsets so the AD readings will be 0...
                            CreateADOffsets()

                            Return TrackerError.None
                        Case Else
                            ttTracker = TrackerType.None
                            gbInit = False
                            Return TrackerError.InvalidPort

                    End Select

                Case TrackerType.Tracker30, TrackerType.TrackerAccess
                    Dim asSineTable(999) As Int16
                    Dim iCounter As Integer
                    Dim iPXIError As Integer
                    Select Case tpInitPort
                        Case TrackerPort.USB
                            iPXIError = PXIInterface.Init(iDeviceNumber, 1, iScanners, 1)

                            If iPXIError <> 0 Then
                                ttTracker = TrackerType.None
                                iHardwareError = iPXIError
                                ' PXI error 18 is the one failure that leaves gbInit True and
                                ' reports Old30Cypress instead of Hardware. ttTracker is still set
                                ' to None and the code is still stored in iHardwareError.
                                If (iPXIError = 18) Then
                                    gbInit = True
                                    Return TrackerError.Old30Cypress
                                End If
                                gbInit = False
                                Return TrackerError.Hardware
                            End If

                            For iCounter = 0 To 999
                                asSineTable(iCounter) = CShort(Math.Sin((iCounter + 1) / 1000 * 360 * (Math.PI / 180)) * 1433.6 + 2048)
                            Next

                            SetSineTable(asSineTable, 1000)

                            'Set the offsets so the AD readings will be 0...
                            CreateADOffsets()

                            Return TrackerError.None
                        Case Else
                            ttTracker = TrackerType.None
                            gbInit = False
                            Return TrackerError.InvalidPort

                    End Select

                Case TrackerType.Tracker2800
                    Dim asSineTable(999) As Int16
                    Dim iCounter As Integer
                    Dim iPXIError As Integer

                    Select Case tpInitPort

                        Case TrackerPort.USB

                            ' The 2800 passes iInterfaceType second and iScanners fourth, whereas
                            ' the Tracker30 branch passes iScanners third.
                            iPXIError = PXIInterface.Init(iDeviceNumber, iInterfaceType, 2, iScanners)

                            If iPXIError <> 0 Then
                                ttTracker = TrackerType.None
                                gbInit = False
                                iHardwareError = iPXIError
                                Return TrackerError.Hardware
                            End If

                            ' Only the 2800 path queries the scanner, and its answer stays in
                            ' bScannerConnected until the next Init on a 2800. SetOutput relies on
                            ' it to decide whether BNC output may be enabled.
                            giInterfaceType = iInterfaceType

                            For iCounter = 0 To 999
                                asSineTable(iCounter) = CShort(Math.Sin((iCounter + 1) / 1000 * 360 * (Math.PI / 180)) * 1433.6 + 2048)
                            Next

                            SetSineTable(asSineTable, 1000)

                            'Set the offsets so the AD readings will be 0...
                            CreateADOffsets()

                            'Query scanner
                            bScannerConnected = QueryScanner()

                            Return TrackerError.None
                        Case Else
                            ttTracker = TrackerType.None
                            gbInit = False
                            Return TrackerError.InvalidPort

                    End Select

                Case TrackerType.Tracker32
                    Dim asSineTable(999) As Int16
                    Dim iCounter As Integer
                    Dim iPXIError As Integer

                    Select Case tpInitPort

                        Case TrackerPort.USB

                            ' bLoadCal is forwarded only for the Tracker32. Every other model
                            ' ignores the caller's choice.
                            iPXIError = PXIInterface.Init(iDeviceNumber, iInterfaceType, 3, 1, bLoadCal)

                            If iPXIError <> 0 Then
                                ttTracker = TrackerType.None
                                gbInit = False
                                iHardwareError = iPXIError
                                Return TrackerError.Hardware
                            End If

                            giInterfaceType = iInterfaceType

                            For iCounter = 0 To 999
                                asSineTable(iCounter) = CShort(Math.Sin((iCounter + 1) / 1000 * 360 * (Math.PI / 180)) * 1433.6 + 2048)
                            Next

                            SetSineTable(asSineTable, 1000)

                            'Set the offsets so the AD readings will be 0...
                            CreateADOffsets()

                            Return TrackerError.None
                        Case Else
                            ttTracker = TrackerType.None
                            gbInit = False
                            Return TrackerError.InvalidPort

                    End Select

                Case TrackerType.Tracker3200S
                    Dim asSineTable(999) As Int16
                    Dim iCounter As Integer
                    Dim iPXIError As Integer
                    Dim tcTCErr As TrackerError

                    Select Case tpInitPort

                        Case TrackerPort.USB

                            If (ttInitTracker = TrackerType.Tracker3200S) Then
                                iPXIError = PXIInterface.Init(iDeviceNumber, iInterfaceType, 4, 1)
                            Else
                                iPXIError = PXIInterface.Init(iDeviceNumber, iInterfaceType, 4, 0)
                            End If

                            If iPXIError <> 0 Then
                                ttTracker = TrackerType.None
                                gbInit = False
                                iHardwareError = iPXIError
                                Return TrackerError.Hardware
                            End If

                            giInterfaceType = iInterfaceType

                            For iCounter = 0 To 999
                                asSineTable(iCounter) = CShort(Math.Sin((iCounter + 1) / 1000 * 360 * (Math.PI / 180)) * 1433.6 + 2048)
                            Next

                            SetSineTable(asSineTable, 1000)

                            'Set the offsets so the AD readings will be A0 on tracker side...
                            'AD receiver is disconnected, A0 inputs should be grounded.
                            tcTCErr = CreateADOffsets()

                            ' This is the only branch that checks the result of CreateADOffsets. A
                            ' failure here is returned as is while gbInit stays True, so the
                            ' caller must still call Close.
                            If tcTCErr <> TrackerError.None Then
                                Return tcTCErr
                            End If

                            Return TrackerError.None
                        Case Else
                            ttTracker = TrackerType.None
                            gbInit = False
                            Return TrackerError.InvalidPort

                    End Select

                Case TrackerType.Tracker3200SHV
                    Dim asSineTable(999) As Int16
                    Dim iCounter As Integer
                    Dim iPXIError As Integer

                    Select Case tpInitPort

                        Case TrackerPort.USB

                            ' The 3200SHV uses fixed interface arguments and ignores
                            ' iInterfaceType, so giInterfaceType is not updated for this model.
                            iPXIError = PXIInterface.Init(iDeviceNumber, 6, 1, 1)

                            If iPXIError <> 0 Then
                                ttTracker = TrackerType.None
                                gbInit = False
                                iHardwareError = iPXIError
                                Return TrackerError.Hardware
                            End If

                            For iCounter = 0 To 999
                                asSineTable(iCounter) = CShort(Math.Sin((iCounter + 1) / 1000 * 360 * (Math.PI / 180)) * 1433.6 + 2048)
                            Next

                            SetSineTable(asSineTable, 1000)

                            'Set the offsets so the AD readings will be A0 on tracker side...
                            'AD receiver is disconnected, A0 inputs should be grounded.
                            CreateADOffsets()

                            Return TrackerError.None
                        Case Else
                            ttTracker = TrackerType.None
                            gbInit = False
                            Return TrackerError.InvalidPort

                    End Select

                Case TrackerType.TrackerCypress
                    Dim iPXIError As Integer

                    Select Case tpInitPort

                        Case TrackerPort.USB

                            ' The Cypress model only opens the device. It loads no sine table and
                            ' measures no AD offsets.
                            iPXIError = PXIInterface.Init(iDeviceNumber, 5, 1, 1)

                            If iPXIError <> 0 Then
                                ttTracker = TrackerType.None
                                gbInit = False
                                iHardwareError = iPXIError
                                Return TrackerError.Hardware
                            End If

                            Return TrackerError.None

                        Case Else
                            ttTracker = TrackerType.None
                            gbInit = False
                            Return TrackerError.InvalidPort

                    End Select

                Case TrackerType.TrackerAnyUSB
                    Dim iPXIError As Integer

                    Select Case tpInitPort

                        Case TrackerPort.USB

                            ' USBANY is passed where the other branches pass their model-specific
                            ' interface value.
                            iPXIError = PXIInterface.Init(iDeviceNumber, USBANY, 1, 1)

                            If iPXIError <> 0 Then
                                ttTracker = TrackerType.None
                                gbInit = False
                                iHardwareError = iPXIError
                                Return TrackerError.Hardware
                            End If

                            Return TrackerError.None

                        Case Else
                            ttTracker = TrackerType.None
                            gbInit = False
                            Return TrackerError.InvalidPort

                    End Select

                ' The 5100DS is rejected, and the values set above are rolled back.
                Case TrackerType.Tracker5100DS
                    ttTracker = TrackerType.None
                    gbInit = False
                    Return TrackerError.InvalidTacker
                Case Else

                    ttTracker = TrackerType.None
                    gbInit = False
                    Return TrackerError.InvalidTacker

            End Select

            ' Only the TrackerType.None and ProTrack branches fall through to here. Every other
            ' model returns early, so the filename is stored only for those two.
            sLoopCompFilename = sSetLoopCompFilename

            Return TrackerError.None
        Catch ex As Exception
            ' When an exception occurs partway through Init, gbInit stays as it was set above.
            ' Check exError for the cause.
            exError = ex
            Return TrackerError.SoftwareError
        End Try

    End Function

    ''' <summary>
    ''' bExitRemote is forwarded only to PXIInterface.Close. The ProTrack path ignores it.
    ''' </summary>
    Public Function Close(Optional ByVal bExitRemote As Boolean = True) As TrackerError
        Dim btCommand(64) As Byte
        Dim btResponse(255) As Byte
        Try
            ' Closing twice is reported rather than ignored, so callers can tell that the second
            ' call did nothing.
            If gbInit = False Then
                Return TrackerError.AlreadyClosed
            End If

            Select Case ttTracker
                Case TrackerType.None
                    'nothing to do
                Case TrackerType.ProTrack
                    Dim iCommandLength As Short
                    Dim tcTCErr As TrackerError
                    Dim iHwErr As Integer

                    If tpPort = TrackerPort.USB Then

                        ' The third byte is 0, the counterpart of the 1 sent by Init. The
                        ' instrument is told to end the session before the USB controller is put
                        ' into pass-through mode.
                        btCommand(0) = 1
                        btCommand(1) = 7
                        btCommand(2) = 0
                        iCommandLength = 255

                        ' If this command fails, Close returns before clearing gbInit. The session
                        ' stays marked open, and Close can be called again.
                        tcTCErr = SendCommand(btCommand, 3, btResponse, iCommandLength)

                        If (tcTCErr <> TrackerError.None) Then
                            Return tcTCErr
                        End If

                        ' Pass-through mode is entered only after the end-session command
                        ' succeeds. Like the Init calls, it signals success with 1.
                        iHwErr = USBInterface.HUSBISetPassThruMode()
                        If (iHwErr <> 1) Then
                            iHardwareError = iHwErr
                            Return TrackerError.Hardware
                        End If

                    End If

                ' PXIInterface.Close's return value is discarded, so every PXI-family model
                ' reaches the reset below and reports None.
                Case TrackerType.PXITracker, TrackerType.Tracker30, TrackerType.TrackerAccess, TrackerType.Tracker2800, TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.TrackerCypress, TrackerType.Tracker3200SHV, TrackerType.TrackerAnyUSB
                    PXIInterface.Close(bExitRemote)
                Case TrackerType.Tracker5100DS
                    Return TrackerError.InvalidTacker

                Case Else
                    Return TrackerError.InvalidTacker

            End Select


            ' The model, port and flag are cleared only on a successful close. iHardwareTracker
            ' and all stored settings are kept, and are next changed by Init and the setters.
            gbInit = False
            ttTracker = TrackerType.None
            tpPort = TrackerPort.None
            Return TrackerError.None
        Catch ex As Exception
            exError = ex
            Return TrackerError.SoftwareError
        End Try

    End Function

    ''' <summary>
    ''' Validates the three range strings first and stores them only if all pass, so one bad value
    ''' leaves every previous setting unchanged.
    ''' </summary>
    Public Function SetVRF(ByVal sSetVoltage As String, ByVal sSetResistance As String, ByVal sSetFrequency As String) As TrackerError

        Try
            If gbInit = False Then
                Return TrackerError.NotInit
            End If

            ' The lists are chosen by iHardwareTracker, which survives Close. After a 2800
            ' session, a later Init on another model still replaces it, because Init rewrites it
            ' each time.
            Select Case iHardwareTracker
                Case TrackerType.Tracker2800
                    If Array.IndexOf(gVoltage2800, sSetVoltage) = -1 Then
                        Return TrackerError.InvalidRange
                    End If

                    If Array.IndexOf(gResistance2800, sSetResistance) = -1 Then
                        Return TrackerError.InvalidRange
                    End If

                    If Array.IndexOf(gFrequency2800, sSetFrequency) = -1 Then
                        Return TrackerError.InvalidRange
                    End If

                ' Outside the 2800, the resistance string is never checked and is stored exactly
                ' as given.
                Case Else
                    If Array.IndexOf(gVoltage, sSetVoltage) = -1 Then
                        Return TrackerError.InvalidRange
                    End If

                    If Array.IndexOf(gFrequency, sSetFrequency) = -1 Then
                        Return TrackerError.InvalidRange
                    End If
            End Select

            ' Reached only when every check above passed, so all three values are written
            ' together.
            sVoltage = sSetVoltage
            sResistance = sSetResistance
            sFrequency = sSetFrequency
            Return TrackerError.None
        Catch ex As Exception
            exError = ex
            Return TrackerError.SoftwareError
        End Try

    End Function

    ''' <summary>
    ''' You must set all these parameters for all tracker types to insure proper operation
    ''' of the instrument over a span of tracker models.
    ''' </summary>
    Public Function SetSignatureSettings(ByVal iSetPSC As Short, ByVal iSetYSel As Short, _
                                         ByVal iSetShift As Short, ByVal iSetDigitizerDelay As Short, ByVal iSetDelay As Short, ByVal iSetMaxSamples As Short) As TrackerError

        Try
            If gbInit = False Then
                Return TrackerError.NotInit
            End If

            ' These four values are stored for every model, including TrackerType.None.
            iPSC = iSetPSC
            iYSel = iSetYSel
            iShift = iSetShift
            iDigitizerDelay = iSetDigitizerDelay

            ' iDelay changes only for the models listed below. For None, Cypress, AnyUSB or
            ' 5100DS, it keeps whatever an earlier call stored.
            Select Case ttTracker

                Case TrackerType.None

                    'Does not make use of below values.

                Case TrackerType.ProTrack, TrackerType.PXITracker, TrackerType.Tracker30, TrackerType.TrackerAccess, TrackerType.Tracker2800, TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV
                    iDelay = iSetDelay

            End Select

            ' iMaxSamples is stored for every model, outside the Select, whatever the model.
            iMaxSamples = iSetMaxSamples

            Return TrackerError.None
        Catch ex As Exception
            exError = ex
            Return TrackerError.SoftwareError
        End Try

    End Function

    ''' <summary>
    ''' Stores the pulse width, level and type with no range or sign check. The Short width is
    ''' widened to Integer when stored.
    ''' </summary>
    Public Function SetPulseGenerator(ByVal iSetWidth As Short, ByVal dSetLevel As Double, ByVal ptSetType As PulseType) As TrackerError

        Try
            If gbInit = False Then
                Return TrackerError.NotInit
            End If

            iWidth = iSetWidth
            dLevel = dSetLevel
            ptType = ptSetType

            Return TrackerError.None
        Catch ex As Exception
            exError = ex
            Return TrackerError.SoftwareError
        End Try
    End Function

    ''' <summary>
    ''' Stores all output options without checking them against each other, so a caller can set open
    ''' and short together. The Banana and BNC outputs default to enabled when the caller omits
    ''' them.
    ''' </summary>
    Public Function SetOutput(ByVal ctSetChannel As ChannelType, ByVal iSetRate As Integer, ByVal bSetOpen As Boolean, ByVal bSetABShort As Boolean, ByVal bSetShort As Boolean, ByVal bSetLineOut As Boolean, Optional ByVal bSetBanana As Boolean = True, Optional ByVal bSetBNC As Boolean = True) As TrackerError
        Try
            If gbInit = False Then
                Return TrackerError.NotInit
            End If

            ctChannel = ctSetChannel
            iRate = iSetRate
            bOpen = bSetOpen
            bABShort = bSetABShort
            bShort = bSetShort
            bLineOut = bSetLineOut

            ' On a 2800 without a scanner found at Init, BNC output is always turned off. Other
            ' models take bSetBNC as given. The test uses ttTracker, so after Close this override
            ' no longer applies.
            If (bScannerConnected = False And ttTracker = DorrovelTracker.TrackerType.Tracker2800) Then
                bBNC = False
            Else
                bBNC = bSetBNC
            End If

            bBanana = bSetBanana

            Return TrackerError.None
        Catch ex As Exception
            exError = ex
            Return TrackerError.SoftwareError
        End Try

    End Function

    ''' <summary>
    ''' Does NOT check for a max or min voltage on the B channel. You can hurt the tracker with a bad B channel.
    ''' </summary>
    ''' <param name="bSetSignalOn">turns the B channel sig on (TRUE) or off (FALSE)</param>
    Public Function SetSignal(ByVal bSetSignalOn As Boolean) As TrackerError

        Try
            If gbInit = False Then
                Return TrackerError.NotInit
            End If

            ' Only the flag is recorded, and nothing is sent to the instrument here.
            bSignalOn = bSetSignalOn

            Return TrackerError.None
        Catch ex As Exception
            exError = ex
            Return TrackerError.SoftwareError
        End Try

    End Function

#End Region

End Class
