' The workstation's side of the RTCASS remote-control link: the same mailbox as clsRemote, with the
' RTCASS commands' settings (part number, file) and results (test results, file transfer).
Namespace DorrovelAppRTCASS
    Public Class clsRemoteRTCASS
        Private m_Remote As DorrovelRemote.DorrovelRemote
        Private m_sFile As String = ""

        Public Function Connect(ByVal sPort As String) As Boolean
            Try
                If sPort = "" Then sPort = "8000"
                m_Remote = CType(Activator.GetObject(GetType(DorrovelRemoteRTCASS.DorrovelRemoteRTCASS), "tcp://localhost:" & sPort & "/DorrovelInvoke"), DorrovelRemote.DorrovelRemote)
                Return m_Remote IsNot Nothing
            Catch
                Return False
            End Try
        End Function

        Public Function Disconnect() As Boolean
            m_Remote = Nothing
            Return True
        End Function

        Public Sub AppActive()
            m_Remote.Active = True
        End Sub

        Public Sub AppInactive()
            m_Remote.Active = False
        End Sub

        Public Function AppCommandWating() As Boolean
            Return m_Remote.CommandWaiting
        End Function

        'Take the waiting command with its part number and file
        Public Function AppGetSettings(ByRef sCommand As String, ByRef sPartNumber As String, ByRef sFile As String) As Boolean
            Dim o As Object() = Nothing
            If Not m_Remote.TakeCommand(sCommand, o) Then Return False
            sPartNumber = If(o IsNot Nothing AndAlso o.Length > 0, CStr(o(0)), "")
            sFile = If(o IsNot Nothing AndAlso o.Length > 1, CStr(o(1)), "")
            m_sFile = sFile
            Return True
        End Function

        'Code 0 is success
        Public Function AppCommandDone(ByVal lResultCode As Integer, ByVal lValue As Integer) As Boolean
            m_Remote.CommandDone(lResultCode = 0, lResultCode)
            Return True
        End Function

        Public Sub AppGetTestResults(ByVal sFailedNets As String, ByVal daDeviations As Double(), ByVal daAreas As Double())
            m_Remote.SetResult("TestResults", New Object() {sFailedNets, daDeviations, daAreas})
        End Sub

        'Bring the file that the client named into the board file's place
        Public Function AppTransferFile(ByVal sPartNumber As String, ByVal sFilename As String) As Boolean
            Try
                If Not File.Exists(m_sFile) Then Return False
                File.Copy(m_sFile, sFilename, True)
                Return File.Exists(sFilename)
            Catch
                Return False
            End Try
        End Function
    End Class
End Namespace
