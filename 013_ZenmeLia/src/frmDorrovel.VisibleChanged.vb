' Turns the form into a remote-command server once it becomes visible, provided the remote-control
' feature is active, the form has finished loading and the software is in control mode. It opens
' one of two channels on g_RemotePort. When g_RTCASS is set it uses clsRemoteRTCASS, which replies
' with integer status codes and runs tests on a background thread. Otherwise it uses clsRemote,
' which replies with a Boolean and carries many parameters per command. Either way the handler
' polls for commands inside its own loop, pumping UI messages every 10 ms, until bRemoteActive is
' cleared; it then disconnects and may close the form. The remaining handlers cover form resizing,
' Ctrl shortcuts, camera maintenance, enabling panes and auto-alignment.
Option Strict Off
Option Explicit On

Imports DorrovelAppDLL
Imports DorrovelAppRTCASS
Partial Public Class frmDorrovel
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
#End Region

    ''' <summary>
    ''' Negative status codes passed as the first argument of cRemoteRTCASS.AppCommandDone; zero is
    ''' sent for success. The remote client interprets them, so their values must not change.
    ''' </summary>
    Private Const RTCASS_CONNECTION_FAILED As Integer = -10
    Private Const RTCASS_FILE_TRANSFER_FAILED As Integer = -21
    Private Const RTCASS_TEST_RESULTS_NOT_FOUND As Integer = -31
    Private Const RTCASS_EXCEPTION_ERROR As Integer = -40

    '**************************************************
    '*    Name:          frmDorrovel_VisibleChanged
    '*    Called From:
    '*        .Net
    '*    Description:
    '*        MDI form visible changed
    '**************************************************
    Private Sub frmDorrovel_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles Me.VisibleChanged
        ' Each command's inputs and outputs share these locals, passed ByRef to AppGetSettings and
        ' the Remote* helpers. They are declared once outside the polling loop, so a value keeps
        ' whatever the last command left in it unless the next call overwrites it.
        Dim sCommand As String = ""
        Dim sPartNumber As String = ""
        Dim sFile As String = ""
        Dim sFilename As String = ""
        Dim sSequence As String = ""
        Dim sComponent As String = ""
        Dim sPin As String = ""
        Dim sApplyToAll As String = ""
        Dim sBaseline As String = ""
        Dim sAllComponents As String = ""
        Dim sOverwrite As String = ""
        Dim sFolder As String = ""
        Dim sSequences As String = ""
        Dim sComponentNets As String = ""
        Dim sLoadedFile As String = ""
        Dim sFailedNets As String = ""
        Dim sPinNames As String = ""
        Dim bResult As Boolean
        Dim bAllowAppEvents As Boolean
        Dim bCloseRTCASS As Boolean = False
        Dim bNoLoad As Boolean = False
        Dim bPinDown As Boolean
        Dim bPinDownAll As Boolean
        Dim bSet5V As Boolean
        Dim bSet3V As Boolean
        Dim bSet15V As Boolean
        Dim bSetNegative15V As Boolean
        Dim bClose5V As Boolean
        Dim bClose3V As Boolean
        Dim bClose15V As Boolean
        Dim lLevel As Integer
        Dim lInclude As Integer
        Dim lResult As Integer
        Dim lPins As Integer
        Dim lPin As Integer
        Dim lNetPin As Integer
        Dim lPinSignatures As Integer
        Dim lRingLight As Integer
        Dim lBackLight As Integer
        Dim dXValue As Double
        Dim dYValue As Double
        Dim bytPinSignatures() As Byte = Nothing
        Dim bytReferencePinSignatures() As Byte = Nothing
        Dim dFailedComponents() As Double = Nothing
        Dim dFailed() As Double = Nothing
        Dim dLongShortType() As Double = Nothing
        Dim lBottomSignature() As Integer = Nothing
        Dim lTopSignature() As Integer = Nothing
        Dim dDeviceValueToShort() As Double = Nothing
        Dim dDeviceValueToLong() As Double = Nothing
        Dim dDeviceValueToOpen() As Double = Nothing
        Dim dReferenceValue() As Double = Nothing
        Dim bWithinLimit() As Boolean = Nothing
        Dim dShort() As Double = Nothing
        Dim dLong() As Double = Nothing
        Dim dOpen() As Double = Nothing
        Dim msSignatures() As System.IO.MemoryStream = Nothing

        ' One Try covers the whole session. Any exception ends the polling loop and falls through
        ' to the Catch cleanup, which marks the session inactive and disconnects.
        Try
            If Activation.GetRemoteControlFeature() = False Then Exit Sub
            ' VisibleChanged fires on both show and hide. Until the form reports itself loaded, no
            ' session starts and the remote flag is held False.
            If m_bFormLoaded = False Then
                Me.bRemoteActive = False
                Exit Sub
            End If
            ' Outside control mode the loaded flag is cleared, so later visibility changes also
            ' return at the check above without opening a channel.
            If g_SoftwareMode <> SoftwareMode.Control Then
                m_bFormLoaded = False
                Exit Sub
            End If
            ' When started minimised the form is hidden from the taskbar. The resulting size
            ' change is processed now, before the polling loop takes over the thread.
            If g_Minimize = True Then
                Me.WindowState = FormWindowState.Minimized
                Me.ShowInTaskbar = False
                ' Minimizing's size change is taken here, before the loop starts: under Mono it comes
                ' queued
                Application.DoEvents()
            End If

            ' Picks the protocol. Both branches follow the same order: create the channel object,
            ' create the server, connect on g_RemotePort, announce AppActive, then set
            ' bRemoteActive, because the loop condition tests that flag.
            If g_RTCASS = True Then
                cRemoteRTCASS = New clsRemoteRTCASS
                RemoteCreateServer()
                cRemoteRTCASS.Connect(g_RemotePort)
                cRemoteRTCASS.AppActive()
                Me.bRemoteActive = True
                ' The handler does not return while the session lasts. Everything else on the UI
                ' thread, including handlers that may clear bRemoteActive, runs only through the
                ' Application.DoEvents call at the bottom of each pass.
                Do
                    ' Commands are polled, not pushed. A pass with nothing waiting only pumps
                    ' messages and sleeps.
                    If cRemoteRTCASS.AppCommandWating = True Then
                        ' AppGetSettings fills sCommand, sPartNumber and sFile by reference. If it
                        ' fails, the request still gets an exception-error reply so the client is
                        ' not left waiting.
                        If cRemoteRTCASS.AppGetSettings(sCommand, sPartNumber, sFile) = True Then
                            Select Case sCommand
                                Case "Init"
                                    bResult = cRemoteRTCASS.AppCommandDone(0, 0)
                                ' The part number and file go into form fields because
                                ' RemoteStartTest, running on another thread, reads them from
                                ' there. A test that is still alive blocks a new start; a finished
                                ' thread's reference is dropped so a fresh one can be made.
                                Case "StartTest"
                                    m_sPartNumber = sPartNumber
                                    m_sFile = sFile
                                    bAllowAppEvents = True
                                    If StartTestThread Is Nothing = False Then
                                        If StartTestThread.IsAlive = True Then
                                            bResult = cRemoteRTCASS.AppCommandDone(RTCASS_TEST_IN_PROGRESS, 0)
                                            bAllowAppEvents = False
                                        Else
                                            StartTestThread = Nothing
                                        End If
                                    End If
                                    If bAllowAppEvents = True Then
                                        ' The prober must align before a test may start. The
                                        ' thread is marked background so it cannot keep the
                                        ' process alive. Success is replied straight after Start,
                                        ' so the client learns of completion by polling GetStatus
                                        ' rather than from this reply.
                                        If RemoteProberAlign() = True Then
                                            StartTestThread = New Threading.Thread(AddressOf Me.RemoteStartTest)
                                            If StartTestThread Is Nothing = False Then
                                                If StartTestThread.IsAlive = False Then
                                                    StartTestThread.IsBackground = True
                                                    StartTestThread.Start()
                                                    bResult = cRemoteRTCASS.AppCommandDone(0, 0)
                                                Else
                                                    bResult = cRemoteRTCASS.AppCommandDone(RTCASS_TEST_IN_PROGRESS, 0)
                                                End If
                                            Else
                                                bResult = cRemoteRTCASS.AppCommandDone(RTCASS_CONNECTION_FAILED, 0)
                                            End If
                                        Else
                                            ' A failed alignment is reported with the
                                            ' test-terminated code, and no thread is created.
                                            bResult = cRemoteRTCASS.AppCommandDone(RTCASS_TEST_TERMINATED, 0)
                                        End If
                                    End If
                                ' CancelScan is requested only while the test thread is alive, and
                                ' the zero reply confirms the request, not that the thread has
                                ' stopped. A thread that exists but has finished gets the
                                ' connection-failed code; no thread at all gets the terminated
                                ' code.
                                Case "TerminateTest"
                                    If StartTestThread Is Nothing = False Then
                                        If StartTestThread.IsAlive = True Then
                                            CancelScan()
                                            bResult = cRemoteRTCASS.AppCommandDone(0, 0)
                                        Else
                                            bResult = cRemoteRTCASS.AppCommandDone(RTCASS_CONNECTION_FAILED, 0)
                                        End If
                                    Else
                                        bResult = cRemoteRTCASS.AppCommandDone(RTCASS_TEST_TERMINATED, 0)
                                    End If
                                ' The status is derived only from the thread: alive means in
                                ' progress. A finished test and a test that never started both
                                ' report terminated.
                                Case "GetStatus"
                                    If StartTestThread Is Nothing = False Then
                                        If StartTestThread.IsAlive = True Then
                                            bResult = cRemoteRTCASS.AppCommandDone(RTCASS_TEST_IN_PROGRESS, 0)
                                        Else
                                            bResult = cRemoteRTCASS.AppCommandDone(RTCASS_TEST_TERMINATED, 0)
                                        End If
                                    Else
                                        bResult = cRemoteRTCASS.AppCommandDone(RTCASS_TEST_TERMINATED, 0)
                                    End If
                                ' Results are refused while a test thread is alive. Otherwise
                                ' RemoteGetFailedComponents fills the failed nets and the two
                                ' Double arrays, AppGetTestResults sends them, and the zero reply
                                ' follows. If no results are found, only the not-found code is
                                ' sent.
                                Case "GetTestResults"
                                    bAllowAppEvents = True
                                    If StartTestThread Is Nothing = False Then
                                        If StartTestThread.IsAlive = True Then
                                            bResult = cRemoteRTCASS.AppCommandDone(RTCASS_TEST_IN_PROGRESS, 0)
                                            bAllowAppEvents = False
                                        End If
                                    End If
                                    If bAllowAppEvents = True Then
                                        If RemoteGetFailedComponents(sFailedNets, dFailedComponents, dFailed) = True Then
                                            cRemoteRTCASS.AppGetTestResults(sFailedNets, dFailedComponents, dFailed)
                                            bResult = cRemoteRTCASS.AppCommandDone(0, 0)
                                        Else
                                            bResult = cRemoteRTCASS.AppCommandDone(RTCASS_TEST_RESULTS_NOT_FOUND, 0)
                                        End If
                                    End If
                                ' A file transfer is refused while a test runs, because the board
                                ' database it replaces may be in use. From here on,
                                ' bAllowAppEvents serves as a "may proceed" flag for the transfer
                                ' steps.
                                Case "TransferFile"
                                    bAllowAppEvents = True
                                    If StartTestThread Is Nothing = False Then
                                        If StartTestThread.IsAlive = True Then
                                            bResult = cRemoteRTCASS.AppCommandDone(RTCASS_TEST_IN_PROGRESS, 0)
                                            bAllowAppEvents = False
                                        Else
                                            StartTestThread = Nothing
                                        End If
                                    End If
                                    If bAllowAppEvents = True Then
                                        bAllowAppEvents = False
                                        ' Only the file name part of the requested path is kept,
                                        ' and it is placed in g_BoardFilePath. For example, a
                                        ' request for "D:\in\board.db" lands as g_BoardFilePath &
                                        ' "\board.db".
                                        sFilename = g_BoardFilePath & "\" & System.IO.Path.GetFileName(sFile)
                                        ' An existing copy must go first. If a board is open, its
                                        ' database is closed so the file can be deleted. Messages
                                        ' are then pumped with a short sleep so the close and the
                                        ' delete can complete before the existence check that
                                        ' follows.
                                        If System.IO.File.Exists(sFilename) = True Then
                                            If g_Board Is Nothing = False Then
                                                CloseDatabase(False)
                                                Application.DoEvents()
                                                System.Threading.Thread.Sleep(10)
                                            End If
                                            System.IO.File.Delete(sFilename)
                                            Application.DoEvents()
                                            System.Threading.Thread.Sleep(10)
                                            ' If the file still exists after Delete, the old copy
                                            ' could not be replaced and the transfer is reported
                                            ' as failed.
                                            If System.IO.File.Exists(sFilename) = True Then
                                                bResult = cRemoteRTCASS.AppCommandDone(RTCASS_FILE_TRANSFER_FAILED, 0)
                                                bAllowAppEvents = False
                                            Else
                                                bAllowAppEvents = True
                                            End If
                                        Else
                                            bAllowAppEvents = True
                                        End If
                                        ' The file is received from the client first and then
                                        ' loaded as the current board. A failure in either step
                                        ' yields the file-transfer-failed code.
                                        If bAllowAppEvents = True Then
                                            If cRemoteRTCASS.AppTransferFile(sPartNumber, sFilename) = True Then
                                                If RemoteLoadDatabase(sFilename) = True Then
                                                    bResult = cRemoteRTCASS.AppCommandDone(0, 0)
                                                Else
                                                    bResult = cRemoteRTCASS.AppCommandDone(RTCASS_FILE_TRANSFER_FAILED, 0)
                                                End If
                                            Else
                                                bResult = cRemoteRTCASS.AppCommandDone(RTCASS_FILE_TRANSFER_FAILED, 0)
                                            End If
                                        Else
                                            bResult = cRemoteRTCASS.AppCommandDone(RTCASS_FILE_TRANSFER_FAILED, 0)
                                        End If
                                    End If
                                ' Clearing bRemoteActive ends the loop after this pass.
                                ' bCloseRTCASS then makes the form close once the channel is torn
                                ' down. No AppCommandDone reply is sent for this command.
                                Case "CloseWorkstation"
                                    bCloseRTCASS = True
                                    Me.bRemoteActive = False
                                ' Only acknowledges the command. The loop keeps running, so the
                                ' session stays open.
                                Case "Close" 'sent by cRemote to close remote application
                                    cRemoteRTCASS.AppCommandDone(0, 0)
                                ' Any command name not listed gets the exception-error code.
                                Case Else
                                    cRemoteRTCASS.AppCommandDone(RTCASS_EXCEPTION_ERROR, 0)
                            End Select
                        Else
                            cRemoteRTCASS.AppCommandDone(RTCASS_EXCEPTION_ERROR, 0)
                        End If
                    End If
                    ' Sets the polling period. DoEvents keeps the UI responsive and lets other
                    ' handlers run, and the 10 ms sleep stops the loop from spinning a CPU core
                    ' between commands.
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(10)
                Loop While Me.bRemoteActive = True
                ' Teardown runs in reverse of setup: announce inactive, disconnect, then release
                ' the object and clear the flag.
                cRemoteRTCASS.AppInactive()
                cRemoteRTCASS.Disconnect()
                cRemoteRTCASS = Nothing
                Me.bRemoteActive = False
            Else
                ' In the general protocol, AppCommandDone takes a Boolean success flag instead of
                ' a status code.
                cRemote = New clsRemote
                RemoteCreateServer()
                cRemote.Connect(g_RemotePort)
                cRemote.AppActive()
                Me.bRemoteActive = True
                Do
                    If cRemote.AppCommandWating = True Then
                        ' One call fills every request field by reference: names, flags, level,
                        ' X/Y values, light levels and the supply-voltage switches. Each command
                        ' below reads only the subset it needs.
                        If cRemote.AppGetSettings(sCommand, sFilename, sSequence, sComponent, sPin, sApplyToAll, sBaseline, sAllComponents, sOverwrite, sFolder, lLevel, dXValue, dYValue, bPinDown, bPinDownAll, lInclude, bSet5V, bSet3V, bSet15V, lRingLight, lBackLight, bSetNegative15V, bClose5V, bClose3V, bClose15V, bNoLoad) = True Then
                            Select Case sCommand
                                Case "Init"
                                    bResult = cRemote.AppCommandDone(True, 0)
                                ' Pattern for most commands: call the matching Remote* helper,
                                ' send any data it returned through the matching App* method, then
                                ' report the helper's Boolean through AppCommandDone. If sending
                                ' that reply fails, the command still counts as handled.
                                Case "OpenFile"
                                    bResult = RemoteLoadDatabase(sFilename)
                                    If cRemote.AppCommandDone(bResult, 0) = False Then

                                    End If
                                Case "SelectSequence"
                                    bResult = RemoteSelectSequence(sSequence)
                                    If cRemote.AppCommandDone(bResult, 0) = False Then

                                    End If
                                Case "SelectComponentNet"
                                    bResult = RemoteSelectComponentNet(sComponent)
                                    If cRemote.AppCommandDone(bResult, 0) = False Then

                                    End If
                                Case "SelectPin"
                                    bResult = RemoteSelectPin(sPin)
                                    If cRemote.AppCommandDone(bResult, 0) = False Then

                                    End If
                                ' The scan result in lResult is sent through AppScan before
                                ' AppCommandDone, so the client has the data when it sees the
                                ' command complete.
                                Case "ScanSequence"
                                    bResult = RemoteScanSequence(sApplyToAll, sBaseline, lResult)
                                    cRemote.AppScan(lResult)
                                    If cRemote.AppCommandDone(bResult, 0) = False Then

                                    End If
                                Case "ScanComponent"
                                    bResult = RemoteScanComponent(sApplyToAll, sBaseline, lResult)
                                    cRemote.AppScan(lResult)
                                    If cRemote.AppCommandDone(bResult, 0) = False Then

                                    End If
                                ' A pin scan also returns the measured and the reference signature
                                ' bytes. Both are sent with the same count lPinSignatures, so the
                                ' two buffers must describe the same number of signatures.
                                Case "ScanPin"
                                    bResult = RemoteScanPin(sApplyToAll, lResult, lPinSignatures, bytPinSignatures, bytReferencePinSignatures)
                                    cRemote.AppScan(lResult)
                                    cRemote.AppPinSignatures(bytPinSignatures, lPinSignatures)
                                    cRemote.AppReferencePinSignatures(bytReferencePinSignatures, lPinSignatures)
                                    If cRemote.AppCommandDone(bResult, 0) = False Then

                                    End If
                                Case "ScanList"
                                    bResult = RemoteScanList(sApplyToAll, sBaseline, sAllComponents, lResult)
                                    cRemote.AppScan(lResult)
                                    If cRemote.AppCommandDone(bResult, 0) = False Then

                                    End If
                                Case "GetSequences"
                                    bResult = RemoteGetSequences(sSequences)
                                    cRemote.AppSequences(sSequences)
                                    If cRemote.AppCommandDone(bResult, 0) = False Then

                                    End If
                                Case "GetComponents"
                                    bResult = RemoteGetComponents(sComponentNets)
                                    cRemote.AppComponentNets(sComponentNets)
                                    If cRemote.AppCommandDone(bResult, 0) = False Then

                                    End If
                                Case "GetPinSignatures"
                                    bResult = RemotePinSignatures(bytPinSignatures, lPinSignatures)
                                    cRemote.AppPinSignatures(bytPinSignatures, lPinSignatures)
                                    If cRemote.AppCommandDone(bResult, 0) = False Then

                                    End If
                                Case "GetReferencePinSignatures"
                                    ' The same byte buffer and count are reused for the reference
                                    ' signatures, overwriting whatever a previous pin-signature
                                    ' command left in them.
                                    bResult = RemoteReferencePinSignatures(bytPinSignatures, lPinSignatures)
                                    cRemote.AppReferencePinSignatures(bytPinSignatures, lPinSignatures)
                                    If cRemote.AppCommandDone(bResult, 0) = False Then

                                    End If
                                Case "GetExternalPinSignatures"
                                    ' Thirteen result arrays plus the count pass unchanged from
                                    ' the helper to the sender in the same argument order. Any
                                    ' change to one signature must be mirrored in the other.
                                    bResult = RemoteExternalPinSignatures(dLongShortType, lBottomSignature, lTopSignature, dDeviceValueToShort, dDeviceValueToLong, dDeviceValueToOpen, dReferenceValue, bWithinLimit, dShort, dLong, dOpen, msSignatures, lPinSignatures)
                                    cRemote.AppExternalPinSignatures(dLongShortType, lBottomSignature, lTopSignature, dDeviceValueToShort, dDeviceValueToLong, dDeviceValueToOpen, dReferenceValue, bWithinLimit, dShort, dLong, dOpen, msSignatures, lPinSignatures)
                                    If cRemote.AppCommandDone(bResult, 0) = False Then

                                    End If
                                Case "GetExternalReferencePinSignatures"
                                    bResult = RemoteExternalReferencePinSignatures(dLongShortType, lBottomSignature, lTopSignature, dDeviceValueToShort, dDeviceValueToLong, dDeviceValueToOpen, dReferenceValue, bWithinLimit, dShort, dLong, dOpen, msSignatures, lPinSignatures)
                                    cRemote.AppExternalReferencePinSignatures(dLongShortType, lBottomSignature, lTopSignature, dDeviceValueToShort, dDeviceValueToLong, dDeviceValueToOpen, dReferenceValue, bWithinLimit, dShort, dLong, dOpen, msSignatures, lPinSignatures)
                                    If cRemote.AppCommandDone(bResult, 0) = False Then

                                    End If
                                ' The prober motion and alignment commands each map to one helper
                                ' with no arguments or with flags from the request. Only the
                                ' helper's Boolean is returned to the client.
                                Case "ProberAlign"
                                    bResult = RemoteProberAlign()
                                    If cRemote.AppCommandDone(bResult, 0) = False Then

                                    End If
                                Case "ProberPinDown"
                                    ' bNoLoad comes from the request fields and is passed through
                                    ' to the pin-down helpers.
                                    bResult = RemoteProberPinDown(bNoLoad)
                                    If cRemote.AppCommandDone(bResult, 0) = False Then

                                    End If
                                Case "DHPinDown"
                                    bResult = RemoteDHPinDown(bPinDown, bPinDownAll, bNoLoad)
                                    If cRemote.AppCommandDone(bResult, 0) = False Then

                                    End If
                                Case "ProberZHome"
                                    bResult = RemoteProberZHome()
                                    If cRemote.AppCommandDone(bResult, 0) = False Then

                                    End If
                                Case "ProberInitHome"
                                    bResult = RemoteProberInitHome()
                                    If cRemote.AppCommandDone(bResult, 0) = False Then

                                    End If
                                Case "ProberMoveHome"
                                    bResult = RemoteProberMoveHome()
                                    If cRemote.AppCommandDone(bResult, 0) = False Then

                                    End If
                                Case "CameraPicture"
                                    ' Both picture commands take the overwrite flag, target folder
                                    ' and include value from the request. Only success or failure
                                    ' is returned.
                                    bResult = RemoteCameraPicture(sOverwrite, sFolder, lInclude)
                                    If cRemote.AppCommandDone(bResult, 0) = False Then

                                    End If
                                Case "CurrentCameraPicture"
                                    bResult = RemoteCurrentCameraPicture(sOverwrite, sFolder, lInclude)
                                    If cRemote.AppCommandDone(bResult, 0) = False Then

                                    End If
                                Case "GetAligned"
                                    bResult = RemoteGetAligned()
                                    If cRemote.AppCommandDone(bResult, 0) = False Then

                                    End If
                                Case "GetLoadedFile"
                                    ' Commands that return data use the same order each time:
                                    ' helper first, then the App* sender with the helper's output,
                                    ' then the completion reply.
                                    bResult = RemoteGetLoadedFile(sLoadedFile)
                                    cRemote.AppGetLoadedFile(sLoadedFile)
                                    If cRemote.AppCommandDone(bResult, 0) = False Then

                                    End If
                                Case "GetComponentPins"
                                    bResult = RemoteGetComponentPins(lPins)
                                    cRemote.AppComponentPins(lPins)
                                    If cRemote.AppCommandDone(bResult, 0) = False Then

                                    End If
                                Case "GetNetPin"
                                    bResult = RemoteGetNetPin(lPin, lNetPin)
                                    cRemote.AppNetPin(lPin, lNetPin)
                                    If cRemote.AppCommandDone(bResult, 0) = False Then

                                    End If
                                Case "GetFailedComponents"
                                    ' Uses the same helper as the RTCASS GetTestResults command.
                                    ' Here no running-test check comes first.
                                    bResult = RemoteGetFailedComponents(sFailedNets, dFailedComponents, dFailed)
                                    cRemote.AppFailedComponentNets(sFailedNets, dFailedComponents, dFailed)
                                    If cRemote.AppCommandDone(bResult, 0) = False Then

                                    End If
                                Case "GetPinNames"
                                    bResult = RemoteGetPinNames(sPinNames)
                                    cRemote.AppPinNames(sPinNames)
                                    If cRemote.AppCommandDone(bResult, 0) = False Then

                                    End If
                                Case "GetStoredAlignPoint"
                                    ' lLevel and sOverwrite from the request are passed to the
                                    ' helper, and only the resulting X and Y are sent back.
                                    bResult = RemoteGetStoredAlignPoint(lLevel, dXValue, dYValue, sOverwrite)
                                    cRemote.AppStoredAlignPoint(dXValue, dYValue)
                                    If cRemote.AppCommandDone(bResult, 0) = False Then

                                    End If
                                Case "MoveXYPoint"
                                    ' Both move commands take dXValue, dYValue and bPinDown
                                    ' straight from the request fields.
                                    bResult = RemoteMoveXYPoint(dXValue, dYValue, bPinDown)
                                    If cRemote.AppCommandDone(bResult, 0) = False Then

                                    End If
                                Case "MoveXYDistance"
                                    bResult = RemoteMoveXYDistance(dXValue, dYValue, bPinDown)
                                    If cRemote.AppCommandDone(bResult, 0) = False Then

                                    End If
                                Case "SetAlign"
                                    bResult = RemoteSetAlign(lLevel)
                                    If cRemote.AppCommandDone(bResult, 0) = False Then

                                    End If
                                Case "ClearAlign"
                                    bResult = RemoteClearAlign()
                                    If cRemote.AppCommandDone(bResult, 0) = False Then

                                    End If
                                ' Ring light and back light levels arrive together in one request
                                ' and are applied in a single helper call.
                                Case "RingLightControl"
                                    bResult = RemoteRingLightControl(lRingLight, lBackLight)
                                    If cRemote.AppCommandDone(bResult, 0) = False Then

                                    End If
                                Case "ClearStop"
                                    bResult = RemoteClearStop()
                                    If cRemote.AppCommandDone(bResult, 0) = False Then

                                    End If
                                Case "DHSetup"
                                    ' DHSetup passes only three supply flags. DH2Setup adds the
                                    ' negative-supply flag and the three close flags, all read
                                    ' from the same request.
                                    bResult = RemoteDHSetup(bSet5V, bSet3V, bSet15V)
                                    If cRemote.AppCommandDone(bResult, 0) = False Then

                                    End If
                                Case "DH2Setup"
                                    bResult = RemoteDH2Setup(bSet5V, bSet3V, bSet15V, bSetNegative15V, bClose5V, bClose3V, bClose15V)
                                    If cRemote.AppCommandDone(bResult, 0) = False Then

                                    End If
                                Case "PinDownCompUp"
                                    If cRemote.AppCommandDone(bResult, 0) = False Then

                                    End If
                                ' Ends the loop exactly as in the RTCASS branch and marks the form
                                ' for closing. No completion reply is sent.
                                Case "CloseWorkstation"
                                    bCloseRTCASS = True
                                    Me.bRemoteActive = False
                                Case "Close" 'sent by cRemote to close remote application
                                    cRemote.AppCommandDone(True, 0)
                                ' Unknown commands, and requests whose settings could not be read,
                                ' are answered with False.
                                Case Else
                                    cRemote.AppCommandDone(False, 0)
                            End Select
                        Else
                            cRemote.AppCommandDone(False, 0)
                        End If
                    End If
                    ' Same polling period and message pumping as in the RTCASS loop.
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(10)
                Loop While Me.bRemoteActive = True
                cRemote.AppInactive()
                cRemote.Disconnect()
                cRemote = Nothing
                Me.bRemoteActive = False
            End If

            ' Clearing the loaded flag makes any later VisibleChanged, including the one raised
            ' while Me.Close hides the form, return at the guard instead of opening a second
            ' session.
            m_bFormLoaded = False
            If bCloseRTCASS = True Then
                Me.Close()
            End If
        Catch ex As Exception
            ' On failure the flag is cleared first so nothing treats the session as live.
            ' AppInactive sits in its own Try so that an error there still lets Disconnect run.
            ' Each channel object is checked separately because a session creates only one of
            ' them.
            DisplayException(ex)
            Me.bRemoteActive = False
            Try
                If cRemoteRTCASS Is Nothing = False Then cRemoteRTCASS.AppInactive()
                If cRemote Is Nothing = False Then cRemote.AppInactive()
            Catch exInactive As Exception
                DisplayException(exInactive)
            End Try
            If cRemoteRTCASS Is Nothing = False Then
                cRemoteRTCASS.Disconnect()
                cRemoteRTCASS = Nothing
            End If
            If cRemote Is Nothing = False Then
                cRemote.Disconnect()
                cRemote = Nothing
            End If
        End Try
    End Sub

    '**************************************************
    '*    Name:          frmDorrovel_SizeChanged
    '*    Called From:
    '*        .Net
    '*    Calls To:
    '*        none
    '*    Description:
    '*        MDI form size changed
    '**************************************************
    Private Sub frmDorrovel_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles Me.SizeChanged
        ' Keeps the command-bar frame as wide as the client area while leaving its height
        ' unchanged.
        Dim FormSize As System.Drawing.Size

        FormSize.Height = AxCommandBarsFrame1.Size.Height
        FormSize.Width = Me.ClientSize.Width
        AxCommandBarsFrame1.Size = FormSize
    End Sub
    ''' <summary>
    ''' Runs an external camera demo tool from the application folder. If no camera is open, the
    ''' tool is simply launched.
    ''' </summary>
    Private Sub mnuToolsMaintenanceSensoray2250_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsMaintenanceSensoray2250.Click
        Try
            If g_Camera Is Nothing Then
                DoShellCmd(Application.StartupPath & "\app-2250-demo.exe")
                Exit Sub
            End If
            ' An open camera, and the second camera if present, are deactivated, closed and
            ' released before the tool is launched. InitCamera then reopens the camera on the
            ' prober's camera panel using hardware options 3 and 33, after DoShellCmd returns.
            g_Camera.Deactivate()
            g_Camera.Close()
            g_Camera = Nothing
            If g_Camera2 Is Nothing = False Then
                g_Camera2.Deactivate()
                g_Camera2.Close()
                g_Camera2 = Nothing
            End If
            DoShellCmd(Application.StartupPath & "\app-2250-demo.exe")
            InitCamera(g_OptHardware(3), ConvertToBoolean(g_OptHardware(33)), m_ProberForm.PanelCamera, False)
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' m_bKeyPressed blocks re-entry, so a key press that arrives while a previous shortcut is
    ''' still running is ignored. The flag is reset after the Try block, so it is cleared even when
    ''' a shortcut throws.
    ''' </summary>
    Private Sub frmDorrovel_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Try
            If m_bKeyPressed = True Then Exit Sub
            m_bKeyPressed = True
            ' While Ctrl is held, KeyChar carries a control character, so its code is compared
            ' with the eCTRL constants. Keys not listed are left unhandled for other controls.
            If (Control.ModifierKeys And Keys.Control) = Keys.Control Then
                Select Case AscW(e.KeyChar) 'Ctrl+ key combination.
                    Case eCTRLA
                        m_TreeForm.SelectAllData()
                        e.Handled = True
                    Case eCTRLB
                        BuildData()
                        e.Handled = True
                    Case eCTRLC
                        m_TreeForm.CopyData()
                        e.Handled = True
                    Case eCTRLD
                        m_TreeForm.DeleteData(False)
                        e.Handled = True
                    Case eCTRLE
                        m_TreeForm.EditData()
                        e.Handled = True
                    Case eCTRLH
                        m_ProberForm.ProberInitHome(True, True)
                        e.Handled = True
                    Case eCTRLI
                        m_TreeForm.InsertData()
                        e.Handled = True
                    Case eCTRLM
                        m_TreeForm.DisplayComponentInstructions()
                        e.Handled = True
                    Case eCTRLN
                        m_TreeForm.AddData()
                        e.Handled = True
                    Case eCTRLO
                        DisplayBoardInstructions()
                        e.Handled = True
                    Case eCTRLP
                        ProberDisableEnable()
                        e.Handled = True
                    Case eCTRLQ
                        m_TreeForm.DisplaySequenceInstructions()
                        e.Handled = True
                    Case eCTRLR
                        RepeatData()
                        e.Handled = True
                    Case eCTRLS
                        ' Ctrl+S and Ctrl+U both select the second signature tab and differ only
                        ' in the tree tab they select: index 1 for Ctrl+S, index 0 for Ctrl+U.
                        m_TreeForm.TabControl.SelectedIndex = 1
                        m_SignatureForm.TabControl.SelectedIndex = 1
                        e.Handled = True
                    Case eCTRLT
                        TrackerDisableEnable()
                        e.Handled = True
                    Case eCTRLU
                        m_TreeForm.TabControl.SelectedIndex = 0
                        m_SignatureForm.TabControl.SelectedIndex = 1
                        e.Handled = True
                    Case eCTRLV
                        m_TreeForm.PasteData()
                        e.Handled = True
                    Case eCTRLX
                        m_TreeForm.CutData()
                        e.Handled = True
                End Select
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
        m_bKeyPressed = False
    End Sub
    ''' <summary>
    ''' Enables or disables the four child forms, the seven top menus and the toolbars in one call.
    ''' Update repaints each form at once, so the change shows even while a long operation holds the
    ''' UI thread.
    ''' </summary>
    Public Sub EnablePanes(ByVal bTree As Boolean, ByVal bSig As Boolean, ByVal bProber As Boolean, ByVal bImage As Boolean, ByVal bMenu As Boolean, ByVal bToolbar As Boolean)
        Dim lChar As Integer

        Try
            m_TreeForm.Enabled = bTree
            m_TreeForm.Update()
            ' Only grids that exist are laid out again, so a tree form whose grids have not been
            ' created yet does not throw here.
            If m_TreeForm.dgSequence Is Nothing = False Then
                m_TreeForm.dgSequence.PerformLayout()
            End If
            If m_TreeForm.dgComponent Is Nothing = False Then
                m_TreeForm.dgComponent.PerformLayout()
            End If
            If m_TreeForm.dgPin Is Nothing = False Then
                m_TreeForm.dgPin.PerformLayout()
            End If
            If m_TreeForm.dgRange Is Nothing = False Then
                m_TreeForm.dgRange.PerformLayout()
            End If
            If m_TreeForm.dgScan Is Nothing = False Then
                m_TreeForm.dgScan.PerformLayout()
            End If
            m_SignatureForm.Enabled = bSig
            m_SignatureForm.Update()
            m_ProberForm.Enabled = bProber
            m_ProberForm.Update()
            m_ImageForm.Enabled = bImage
            m_ImageForm.Update()
            mnuFile.Enabled = bMenu
            mnuHWEdit.Enabled = bMenu
            mnuView.Enabled = bMenu
            mnuActions.Enabled = bMenu
            mnuTools.Enabled = bMenu
            mnuWindow.Enabled = bMenu
            mnuHelp.Enabled = bMenu
            ' The command-bar collection is indexed from 1 to Count. Every bar gets the same
            ' visibility.
            For lChar = 1 To AxCommandBarsFrame1.Count
                AxCommandBarsFrame1.Item(lChar).Visible = bToolbar
            Next
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Reads the current state back in the same order of arguments EnablePanes takes, so a caller
    ''' can save it and restore it later. Menu state comes from mnuFile alone, because EnablePanes
    ''' sets all menus alike. Toolbar state is read from the first bar.
    ''' </summary>
    Public Sub GetEnablePaneStatus(ByRef bTree As Boolean, ByRef bSig As Boolean, ByRef bProber As Boolean, ByRef bImage As Boolean, ByRef bMenu As Boolean, ByRef bToolbar As Boolean)
        bTree = m_TreeForm.Enabled
        bSig = m_SignatureForm.Enabled
        bProber = m_ProberForm.Enabled
        bImage = m_ImageForm.Enabled
        bMenu = mnuFile.Enabled
        If AxCommandBarsFrame1.Count > 1 Then
            bToolbar = AxCommandBarsFrame1.Item(1).Visible
        Else
            bToolbar = False
        End If
    End Sub
    Private Sub mnuSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelectAll.Click
        Try
            m_TreeForm.SelectAllData()
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Selects the prober form's second tab before delegating alignment to it. With no prober form,
    ''' the function returns its default, False.
    ''' </summary>
    Public Function DoAutoAlign(ByVal bMessage As Boolean) As Boolean
        If (Not m_ProberForm Is Nothing) Then
            m_ProberForm.TabControl.SelectedIndex = 1
            DoAutoAlign = m_ProberForm.DoAutoAlign(bMessage)
        End If
    End Function

End Class
