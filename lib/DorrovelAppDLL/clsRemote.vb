' The workstation's side of the remote-control link: it reaches the shared object that the workstation
' registered on its own channel, takes the commands that a client posts and hands back their results.
Namespace DorrovelAppDLL
    Public Class clsRemote
        ''' <summary>
        ''' Proxy to the workstation's shared object; it is Nothing before Connect and after
        ''' Disconnect, and then every App member throws a NullReferenceException.
        ''' </summary>
        Private m_Remote As DorrovelRemote.DorrovelRemote

        'Reach the shared object on this machine's channel (port "" is the default 8000)
        Public Function Connect(ByVal sPort As String) As Boolean
            Try
                If sPort = "" Then sPort = "8000"
                ' Activator.GetObject only builds a proxy without contacting the other end, so a
                ' True result does not prove that anything listens at that URL. The object name
                ' must match the one the client reaches.
                m_Remote = CType(Activator.GetObject(GetType(DorrovelRemote.DorrovelRemote), "tcp://localhost:" & sPort & "/DorrovelInvoke"), DorrovelRemote.DorrovelRemote)
                Return m_Remote IsNot Nothing
            Catch
                Return False
            End Try
        End Function

        Public Function Disconnect() As Boolean
            ' Drops the proxy only; nothing is sent to the other side.
            m_Remote = Nothing
            Return True
        End Function

        Public Sub AppActive()
            ' The client's Send and IsWorkstationActive read this flag and post nothing while it
            ' is False.
            m_Remote.Active = True
        End Sub

        Public Sub AppInactive()
            m_Remote.Active = False
        End Sub

        Public Function AppCommandWating() As Boolean
            Return m_Remote.CommandWaiting
        End Function

        'Take the waiting command and its settings
        Public Function AppGetSettings(ByRef sCommand As String, ByRef sFilename As String, ByRef sSequence As String, ByRef sComponent As String, ByRef sPin As String,
                                       ByRef sApplyToAll As String, ByRef sBaseline As String, ByRef sAllComponents As String, ByRef sOverwrite As String, ByRef sFolder As String,
                                       ByRef lLevel As Integer, ByRef dXValue As Double, ByRef dYValue As Double, ByRef bPinDown As Boolean, ByRef bPinDownAll As Boolean,
                                       ByRef lInclude As Integer, ByRef bSet5V As Boolean, ByRef bSet3V As Boolean, ByRef bSet15V As Boolean, ByRef lRingLight As Integer,
                                       ByRef lBackLight As Integer, ByRef bSetNegative15V As Boolean, ByRef bClose5V As Boolean, ByRef bClose3V As Boolean, ByRef bClose15V As Boolean,
                                       ByRef bNoLoad As Boolean) As Boolean
            Dim o As Object() = Nothing
            ' When nothing is waiting, False is returned and every output keeps the value the
            ' caller passed.
            If Not m_Remote.TakeCommand(sCommand, o) Then Return False
            ' A missing or short settings array is replaced by the default one, so every index
            ' read below exists. The slots carry whatever the client's command put in them;
            ' bNoLoad, for instance, receives the client's component-up flag.
            If o Is Nothing OrElse o.Length <= Setting.NoLoad Then o = NewSettings()
            sFilename = CStr(o(Setting.FileName))
            sSequence = CStr(o(Setting.Sequence))
            sComponent = CStr(o(Setting.Component))
            sPin = CStr(o(Setting.Pin))
            sApplyToAll = CStr(o(Setting.ApplyToAll))
            sBaseline = CStr(o(Setting.Baseline))
            sAllComponents = CStr(o(Setting.AllComponents))
            sOverwrite = CStr(o(Setting.Overwrite))
            sFolder = CStr(o(Setting.Folder))
            lLevel = CInt(o(Setting.Level))
            dXValue = CDbl(o(Setting.XValue))
            dYValue = CDbl(o(Setting.YValue))
            bPinDown = CBool(o(Setting.PinDown))
            bPinDownAll = CBool(o(Setting.PinDownAll))
            lInclude = CInt(o(Setting.Include))
            bSet5V = CBool(o(Setting.Set5V))
            bSet3V = CBool(o(Setting.Set3V))
            bSet15V = CBool(o(Setting.Set15V))
            lRingLight = CInt(o(Setting.RingLight))
            lBackLight = CInt(o(Setting.BackLight))
            bSetNegative15V = CBool(o(Setting.SetNegative15V))
            bClose5V = CBool(o(Setting.Close5V))
            bClose3V = CBool(o(Setting.Close3V))
            bClose15V = CBool(o(Setting.Close15V))
            bNoLoad = CBool(o(Setting.NoLoad))
            Return True
        End Function

        Public Function AppCommandDone(ByVal bResult As Boolean, ByVal lResultCode As Integer) As Boolean
            ' This ends the client's wait in Send, which returns bResult; the client reads
            ' lResultCode into iCode but does not use it.
            m_Remote.CommandDone(bResult, lResultCode)
            Return True
        End Function

        Public Sub AppScan(ByVal lFailed As Integer)
            ' Each result is stored under a name that the client's Result reads back by exactly
            ' the same string. Set results before AppCommandDone, because the client reads them as
            ' soon as its wait ends.
            m_Remote.SetResult("Scan", New Object() {lFailed})
        End Sub

        Public Sub AppPinSignatures(ByVal baSignatures As Byte(), ByVal lRanges As Integer)
            ' The element order, signatures then ranges, matches the client's reads of index 0 and
            ' 1.
            m_Remote.SetResult("PinSignatures", New Object() {baSignatures, lRanges})
        End Sub

        Public Sub AppReferencePinSignatures(ByVal baSignatures As Byte(), ByVal lRanges As Integer)
            ' The client's ScanPin uses only the first element of this result;
            ' GetReferencePinSignatures uses both.
            m_Remote.SetResult("ReferencePinSignatures", New Object() {baSignatures, lRanges})
        End Sub

        Public Sub AppSequences(ByVal sSequences As String)
            m_Remote.SetResult("Sequences", New Object() {sSequences})
        End Sub

        Public Sub AppComponentNets(ByVal sComponentNets As String)
            m_Remote.SetResult("ComponentNets", New Object() {sComponentNets})
        End Sub

        Public Sub AppGetLoadedFile(ByVal sLoadedFile As String)
            m_Remote.SetResult("LoadedFile", New Object() {sLoadedFile})
        End Sub

        Public Sub AppComponentPins(ByVal lPins As Integer)
            m_Remote.SetResult("ComponentPins", New Object() {lPins})
        End Sub

        Public Sub AppNetPin(ByVal lTopPin As Integer, ByVal lBottomPin As Integer)
            ' Top pin first, then bottom pin, as the client's GetNetPin reads them.
            m_Remote.SetResult("NetPin", New Object() {lTopPin, lBottomPin})
        End Sub

        Public Sub AppFailedComponentNets(ByVal sFailedNets As String, ByVal daDeviations As Double(), ByVal daAreas As Double())
            ' The three elements, names, deviations and areas, are read in this order by the
            ' client's GetFailedComponents.
            m_Remote.SetResult("FailedComponentNets", New Object() {sFailedNets, daDeviations, daAreas})
        End Sub

        Public Sub AppPinNames(ByVal sPinNames As String)
            m_Remote.SetResult("PinNames", New Object() {sPinNames})
        End Sub

        Public Sub AppStoredAlignPoint(ByVal dX As Double, ByVal dY As Double)
            ' X then Y, read by the client's GetStoredAlignPoint as index 0 and 1.
            m_Remote.SetResult("StoredAlignPoint", New Object() {dX, dY})
        End Sub

        Public Sub AppExternalPinSignatures(ByVal daLongShortType As Double(), ByVal laBottomSignature As Integer(), ByVal laTopSignature As Integer(), ByVal daDeviceValueToShort As Double(),
                                            ByVal daDeviceValueToLong As Double(), ByVal daDeviceValueToOpen As Double(), ByVal daReferenceValue As Double(), ByVal baWithinLimit As Boolean(),
                                            ByVal daShort As Double(), ByVal daLong As Double(), ByVal daOpen As Double(), ByVal msSignatures As MemoryStream(), ByVal lRanges As Integer)
            ' The thirteen values keep the argument order that the client's ExternalSignatures
            ' unpacks by index, with ranges last at index 12.
            m_Remote.SetResult("ExternalPinSignatures", ExternalSignatures(daLongShortType, laBottomSignature, laTopSignature, daDeviceValueToShort, daDeviceValueToLong, daDeviceValueToOpen,
                                                                          daReferenceValue, baWithinLimit, daShort, daLong, daOpen, msSignatures, lRanges))
        End Sub

        Public Sub AppExternalReferencePinSignatures(ByVal daLongShortType As Double(), ByVal laBottomSignature As Integer(), ByVal laTopSignature As Integer(), ByVal daDeviceValueToShort As Double(),
                                                     ByVal daDeviceValueToLong As Double(), ByVal daDeviceValueToOpen As Double(), ByVal daReferenceValue As Double(), ByVal baWithinLimit As Boolean(),
                                                     ByVal daShort As Double(), ByVal daLong As Double(), ByVal daOpen As Double(), ByVal msSignatures As MemoryStream(), ByVal lRanges As Integer)
            m_Remote.SetResult("ExternalReferencePinSignatures", ExternalSignatures(daLongShortType, laBottomSignature, laTopSignature, daDeviceValueToShort, daDeviceValueToLong, daDeviceValueToOpen,
                                                                                   daReferenceValue, baWithinLimit, daShort, daLong, daOpen, msSignatures, lRanges))
        End Sub

        'The images travel as their bytes: a stream would stay behind on this side of the channel
        Private Function ExternalSignatures(ByVal ParamArray oValues As Object()) As Object()
            ' Index 11 is the stream array, the twelfth argument that both callers pass.
            ' ParamArray builds a fresh array for each call, so replacing that element changes no
            ' caller's variable.
            Dim msImages As MemoryStream() = CType(oValues(11), MemoryStream())
            Dim baImages As Byte()() = Nothing
            If msImages IsNot Nothing Then
                ' The byte array keeps one slot per stream; a Nothing stream leaves its slot
                ' Nothing, and a Nothing stream array leaves the whole element Nothing.
                ReDim baImages(msImages.Length - 1)
                For i As Integer = 0 To msImages.Length - 1
                    ' MemoryStream.ToArray copies the whole content whatever the stream's
                    ' position, and the client builds new streams from these bytes.
                    If msImages(i) IsNot Nothing Then baImages(i) = msImages(i).ToArray()
                Next
            End If
            oValues(11) = baImages
            Return oValues
        End Function
    End Class
End Namespace
