' Exposes the form's prober operations to a remote client. The pin-down calls pick Z depths from
' the current pin, component and sequence rows, then run one combined move. The homing calls
' reapply correction steps and accuracy from tab-separated hardware defaults. The query calls read
' the loaded file, pins and failed components, and the camera calls save captures to disk.
' RemoteCreateServer registers a TCP remoting channel and a singleton service type under the name
' DorrovelInvoke. The homing calls set m_RemoteComponentChange, and the next pin-down clears it
' after ignoring the component Z for that one move. Each call returns False on a failed step and
' shows exceptions through DisplayException instead of rethrowing.
Imports System
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.IO
Imports System.Threading
Imports DorrovelAlign
Imports TaltaRio
Imports DorrovelCamera
Imports TrackerClass
Imports StimulusControl
Imports DorrovelExternal
Imports Microsoft.VisualBasic
Imports System.Collections.Generic
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraRichEdit
Imports VideoGrabberNET40

Partial Public Class frmDorrovel
    Inherits System.Windows.Forms.Form

    Private Const TBC_NEW As Integer = 100

#Region " Remote Prober Calls "

    'Remote Calls 
    'Call this function to do a pin down.  
    'If bCompUp = true, Components get moved back up before moving between pins
    'To avoid component mis-placement problems.
    Public Function RemoteProberPinDown(ByVal bCompUp As Boolean) As Boolean
        ' bRet holds the result of the single combined move, and every early exit before it
        ' returns False without any motion.
        Dim bRet As Boolean
        Dim drPin As DataRow = Nothing
        Dim drComp As DataRow = Nothing
        Dim drSeq As DataRow = Nothing
        ' bPinMove starts True and is cleared whenever a sequence or component Z-up height is put
        ' in dZComp; if neither applies, dZComp stays 0 and bPinMove stays True.
        Dim bPinMove As Boolean = True
        Dim dZ1 As Double
        Dim dZ2 As Double
        Dim dZComp As Double

        Try
            'Make Sure Pin is aligned
            If Not Me.RemoteGetAligned() Then
                Return False
            End If
            If g_Pin Is Nothing Then
                Return False
            End If
            'get the current pin row in the datagrid
            g_Pin.GetCurrentDataRow(drPin)
            If drPin Is Nothing Then
                Return False
            End If
            ' Image pins take the sequence ZUp height for both probes. Otherwise each probe takes
            ' its own Z1Z or Z2Z depth, with 0 meaning fall back to the sequence ZDown height.
            ' Example: Z1Z=0 and Z2Z=1.5 give dZ1=ZDown and dZ2=1.5.
            If ConvertToBoolean(drPin("GetImage")) Then
                dZ1 = ConvertToDouble(Me.m_SignatureForm.GetSequenceZUpDown("ZUp"))
                dZ2 = ConvertToDouble(Me.m_SignatureForm.GetSequenceZUpDown("ZUp"))
            Else
                If ConvertToDouble(drPin("Z1Z")) = 0 Then
                    dZ1 = ConvertToDouble(Me.m_SignatureForm.GetSequenceZUpDown("ZDown"))
                Else
                    dZ1 = ConvertToDouble(drPin("Z1Z"))
                End If
                If ConvertToDouble(drPin("Z2Z")) = 0 Then
                    dZ2 = ConvertToDouble(Me.m_SignatureForm.GetSequenceZUpDown("ZDown"))
                Else
                    dZ2 = ConvertToDouble(drPin("Z2Z"))
                End If
            End If

            'get the Current Component row for CorrectionSteps
            g_Component.GetCurrentDataRow(drComp)
            ' CorrectionSteps comes from the current component row; with no component row, 0 is
            ' passed to the move.
            Dim iCorrectionSteps As Integer
            If Not drComp Is Nothing Then
                iCorrectionSteps = ConvertToInteger(drComp("CorrectionSteps"))
            Else
                iCorrectionSteps = 0
            End If

            ' Only dZ1 is checked here, so a zero first-probe depth aborts before any move even
            ' when dZ2 is non-zero.
            If dZ1 = 0 Then
                Return False
            End If

            'Check for seperate ZHome for Up and DOwm
            g_Sequence.GetCurrentDataRow(drSeq)
            ' When the sequence does not use ZHomeComp, the side's own Z-up height is used
            ' instead: Side "Top" selects TopZUp, and any other value, including empty, selects
            ' BottomZUp.
            If Not drSeq Is Nothing Then
                If Not ConvertToBoolean(drSeq("ZHomeComp")) Then
                    bPinMove = False
                    If ConvertToString(drSeq("Side")) = "Top" Then
                        dZComp = ConvertToDouble(drSeq("TopZUp"))
                    Else
                        dZComp = ConvertToDouble(drSeq("BottomZUp"))
                    End If
                End If
            End If

            'Check to see if Component Up
            If Not m_RemoteComponentChange Then
                If bCompUp Then
                    If Not drComp Is Nothing Then
                        If ConvertToDouble(drComp("Z")) <> 0 Then
                            bPinMove = False
                            dZComp = ConvertToDouble(drComp("Z"))
                        End If
                    End If
                End If
            End If

            ' The component and sequence rows are dropped before the move, but drPin is kept
            ' because the call below reads its X/Y columns.
            drComp = Nothing
            drSeq = Nothing

            ' dZComp is passed twice, once for each probe, followed by the two XY targets and the
            ' two pin-down depths; the pin's GetImage flag is forwarded as the last argument.
            bRet = g_Dorrovel.DoScanPinZZXYXYZZMove(bPinMove, dZComp, dZComp, _
            ConvertToDouble(drPin("Z1X")), ConvertToDouble(drPin("Z1Y")), ConvertToDouble(drPin("Z2X")), _
            ConvertToDouble(drPin("Z2Y")), dZ1, dZ2, iCorrectionSteps, True, True, _
            ConvertToBoolean(drPin("GetImage")))

            ' The flag is cleared whatever the move returned, so the override covers only the
            ' first pin-down after a home.
            If m_RemoteComponentChange Then
                m_RemoteComponentChange = False
            End If

            Return bRet
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function
    'Call this function to do a pin down.  
    'If bCompUp = true, Components get moved back up before moving between pins
    'To avoid component mis-placement problems.
    Public Function RemoteDHPinDown(ByVal bZ1 As Boolean, ByVal bZ2 As Boolean, ByVal bCompUp As Boolean) As Boolean
        Dim bRet As Boolean
        Dim drPin As DataRow = Nothing
        Dim drComp As DataRow = Nothing
        Dim drSeq As DataRow = Nothing
        Dim dZ1 As Double = 0
        Dim dZ2 As Double = 0
        Dim bPinMove As Boolean = True
        Dim dZComp As Double

        Try
            'Make Sure Pin is aligned
            If Not Me.RemoteGetAligned() Then
                Return False
            End If
            If g_Pin Is Nothing Then
                Return False
            End If
            'get the current pin row in the datagrid
            g_Pin.GetCurrentDataRow(drPin)
            If drPin Is Nothing Then
                Return False
            End If
            If ConvertToBoolean(drPin("GetImage")) Then
                dZ1 = ConvertToDouble(Me.m_SignatureForm.GetSequenceZUpDown("ZUp"))
                dZ2 = ConvertToDouble(Me.m_SignatureForm.GetSequenceZUpDown("ZUp"))
            Else
                ' bZ1 and bZ2 pick which probes go down. A selected probe gets its Z1Z or Z2Z
                ' depth, or ZDown when that is 0, while an unselected probe is held at the
                ' sequence ZUp height. Example: bZ1=True, bZ2=False and Z1Z=2 give dZ1=2 and
                ' dZ2=ZUp.
                If bZ1 Then
                    If ConvertToDouble(drPin("Z1Z")) = 0 Then
                        dZ1 = ConvertToDouble(Me.m_SignatureForm.GetSequenceZUpDown("ZDown"))
                    Else
                        dZ1 = ConvertToDouble(drPin("Z1Z"))
                    End If
                Else
                    dZ1 = ConvertToDouble(Me.m_SignatureForm.GetSequenceZUpDown("ZUp"))
                End If
                If bZ2 Then
                    If ConvertToDouble(drPin("Z2Z")) = 0 Then
                        dZ2 = ConvertToDouble(Me.m_SignatureForm.GetSequenceZUpDown("ZDown"))
                    Else
                        dZ2 = ConvertToDouble(drPin("Z2Z"))
                    End If
                Else
                    dZ2 = ConvertToDouble(Me.m_SignatureForm.GetSequenceZUpDown("ZUp"))
                End If
            End If

            'get the Current Component row for CorrectionSteps
            g_Component.GetCurrentDataRow(drComp)
            Dim iCorrectionSteps As Integer
            If Not drComp Is Nothing Then
                iCorrectionSteps = ConvertToInteger(drComp("CorrectionSteps"))
            Else
                iCorrectionSteps = 0
            End If

            ' Unlike RemoteProberPinDown, the move goes ahead if either depth is non-zero and
            ' aborts only when both are 0.
            If dZ1 = 0 And dZ2 = 0 Then
                Return False
            End If

            'Check for seperate ZHome for Up and DOwm
            g_Sequence.GetCurrentDataRow(drSeq)
            If Not drSeq Is Nothing Then
                If Not ConvertToBoolean(drSeq("ZHomeComp")) Then
                    bPinMove = False
                    ' The test here is on "Bottom", so a Side value that is neither "Top" nor
                    ' "Bottom" selects TopZUp, the reverse of RemoteProberPinDown.
                    If ConvertToString(drSeq("Side")) = "Bottom" Then
                        dZComp = ConvertToDouble(drSeq("BottomZUp"))
                    Else
                        dZComp = ConvertToDouble(drSeq("TopZUp"))
                    End If
                End If
            End If

            'Check to see if Component Up
            If Not m_RemoteComponentChange Then
                If bCompUp Then
                    If Not drComp Is Nothing Then
                        If ConvertToDouble(drComp("Z")) <> 0 Then
                            bPinMove = False
                            dZComp = ConvertToDouble(drComp("Z"))
                        End If
                    End If
                End If
            End If

            drComp = Nothing
            drSeq = Nothing

            bRet = g_Dorrovel.DoScanPinZZXYXYZZMove(bPinMove, dZComp, dZComp, _
            ConvertToDouble(drPin("Z1X")), ConvertToDouble(drPin("Z1Y")), ConvertToDouble(drPin("Z2X")), _
            ConvertToDouble(drPin("Z2Y")), dZ1, dZ2, iCorrectionSteps, True, True, _
            ConvertToBoolean(drPin("GetImage")))

            If m_RemoteComponentChange Then
                m_RemoteComponentChange = False
            End If

            Return bRet
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function
    'Home the Dorrovel ZAxis
    Public Function RemoteProberZHome() As Boolean
        Dim MError As Prober.ProberError
        Try
            ' InitZHome returns a ProberError where 0 means success; any other code is shown as
            ' its message and turns into False.
            MError = g_Prober.InitZHome
            If MError <> 0 Then
                DisplayMessage(g_Prober.ErrorMessage(MError), MsgBoxStyle.Information, "Remote Prober Z Home", True)
                Return False
            End If
            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function
    'home the Prober
    Public Function RemoteProberInitHome() As Boolean
        Dim MError As Prober.ProberError

        Try
            If g_Prober IsNot Nothing Then
                Dim sHardwareDefaults As String()
                ' Hardware defaults arrive as one tab-separated string, and fields 7, 22, 25 and
                ' 26 are read below. A string with fewer than 27 fields throws
                ' IndexOutOfRangeException, which the Catch shows before returning False.
                sHardwareDefaults = Split(g_Defaults.GetHardwareDefaults, vbTab, , CompareMethod.Binary)

                ' Alignment is cleared, and m_RemoteComponentChange is set so the next pin-down
                ' ignores the component Z.
                Call ClearAlignment()
                m_RemoteComponentChange = True

                'No Force to Init home if using the Alignment Command
                MError = g_Prober.InitXYHome

                If MError <> 0 Then
                    DisplayMessage(g_Prober.ErrorMessage(MError), MsgBoxStyle.Information, "Remote Prober Init Home InitXYHome()", True)
                    Return False
                End If

                'Set the Correction Steps
                MError = g_Prober.SetCorrectionSteps(ConvertToInteger(sHardwareDefaults(7)), ConvertToInteger(sHardwareDefaults(7)), _
                ConvertToInteger(sHardwareDefaults(22)))
                ' Field 7 is passed for the first two correction-step arguments and field 22 for
                ' the third; a non-zero result aborts before accuracy is set.
                If MError <> 0 Then
                    DisplayMessage(g_Prober.ErrorMessage(MError), MsgBoxStyle.Information, "Remote Prober Init Home SetCorrectionSteps()", True)
                    Return False
                End If
                ' SetAccuracy returns a Boolean rather than an error code, so a failure is shown
                ' with the generic Hardware error message.
                If Not g_Prober.SetAccuracy(ConvertToInteger(sHardwareDefaults(25)), ConvertToInteger(sHardwareDefaults(26))) Then
                    DisplayMessage(g_Prober.ErrorMessage(TaltaRio.Prober.ProberError.Hardware), MsgBoxStyle.Information, "Remote Prober Init Home Set Accuracy()", True)
                    Return False
                End If
            Else
                ' Without a prober object nothing is homed, and the call returns False with no
                ' message.
                Return False
            End If
            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Homes through the prober form's ProberInitHome instead of InitXYHome, then reapplies the
    ''' same correction steps and accuracy. Unlike RemoteProberInitHome, it does not call
    ''' ClearAlignment.
    ''' </summary>
    Public Function RemoteProberMoveHome() As Boolean
        Dim MError As Prober.ProberError
        Try
            If g_Prober IsNot Nothing Then
                Dim sHardwareDefaults As String()
                sHardwareDefaults = Split(g_Defaults.GetHardwareDefaults, vbTab, , CompareMethod.Binary)

                m_RemoteComponentChange = True

                ' A False from ProberInitHome returns at once, with no message from this method,
                ' before the correction steps are applied.
                If Not m_ProberForm.ProberInitHome(False, False) Then
                    Return False
                End If

                'Set the Correction Steps
                MError = g_Prober.SetCorrectionSteps(ConvertToInteger(sHardwareDefaults(7)), ConvertToInteger(sHardwareDefaults(7)), _
                ConvertToInteger(sHardwareDefaults(22)))
                If MError <> 0 Then
                    DisplayMessage(g_Prober.ErrorMessage(MError), MsgBoxStyle.Information, "Remote Prober Move Home SetCorrectionSteps()", True)
                    Return False
                End If
                If Not g_Prober.SetAccuracy(ConvertToInteger(sHardwareDefaults(25)), ConvertToInteger(sHardwareDefaults(26))) Then
                    DisplayMessage(g_Prober.ErrorMessage(TaltaRio.Prober.ProberError.Hardware), MsgBoxStyle.Information, "Remote Prober Move Home SetAccuracy()", True)
                    Return False
                End If
            Else
                Return False
            End If
            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function
    'get if a Component is aligned
    Public Function RemoteGetAligned() As Boolean
        Try
            ' Any exception while reading SequenceIsAligned, such as one from an unset
            ' m_ProberForm, is shown and reported as not aligned.
            Return m_ProberForm.SequenceIsAligned
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function
    'Get Loaded File Path
    Public Function RemoteGetLoadedFile(ByRef sFilePath As String) As Boolean
        Try
            sFilePath = m_dbName
            ' sFilePath is always set to m_dbName, even when the result is False. Visual Basic
            ' compares Nothing as equal to "", so both an empty and a Nothing name return False.
            If sFilePath <> "" Then
                Return True
            End If
            Return False
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function
    'Get the Component Pins
    Public Function RemoteGetComponentPins(ByRef iNumberOfPins As Integer) As Boolean
        Try
            ' The count comes back through the ByRef argument from GetNumberOfPins; this wrapper
            ' only adds exception handling.
            Return Me.GetNumberOfPins(iNumberOfPins)
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function
    'Get the Net PIn numbers
    Public Function RemoteGetNetPin(ByRef iTopPin As Integer, ByRef iBottomPin As Integer) As Boolean
        Try
            Return Me.GetNetPin(iTopPin, iBottomPin)
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function
    'Get the Failed Components
    Public Function RemoteGetFailedComponents(ByRef sFailedComponents As String, ByRef daDeviations As Double(), ByRef daAreas As Double()) As Boolean
        Try
            ' The failed component names, deviations and areas are all filled by
            ' GetFailedComponents through the ByRef arguments.
            Return Me.GetFailedComponents(sFailedComponents, daDeviations, daAreas)
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function
    'Gey the PinNames
    Public Function RemoteGetPinNames(ByRef sPinNames As String) As Boolean
        Try
            Return Me.GetPinNames(sPinNames)
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function
    'Read the Camera for a new Picture
    Public Function RemoteCameraPicture(ByVal Filepath As String, ByVal FileType As String, ByVal iCameraNumber As Integer) As Boolean
        Dim iFrames As Integer
        Dim bmpImage As Bitmap = Nothing
        Dim drPin As DataRow = Nothing
        Dim imgFormat As Imaging.ImageFormat
        Try
            'GoTo New Pin
            g_Pin.GetCurrentDataRow(drPin)
            If drPin Is Nothing Then
                Return False
            End If
            'Z HOME
            If g_Prober.InitZHome <> 0 Then
                Return False
            End If
            'Goto Pin XY
            If Not g_Dorrovel.DoScanPinXYMove(ConvertToDouble(drPin("Z1X")), ConvertToDouble(drPin("Z1Y")), True) Then
                Return False
            End If
            drPin = Nothing
            ' Camera numbers from the client are 1-based while the prober form takes a 0-based
            ' index, so camera 1 becomes index 0.
            Me.m_ProberForm.GetCameraImage(bmpImage, iFrames, iCameraNumber - 1, False)
            If bmpImage Is Nothing Then
                Return False
            End If

            'Set Images format
            Select Case FileType
                Case "BMP"
                    imgFormat = Imaging.ImageFormat.Bmp
                Case "JPEG"
                    imgFormat = System.Drawing.Imaging.ImageFormat.Jpeg
                Case "PNG"
                    imgFormat = System.Drawing.Imaging.ImageFormat.Png
                Case Else
                    imgFormat = Imaging.ImageFormat.Bmp
            End Select

            ' A save failure, such as a bad path, returns False without a message, and the Finally
            ' block disposes the bitmap on both paths.
            Try
                'Save the Image
                bmpImage.Save(Filepath, imgFormat)
            Catch
                Return False
            Finally
                bmpImage.Dispose()
            End Try
            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function
    'Read the Camera for a new Picture
    Public Function RemoteCurrentCameraPicture(ByVal Filepath As String, ByVal FileType As String, ByVal iCameraNumber As Integer) As Boolean
        Dim iFrames As Integer
        Dim bmpImage As Bitmap = Nothing
        Dim imgFormat As Imaging.ImageFormat

        Try
            If Me.m_ProberForm Is Nothing Then
                Return False
            End If

            ' The first capture is disposed unused. After a pause of 100 ms for camera 1, or 1000
            ' ms for any other camera, a second capture is the one saved. No motion is made, so
            ' the image shows the prober's current position.
            Me.m_ProberForm.GetCameraImage(bmpImage, iFrames, iCameraNumber - 1, False)

            If bmpImage IsNot Nothing Then
                bmpImage.Dispose()
            End If

            If iCameraNumber = 1 Then
                Thread.Sleep(100)
            Else
                Thread.Sleep(1000)
            End If

            Me.m_ProberForm.GetCameraImage(bmpImage, iFrames, iCameraNumber - 1, False)
            ' Only the second capture decides success; a missing first capture is not treated as
            ' an error.
            If bmpImage Is Nothing Then
                Return False
            End If

            'Set Images format
            Select Case FileType
                Case "BMP"
                    imgFormat = Imaging.ImageFormat.Bmp
                Case "JPEG"
                    imgFormat = System.Drawing.Imaging.ImageFormat.Jpeg
                Case "PNG"
                    imgFormat = System.Drawing.Imaging.ImageFormat.Png
                Case Else
                    imgFormat = Imaging.ImageFormat.Bmp
            End Select

            Try
                'Save the Image
                bmpImage.Save(Filepath, imgFormat)
            Catch
                Return False
            Finally
                bmpImage.Dispose()
            End Try
            Return True
        Catch ex As Exception
            DisplayException(ex)
        End Try
        Return False
    End Function
    'Create the Remoting Server
    Public Sub RemoteCreateServer()
        Try
            ' Binary formatters are used on both sides of the channel, and the server provider's
            ' TypeFilterLevel is set to Low before the channel is built.
            Dim remServer As Runtime.Remoting.Channels.BinaryServerFormatterSinkProvider
            remServer = New System.Runtime.Remoting.Channels.BinaryServerFormatterSinkProvider
            If remServer Is Nothing Then
                DisplayMessage("Server Provider Nothing", MsgBoxStyle.Information, "Remote Create Server", True)
                Exit Sub
            End If
            Dim remClient As System.Runtime.Remoting.Channels.BinaryClientFormatterSinkProvider
            remClient = New System.Runtime.Remoting.Channels.BinaryClientFormatterSinkProvider
            If remClient Is Nothing Then
                DisplayMessage("Client Provider Nothing", MsgBoxStyle.Information, "Remote Create Server", True)
                Exit Sub
            End If
            Dim remProperties As IDictionary = New Hashtable
            Dim remChan As System.Runtime.Remoting.Channels.IChannel
            remServer.TypeFilterLevel = System.Runtime.Serialization.Formatters.TypeFilterLevel.Low
            ' g_RemotePort is used as a string, and the channel listens on port 8000 when it is
            ' empty.
            If g_RemotePort <> "" Then
                remProperties("port") = g_RemotePort
            Else
                remProperties("port") = "8000"
            End If
            remProperties("name") = "DorrovelInvoke"
            ' rejectRemoteRequests makes the TcpChannel accept connections only from the local
            ' machine.
            remProperties("rejectRemoteRequests") = True
            ' Any failure while building or registering the channel is caught and shown, and the
            ' service is then not registered.
            remChan = New System.Runtime.Remoting.Channels.Tcp.TcpChannel(remProperties, remClient, remServer)
            If remChan Is Nothing Then
                DisplayMessage("Service Channel Nothing", MsgBoxStyle.Information, "Remote Create Server", True)
                Exit Sub
            End If
            ' Passing False for ensureSecurity registers the channel without encryption or
            ' authentication.
            System.Runtime.Remoting.Channels.ChannelServices.RegisterChannel(remChan, False)

            ' g_RTCASS picks which service class is published. Either way it is a singleton at the
            ' URI DorrovelInvoke, so all clients share one server-side instance.
            If g_RTCASS Then
                System.Runtime.Remoting.RemotingConfiguration.RegisterWellKnownServiceType(GetType(DorrovelRemoteRTCASS.DorrovelRemoteRTCASS), _
                "DorrovelInvoke", System.Runtime.Remoting.WellKnownObjectMode.Singleton)
            Else
                System.Runtime.Remoting.RemotingConfiguration.RegisterWellKnownServiceType(GetType(DorrovelRemote.DorrovelRemote), _
                "DorrovelInvoke", System.Runtime.Remoting.WellKnownObjectMode.Singleton)
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub
#End Region
End Class
