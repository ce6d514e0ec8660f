Option Strict Off
Option Explicit On

' Members that the Prober files and their callers use and that no file of the class holds.
Partial Public Class Prober

    ''' <summary>The lower end of every travel range.</summary>
    Private Const MICRONS_ZERO As Double = 0.0

    ''' <summary>
    ''' Factory values that stand until the user's own settings replace them.
    ''' </summary>
    Public NotInheritable Class Defaults

        ''' <summary>
        ''' Microns per camera pixel at the top, middle, bottom and base Z stops, X then Y for each
        ''' stop, in the tab-separated order that the Measurement settings keep. The Camera Adjust
        ''' values stored for a prober replace them.
        ''' </summary>
        Public Shared ReadOnly PixelSizes As Double() = {10.0, 10.0, 12.5, 12.5, 15.0, 15.0, 20.0, 20.0}

        Private Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' The text of an error code, followed by what the last failing call kept in gLastErrorInfo.
    ''' </summary>
    Public Function ErrorMessage(ByVal peError As ProberError) As String
        Dim sText As String
        Select Case peError
            Case ProberError.None : Return "No error"
            Case ProberError.Hardware : sText = "Prober hardware error"
            Case ProberError.SoftwareError : sText = "Prober software error"
            Case ProberError.QueryInvalid : sText = "Invalid reply to a prober query"
            Case ProberError.NotInit : sText = "Prober not initialized"
            Case ProberError.Calibration : sText = "Prober calibration error"
            Case ProberError.InvalidPositions : sText = "Invalid prober positions"
            Case ProberError.Timeout : sText = "Prober timeout"
            Case ProberError.InitFailure : sText = "Prober initialization failed"
            Case ProberError.XYPositionAccuracy : sText = "XY position not within accuracy"
            Case ProberError.ZPositionAccuracy : sText = "Z position not within accuracy"
            Case ProberError.ClearWrite : sText = "Clearing the serial write buffer failed"
            Case ProberError.ClearRead : sText = "Clearing the serial read buffer failed"
            Case ProberError.Read : sText = "Serial read failed"
            Case ProberError.PortUnavailable : sText = "Prober port unavailable"
            Case ProberError.BeenReset : sText = "Prober has been reset"
            Case ProberError.Write : sText = "Serial write failed"
            Case ProberError.SerialNumber : sText = "Prober serial number does not match the model"
            Case ProberError.NotSupported : sText = "Not supported by this prober"
            Case ProberError.Movement : sText = "Prober movement error"
            Case ProberError.InvalidParameter : sText = "Invalid parameter"
            Case ProberError.FirmwareNotUpToDate : sText = "Prober firmware not up to date"
            Case ProberError.AlreadyInit : sText = "Prober already initialized"
            Case Else : sText = "Prober error " & CInt(peError).ToString()
        End Select
        If gLastErrorInfo <> "" Then
            sText = sText & ": " & gLastErrorInfo
        End If
        Return sText
    End Function

    ''' <summary>
    ''' Relative move of both heads without the calibration key; the twin of MoveXYXYDistanceCal
    ''' as MoveXYDistance is of MoveXYDistanceCal. The dual-head controller moves with its
    ''' accuracy check as bAccuracy asks, THP sends the ordered group command, and every other
    ''' type moves its one head.
    ''' </summary>
    Private Function MoveXYXYDistance(ByVal dX1Distance As Double, ByVal dY1Distance As Double, ByVal dX2Distance As Double, ByVal dY2Distance As Double, Optional ByVal bAck As Boolean = True, Optional ByVal bAccuracy As Boolean = False) As ProberError
        Dim eProberError As ProberController.clsProberController.ErrorCode
        Try
            If gbInit = False Then
                Return ProberError.NotInit
            End If
            Select Case ptProber
                Case ProberType.ProberDH2
                    If gZ1Enabled = True And gZ2Enabled = True Then
                        eProberError = pcProber.TravelMove(bAccuracy, miXMotor, CInt(dX1Distance), miYMotor, CInt(dY1Distance), miX2Motor, CInt(dX2Distance), miY2Motor, CInt(dY2Distance))
                    ElseIf gZ1Enabled = True Then
                        eProberError = pcProber.TravelMove(bAccuracy, miXMotor, CInt(dX1Distance), miYMotor, CInt(dY1Distance), -1, 0, -1, 0)
                    ElseIf gZ2Enabled = True Then
                        eProberError = pcProber.TravelMove(bAccuracy, miX2Motor, CInt(dX2Distance), miY2Motor, CInt(dY2Distance), -1, 0, -1, 0)
                    End If
                    If eProberError <> ProberController.clsProberController.ErrorCode.None Then
                        HarwareErrorText(eProberError)
                        Return ProberError.Hardware
                    End If
                    Return ProberError.None
                Case ProberType.ProberTHP
                    ' The serial group move is the one of the calibration twin.
                    Return MoveXYXYDistanceCal("MFGRV1", dX1Distance, dY1Distance, dX2Distance, dY2Distance, bAck)
                Case Else
                    Return MoveXYDistance(dX1Distance, dY1Distance, bAck)
            End Select
        Catch excError As Exception
            gLastErrorInfo = "Move XYXY Distance Error: " & excError.Message
            Return ProberError.SoftwareError
        End Try
    End Function

    ''' <summary>
    ''' Reads one motor's encoder over the serial link: "!QE motor WC" answers six hex characters
    ''' (a leading "~" moves the reply one character on), a 24-bit signed step count. A failed
    ''' read is asked once more.
    ''' </summary>
    Private Function QueryMotorSteps(ByVal iMotor As Integer, ByRef dSteps As Double, ByVal bUseCorrectionDelay As Boolean, ByVal bZMotor As Boolean) As ProberError
        Dim sData As String = ""
        Dim sNext As String = ""
        Dim eResult As ProberError
        Dim iTry As Integer
        Try
            If gbInit = False Then
                Return ProberError.NotInit
            End If
            If bUseCorrectionDelay = True And miCorrectQueryDelay > 0 Then
                System.Threading.Thread.Sleep(miCorrectQueryDelay)
            End If
            For iTry = 1 To 2
                ClearSerialReadBuffer()
                eResult = SendSerialCommand("!QE " & iMotor & " WC")
                If eResult <> ProberError.None Then
                    Return eResult
                End If
                eResult = RecieveSerialData(6, sData, 2000)
                If eResult = ProberError.None Then
                    If Left(sData, 1) = "~" Then
                        eResult = RecieveSerialData(1, sNext, 2000)
                        If eResult <> ProberError.None Then
                            Return eResult
                        End If
                        sData = Right(sData, 5) & Left(sNext, 1)
                    End If
                    Try
                        dSteps = CDbl("&H" & Right(sData, 6))
                    Catch
                        gLastErrorInfo = IIf(bZMotor, "Z", "XY") & " motor " & iMotor & " [" & sData & "]"
                        Return ProberError.QueryInvalid
                    End Try
                    If dSteps > &H7FFFFF Then
                        dSteps = -(&HFFFFFF - dSteps + 1)
                    End If
                    Return ProberError.None
                End If
            Next
            dSteps = 0
            Return eResult
        Catch ex As Exception
            gLastErrorInfo = "Query Motor Steps Error: " & ex.Message
            Return ProberError.SoftwareError
        End Try
    End Function

    ''' <summary>
    ''' True when neither travel limit of the motor is active. The controller models read the
    ''' limit switches; the serial models have no limit query, so their pins count as clear.
    ''' </summary>
    Private Function GetLimitStatus(ByVal iMotor As Integer) As Boolean
        Dim bCW As Boolean
        Dim bCCW As Boolean
        Dim bHome As Boolean
        If pcProber Is Nothing Then
            Return True
        End If
        If pcProber.LimitStatus(iMotor, bCW, bCCW, bHome) <> ProberController.clsProberController.ErrorCode.None Then
            Return True
        End If
        Return Not (bCW Or bCCW)
    End Function

    ''' <summary>
    ''' Appends a time-stamped line to the workstation log when constLogging is set, the same way
    ''' SendSerialCommand logs.
    ''' </summary>
    Private Sub LogtoFile(ByVal sMessage As String)
        If constLogging = True Then
            Try
                tsStream = New System.IO.StreamWriter("c:\Logs\WorkstationLog.txt", True)
                Call WriteString(Date.Now.ToLongTimeString() & " : " & Date.Now.Millisecond.ToString() & " " & sMessage)
                tsStream.Flush()
                tsStream.Close()
                tsStream.Dispose()
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The factory microns-per-pixel lists of the prober's cameras: sSizes for the first camera
    ''' and sSizes2 for the second camera of the two-camera models (empty for the others). Each
    ''' holds an X and a Y value for every Z stop, tab-separated. A type with no list of its own
    ''' gets the default sizes.
    ''' </summary>
    Public Function GetImagePixelSizes(ByVal ptType As ProberType, ByVal bColor As Boolean, ByVal bZoom As Boolean, ByRef sSizes As String, ByRef sSizes2 As String, Optional ByVal sCamera As String = "") As Boolean
        Dim asSizes(Defaults.PixelSizes.Length - 1) As String
        For i As Integer = 0 To Defaults.PixelSizes.Length - 1
            asSizes(i) = Defaults.PixelSizes(i).ToString(Globalization.CultureInfo.InvariantCulture)
        Next
        Select Case ptType
            Case ProberType.ProberCustom, ProberType.ProberTHP, ProberType.ProberAccess, ProberType.ProberAccessUSB, ProberType.ProberAccessII1Pin, ProberType.ProberAccessNMC, ProberType.ProberAccess2NMC
                sSizes = String.Join(vbTab, asSizes)
                sSizes2 = ""
            Case ProberType.ProberAccess3, ProberType.ProberAccessHF, ProberType.ProberDH2
                sSizes = String.Join(vbTab, asSizes)
                sSizes2 = sSizes
            Case Else
                sSizes = String.Join(vbTab, asSizes)
                sSizes2 = ""
        End Select
        Return True
    End Function

    ''' <summary>Clears a latched stop on the controller models; the serial models have none.</summary>
    Public Function ClearStop() As Boolean
        Dim iError As ProberController.clsProberController.ErrorCode
        Try
            Select Case ptProber
                Case ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberDH2, ProberType.ProberAccess2NMC, ProberType.ProberAccessHF
                    iError = pcProber.ClearStop()
                    If iError Then
                        HarwareErrorText(iError)
                        Return False
                    End If
            End Select
            Return True
        Catch ex As Exception
            gLastErrorInfo = "Clear Stop Error: " & ex.Message
            Return False
        End Try
    End Function

    ''' <summary>Enables the heads the moves drive; a disabled head's moves are left out.</summary>
    Public Sub EnabledProbes(ByVal bZ1Enabled As Boolean, ByVal bZ2Enabled As Boolean)
        gZ1Enabled = bZ1Enabled
        gZ2Enabled = bZ2Enabled
    End Sub

    ''' <summary>
    ''' The room one probe keeps free around the other: dX the largest crossover, dY and dZ the
    ''' minimum spacing, in microns, of the spacing preset in use.
    ''' </summary>
    Public Function GetProbeClearance(ByRef dX As Double, ByRef dY As Double, ByRef dZ As Double) As ProberError
        dX = mdXYMaximumCrossover
        dY = mdXYMinimumSpacing
        dZ = mdXYMinimumSpacing
        Return ProberError.None
    End Function

    ''' <summary>Reads the four digital output ports of a controller on the controller models.</summary>
    Public Function QueryDigitalOutput(ByVal iController As Integer, ByRef s1 As String, ByRef s2 As String, ByRef s3 As String, ByRef s4 As String) As ProberError
        Dim iError As ProberController.clsProberController.ErrorCode
        Try
            Select Case ptProber
                Case ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberDH2, ProberType.ProberAccess2NMC, ProberType.ProberAccessHF
                    iError = pcProber.QueryDigitalOutput(iController, s1, s2, s3, s4)
                    If iError Then
                        HarwareErrorText(iError)
                        Return ProberError.Hardware
                    End If
            End Select
            Return ProberError.None
        Catch ex As Exception
            gLastErrorInfo = "Query Digital Output Error: " & ex.Message
            Return ProberError.SoftwareError
        End Try
    End Function

End Class
