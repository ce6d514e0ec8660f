' The client's side of the remote-control link: it reaches the workstation's shared object at
' tcp://<address>:<port>/DorrovelInvoke, posts each command with its settings, waits for the
' workstation to finish it and returns its result.
Public Class clsRemote
    ''' <summary>
    ''' Shared so the TCP client channel is registered once per process; registering a second
    ''' channel of the same name would throw.
    ''' </summary>
    Private Shared s_Channel As System.Runtime.Remoting.Channels.Tcp.TcpClientChannel
    Private m_Remote As DorrovelRemote.DorrovelRemote
    ''' <summary>
    ''' Sent in the NoLoad slot of every command that Send posts.
    ''' </summary>
    Private m_bCompUp As Boolean

    ' How long a command may take before the workstation is taken as not answering (milliseconds)
    Public Property Timeout As Integer = 600000

    Public Function Connect(ByVal sAddress As String, ByVal sPort As String) As Boolean
        Try
            If s_Channel Is Nothing Then
                s_Channel = New System.Runtime.Remoting.Channels.Tcp.TcpClientChannel()
                System.Runtime.Remoting.Channels.ChannelServices.RegisterChannel(s_Channel, False)
            End If
            m_Remote = Nothing
            ' A non-numeric port makes CInt throw, and the Catch then returns False. Clearing
            ' m_Remote first means a failed GetObject leaves no earlier proxy behind.
            m_Remote = CType(Activator.GetObject(GetType(DorrovelRemote.DorrovelRemote), "tcp://" & sAddress & ":" & CInt(sPort) & "/DorrovelInvoke"), DorrovelRemote.DorrovelRemote)
            ' The proxy contacts nothing until it is called: the first call fails where no
            ' workstation listens. The proxy stays, for Start Workstation waits on it for the
            ' workstation it starts.
            If m_Remote.Active Then
            End If
            ' Reached only when reading Active succeeded, so True means the workstation answered,
            ' whether Active was True or False.
            Return True
        Catch
            Return False
        End Try
    End Function

    ' Tell the workstation that this client goes, and let go of it
    Public Function Disconnect() As Boolean
        If m_Remote Is Nothing Then Return False
        ' Close goes through Send, which waits up to Timeout for the workstation to finish it; its
        ' result is not checked.
        If IsWorkstationActive() Then Send("Close")
        m_Remote = Nothing
        Return True
    End Function

    Public Function IsWorkstationActive() As Boolean
        Try
            ' Any remoting failure reads as not active.
            Return m_Remote IsNot Nothing AndAlso m_Remote.Active
        Catch
            Return False
        End Try
    End Function

    ' The workstation ends its command loop without an answer: wait until it is no longer active
    Public Function CloseWorkstation() As Boolean
        If Not IsWorkstationActive() Then Return False
        Try
            ' Posted directly rather than through Send, since no completion comes back. The loop
            ' then polls Active every 50 ms, so with the default Timeout of 600000 it waits up to
            ' ten minutes.
            m_Remote.PostCommand("CloseWorkstation", NewSettings())
        Catch
            Return False
        End Try
        Dim dtEnd As Date = Now.AddMilliseconds(Timeout)
        Do While IsWorkstationActive()
            If Now > dtEnd Then Return False
            Threading.Thread.Sleep(50)
        Loop
        Return True
    End Function

    ' Post a command, wait until the workstation has done it and return its result
    Private Function Send(ByVal sCommand As String, ByVal ParamArray oSettings As Object()) As Boolean
        ' The settings start from the defaults, and oSettings holds (slot index, value) pairs.
        ' Send("ScanPin", Setting.ApplyToAll, "SN1") sets only oAll(ApplyToAll) = "SN1". The bound
        ' Length - 2 skips an odd trailing element, so three elements still make one pair.
        Dim oAll As Object() = NewSettings()
        Dim bResult As Boolean
        Dim iCode As Integer
        Try
            If m_Remote Is Nothing OrElse Not m_Remote.Active Then Return False
            For i As Integer = 0 To oSettings.Length - 2 Step 2
                oAll(CInt(oSettings(i))) = oSettings(i + 1)
            Next
            ' NoLoad is always overwritten with m_bCompUp, so a pair aimed at that slot has no
            ' effect.
            oAll(Setting.NoLoad) = m_bCompUp
            ' The returned id names this command for IsDone and Withdraw.
            Dim lCommand As Long = m_Remote.PostCommand(sCommand, oAll)
            Dim dtEnd As Date = Now.AddMilliseconds(Timeout)
            Do Until m_Remote.IsDone(lCommand, bResult, iCode)
                ' On timeout, or when the workstation stops being active, the command is withdrawn
                ' by its id and the call reports failure.
                If Now > dtEnd OrElse Not m_Remote.Active Then
                    m_Remote.Withdraw(lCommand)
                    Return False
                End If
                Threading.Thread.Sleep(10)
            Loop
            ' Only the workstation's Boolean result is returned; the code in iCode is discarded.
            Return bResult
        Catch
            Return False
        End Try
    End Function

    ' A result of the last command, an empty one where the workstation set none
    Private Function Result(ByVal sName As String, ByVal iValues As Integer) As Object()
        Dim oValues As Object() = Nothing
        Try
            ' A remoting failure is swallowed here and treated like a missing result.
            oValues = m_Remote.GetResult(sName)
        Catch
        End Try
        ' A missing result becomes an array of iValues Nothing entries, so callers can index it
        ' without throwing. CInt of those entries gives 0, and array casts give Nothing.
        If oValues Is Nothing Then ReDim oValues(iValues - 1)
        Return oValues
    End Function

    Public Function OpenFile(ByVal sFilePath As String) As Boolean
        Return Send("OpenFile", Setting.FileName, sFilePath)
    End Function

    Public Function GetFileLoaded(ByRef sFilePath As String) As Boolean
        Dim bResult As Boolean = Send("GetLoadedFile")
        ' The output is filled from the result even when Send failed, so check the Boolean before
        ' trusting it.
        sFilePath = CStr(Result("LoadedFile", 1)(0))
        Return bResult
    End Function

    Public Function GetSequences(ByRef sSequences As String) As Boolean
        Dim bResult As Boolean = Send("GetSequences")
        sSequences = CStr(Result("Sequences", 1)(0))
        Return bResult
    End Function

    Public Function SelectSequence(ByVal sSequence As String) As Boolean
        Return Send("SelectSequence", Setting.Sequence, sSequence)
    End Function

    Public Function GetComponents(ByRef sComponents As String) As Boolean
        Dim bResult As Boolean = Send("GetComponents")
        sComponents = CStr(Result("ComponentNets", 1)(0))
        Return bResult
    End Function

    Public Function SelectComponentNet(ByVal sComponent As String) As Boolean
        Return Send("SelectComponentNet", Setting.Component, sComponent)
    End Function

    Public Function GetComponentPins(ByRef iNumberOfPins As Integer) As Boolean
        Dim bResult As Boolean = Send("GetComponentPins")
        iNumberOfPins = CInt(Result("ComponentPins", 1)(0))
        Return bResult
    End Function

    Public Function GetPinNames(ByRef sPinNames As String) As Boolean
        Dim bResult As Boolean = Send("GetPinNames")
        sPinNames = CStr(Result("PinNames", 1)(0))
        Return bResult
    End Function

    Public Function SelectPin(ByVal sPin As String) As Boolean
        Return Send("SelectPin", Setting.Pin, sPin)
    End Function

    Public Function GetNetPin(ByRef iTopPin As Integer, ByRef iBottomPin As Integer) As Boolean
        Dim bResult As Boolean = Send("GetNetPin")
        Dim oValues As Object() = Result("NetPin", 2)
        iTopPin = CInt(oValues(0))
        iBottomPin = CInt(oValues(1))
        Return bResult
    End Function

    Public Function GetFailedComponents(ByRef sComponents As String, ByRef daDeviations As Double(), ByRef daAreas As Double()) As Boolean
        Dim bResult As Boolean = Send("GetFailedComponents")
        Dim oValues As Object() = Result("FailedComponentNets", 3)
        sComponents = CStr(oValues(0))
        daDeviations = CType(oValues(1), Double())
        daAreas = CType(oValues(2), Double())
        Return bResult
    End Function

    Public Function ScanSequence(ByVal sSerialNumber As String, ByVal sOperator As String, ByRef iFailed As Integer) As Boolean
        ' Slots are reused by position: ApplyToAll carries the serial number and Baseline the
        ' operator.
        Dim bResult As Boolean = Send("ScanSequence", Setting.ApplyToAll, sSerialNumber, Setting.Baseline, sOperator)
        iFailed = CInt(Result("Scan", 1)(0))
        Return bResult
    End Function

    Public Function ScanComponent(ByVal sSerialNumber As String, ByVal sOperator As String, ByRef iFailed As Integer) As Boolean
        Dim bResult As Boolean = Send("ScanComponent", Setting.ApplyToAll, sSerialNumber, Setting.Baseline, sOperator)
        iFailed = CInt(Result("Scan", 1)(0))
        Return bResult
    End Function

    Public Function ScanList(ByVal sSerialNumber As String, ByVal sOperator As String, ByVal sListPath As String, ByRef iFailed As Integer) As Boolean
        ' The list path travels in the AllComponents slot.
        Dim bResult As Boolean = Send("ScanList", Setting.ApplyToAll, sSerialNumber, Setting.Baseline, sOperator, Setting.AllComponents, sListPath)
        iFailed = CInt(Result("Scan", 1)(0))
        Return bResult
    End Function

    Public Function ScanPin(ByVal sSerialNumber As String, ByRef iFailed As Integer, ByRef baSignatures As Byte(), ByRef iRanges As Integer, ByRef baReferenceSignatures As Byte()) As Boolean
        Dim bResult As Boolean = Send("ScanPin", Setting.ApplyToAll, sSerialNumber)
        ' One ScanPin command yields three named results, all read after the single Send.
        iFailed = CInt(Result("Scan", 1)(0))
        Dim oValues As Object() = Result("PinSignatures", 2)
        baSignatures = CType(oValues(0), Byte())
        iRanges = CInt(oValues(1))
        baReferenceSignatures = CType(Result("ReferencePinSignatures", 2)(0), Byte())
        Return bResult
    End Function

    Public Function GetPinSignatures(ByRef baSignatures As Byte(), ByRef iRanges As Integer) As Boolean
        Dim bResult As Boolean = Send("GetPinSignatures")
        Dim oValues As Object() = Result("PinSignatures", 2)
        baSignatures = CType(oValues(0), Byte())
        iRanges = CInt(oValues(1))
        Return bResult
    End Function

    Public Function GetReferencePinSignatures(ByRef baSignatures As Byte(), ByRef iRanges As Integer) As Boolean
        Dim bResult As Boolean = Send("GetReferencePinSignatures")
        Dim oValues As Object() = Result("ReferencePinSignatures", 2)
        baSignatures = CType(oValues(0), Byte())
        iRanges = CInt(oValues(1))
        Return bResult
    End Function

    Public Function GetExternalPinSignatures(ByRef daWaveforms As Double(), ByRef iaXSizes As Integer(), ByRef iaYSizes As Integer(), ByRef daXMins As Double(), ByRef daXMaxs As Double(),
                                             ByRef daYMins As Double(), ByRef daYMaxs As Double(), ByRef baOvertimes As Boolean(), ByRef daReadings As Double(), ByRef daReadings2 As Double(),
                                             ByRef daReadings3 As Double(), ByRef msaImages As MemoryStream(), ByRef iRanges As Integer) As Boolean
        Dim bResult As Boolean = Send("GetExternalPinSignatures")
        ' Asks for 13 values by default, so a missing result unpacks into Nothing arrays and zero
        ' ranges.
        ExternalSignatures(Result("ExternalPinSignatures", 13), daWaveforms, iaXSizes, iaYSizes, daXMins, daXMaxs, daYMins, daYMaxs, baOvertimes, daReadings, daReadings2, daReadings3, msaImages, iRanges)
        Return bResult
    End Function

    Public Function GetExternalReferencePinSignatures(ByRef daWaveforms As Double(), ByRef iaXSizes As Integer(), ByRef iaYSizes As Integer(), ByRef daXMins As Double(), ByRef daXMaxs As Double(),
                                                      ByRef daYMins As Double(), ByRef daYMaxs As Double(), ByRef baOvertimes As Boolean(), ByRef daReadings As Double(), ByRef daReadings2 As Double(),
                                                      ByRef daReadings3 As Double(), ByRef msaImages As MemoryStream(), ByRef iRanges As Integer) As Boolean
        Dim bResult As Boolean = Send("GetExternalReferencePinSignatures")
        ExternalSignatures(Result("ExternalReferencePinSignatures", 13), daWaveforms, iaXSizes, iaYSizes, daXMins, daXMaxs, daYMins, daYMaxs, baOvertimes, daReadings, daReadings2, daReadings3, msaImages, iRanges)
        Return bResult
    End Function

    ' The workstation sends the images as their bytes
    Private Sub ExternalSignatures(ByVal oValues As Object(), ByRef daWaveforms As Double(), ByRef iaXSizes As Integer(), ByRef iaYSizes As Integer(), ByRef daXMins As Double(), ByRef daXMaxs As Double(),
                                   ByRef daYMins As Double(), ByRef daYMaxs As Double(), ByRef baOvertimes As Boolean(), ByRef daReadings As Double(), ByRef daReadings2 As Double(),
                                   ByRef daReadings3 As Double(), ByRef msaImages As MemoryStream(), ByRef iRanges As Integer)
        daWaveforms = CType(oValues(0), Double())
        iaXSizes = CType(oValues(1), Integer())
        iaYSizes = CType(oValues(2), Integer())
        daXMins = CType(oValues(3), Double())
        daXMaxs = CType(oValues(4), Double())
        daYMins = CType(oValues(5), Double())
        daYMaxs = CType(oValues(6), Double())
        baOvertimes = CType(oValues(7), Boolean())
        daReadings = CType(oValues(8), Double())
        daReadings2 = CType(oValues(9), Double())
        daReadings3 = CType(oValues(10), Double())
        ' The workstation sends the images as an array of byte arrays, index 11, which is rebuilt
        ' here into one MemoryStream per image.
        Dim baImages As Byte()() = CType(oValues(11), Byte()())
        msaImages = Nothing
        If baImages IsNot Nothing Then
            ReDim msaImages(baImages.Length - 1)
            For i As Integer = 0 To baImages.Length - 1
                ' A Nothing entry stays Nothing, and each stream wraps its byte array positioned
                ' at the start.
                If baImages(i) IsNot Nothing Then msaImages(i) = New MemoryStream(baImages(i))
            Next
        End If
        iRanges = CInt(oValues(12))
    End Sub

    Public Function ProberInitHome() As Boolean
        Return Send("ProberInitHome")
    End Function

    Public Function ProberZHome() As Boolean
        Return Send("ProberZHome")
    End Function

    Public Function ProberMoveHome() As Boolean
        Return Send("ProberMoveHome")
    End Function

    Public Function ProberPinDown() As Boolean
        Return Send("ProberPinDown")
    End Function

    Public Function DHPinDown(ByVal bZ1 As Boolean, ByVal bZ2 As Boolean) As Boolean
        ' PinDown carries the Z1 flag and PinDownAll the Z2 flag.
        Return Send("DHPinDown", Setting.PinDown, bZ1, Setting.PinDownAll, bZ2)
    End Function

    ' Later pin-down commands leave the component up (no load) while this is set
    Public Function PinDownCompUp(ByVal bCompUp As Boolean) As Boolean
        ' The flag is set before Send, so this command itself already carries the new value in
        ' NoLoad.
        m_bCompUp = bCompUp
        Return Send("PinDownCompUp")
    End Function

    Public Function ProberAlign() As Boolean
        Return Send("ProberAlign")
    End Function

    Public Function GetAligned() As Boolean
        Return Send("GetAligned")
    End Function

    Public Function SetAlign(ByVal iPoint As Integer) As Boolean
        ' The point number travels in the Level slot.
        Return Send("SetAlign", Setting.Level, iPoint)
    End Function

    Public Function ClearAlign() As Boolean
        Return Send("ClearAlign")
    End Function

    Public Function GetStoredAlignPoint(ByVal iPoint As Integer, ByRef dX As Double, ByRef dY As Double, ByVal sImageFilePath As String) As Boolean
        ' The Level slot carries the point number and the Overwrite slot the image path; the
        ' coordinates come back as X then Y.
        Dim bResult As Boolean = Send("GetStoredAlignPoint", Setting.Level, iPoint, Setting.Overwrite, sImageFilePath)
        Dim oValues As Object() = Result("StoredAlignPoint", 2)
        dX = CDbl(oValues(0))
        dY = CDbl(oValues(1))
        Return bResult
    End Function

    Public Function MoveXYPoint(ByVal dX As Double, ByVal dY As Double, ByVal bZ1 As Boolean) As Boolean
        ' The slots match MoveXYDistance; only the command name tells an absolute point from a
        ' relative move.
        Return Send("MoveXYPoint", Setting.XValue, dX, Setting.YValue, dY, Setting.PinDown, bZ1)
    End Function

    Public Function MoveXYDistance(ByVal dX As Double, ByVal dY As Double, ByVal bZ1 As Boolean) As Boolean
        Return Send("MoveXYDistance", Setting.XValue, dX, Setting.YValue, dY, Setting.PinDown, bZ1)
    End Function

    Public Function CameraPicture(ByVal sFilePath As String, ByVal sFileType As String, ByVal iCameraNumber As Integer) As Boolean
        ' Overwrite carries the path, Folder the file type and Include the camera number.
        Return Send("CameraPicture", Setting.Overwrite, sFilePath, Setting.Folder, sFileType, Setting.Include, iCameraNumber)
    End Function

    Public Function CurrentCameraPicture(ByVal sFilePath As String, ByVal sFileType As String, ByVal iCameraNumber As Integer) As Boolean
        Return Send("CurrentCameraPicture", Setting.Overwrite, sFilePath, Setting.Folder, sFileType, Setting.Include, iCameraNumber)
    End Function

    Public Function RingLightControl(ByVal iZ1Ring As Integer, ByVal iZ2Ring As Integer) As Boolean
        ' RingLight carries the Z1 ring value and BackLight the Z2 ring value.
        Return Send("RingLightControl", Setting.RingLight, iZ1Ring, Setting.BackLight, iZ2Ring)
    End Function

    Public Function ClearStop() As Boolean
        Return Send("ClearStop")
    End Function

    Public Function DHSetup(ByVal bInternalTracker As Boolean, ByVal bChannelA As Boolean, ByVal bZ1Signal As Boolean) As Boolean
        ' The three flags ride in the Set5V, Set3V and Set15V slots whatever those names say.
        Return Send("DHSetup", Setting.Set5V, bInternalTracker, Setting.Set3V, bChannelA, Setting.Set15V, bZ1Signal)
    End Function

    Public Function DH2Setup(ByVal bInternalTracker As Boolean, ByVal bChannelA As Boolean, ByVal bZ1Signal As Boolean, ByVal bUsePulse As Boolean,
                             ByVal bZ1Pulse As Boolean, ByVal bDMM As Boolean, ByVal bOscilloscope As Boolean) As Boolean
        ' The seven flags fill the four set slots and the three close slots in argument order.
        Return Send("DH2Setup", Setting.Set5V, bInternalTracker, Setting.Set3V, bChannelA, Setting.Set15V, bZ1Signal, Setting.SetNegative15V, bUsePulse,
                    Setting.Close5V, bZ1Pulse, Setting.Close3V, bDMM, Setting.Close15V, bOscilloscope)
    End Function
End Class
