' Stores second-axis calibration values and checks or reads the controller's firmware, motor
' rates, door and stop state, and SD-card files. The two setters require the same fixed token as
' SetCalibrationCrosshairs and write the X2, Y2 and Z2 fields that the calibration getters format,
' but unlike it they do not check gbInit. Each controller wrapper acts only on the newer
' controller models and returns None for the others. A nonzero controller code becomes Hardware
' after HarwareErrorText. CheckFirmwareVersions compares the versions the controller reports with
' versions that GetFirmwareFileVersions builds from file names in a folder.
Imports ProberController

Partial Public Class Prober
#Region "members varables"

#End Region
#Region "Z2 resoution factor"

  Public Function SetZ2Cal( _
 ByVal sSecure As String, _
 ByVal dEncoder As Double, _
 ByVal dMotor As Double, _
 ByVal dMoveBack As Double) As ProberError
    If sSecure <> "MFGRV1" Then
      Return ProberError.Calibration
    End If
    mdEncoderZ2Correction = dEncoder
    ' The stored factor is a reciprocal, so GetZResolutionFactor reports 25.4 plus dMotor. For
    ' example, dMotor 0.6 stores 1/26, which reads back as "26.000000" after the pipe.
    mdZ2ResolutionFactor = 1 / (25.4 + dMotor)
    mdZ2HomeMoveBackMicrons = dMoveBack
    Return ProberError.None
  End Function
#End Region
#Region "Firware Version Check"
  Public Function CheckFirmwareVersions(ByVal sFirmwarePath As String) As ProberError
    Try
      Dim iError As clsProberController.ErrorCode
      Dim sFileVersions() As String
      Dim sVersions As String = ""
      Dim bUpToDate As Boolean = False
      Dim cSplit() As Char = {" "c, ":"c, "["c, "]"c}
      Select Case ptProber
        Case ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberDH2, _
              ProberType.ProberAccess2NMC, ProberType.ProberAccessHF
          ' This gives eleven slots, 0 to 10. GetFirmwareFileVersions fills slots 0 to 9, and any
          ' reported parts past index 10 are not compared.
          ReDim sFileVersions(10)
          iError = pcProber.QueryVersion(sVersions, True, ptProber = ProberType.ProberDH2)
          If iError Then
            HarwareErrorText(iError)
            Return ProberError.Hardware
          End If
          ' Splitting on spaces, colons and brackets, with empty entries removed, leaves the
          ' version tokens in the order the controller reports them. Each token is matched with
          ' the file version at the same index.
          Dim sParts As String() = sVersions.Split(cSplit, StringSplitOptions.RemoveEmptyEntries)
          GetFirmwareFileVersions(sFirmwarePath, sFileVersions)
          ' gLastErrorInfo collects the path and every hardware/file pair, so a mismatch can be
          ' read afterwards. It is cleared again only when the method returns None.
          gLastErrorInfo = sFirmwarePath
          For i As Integer = 0 To sParts.Length - 1
            If i < sFileVersions.Length Then
              gLastErrorInfo &= " Hardware: " & sParts(i) & " File: " & sFileVersions(i)
              ' A single differing pair is enough to set bUpToDate, and that makes the method
              ' return FirmwareNotUpToDate.
              If sParts(i) <> sFileVersions(i) Then
                bUpToDate = True
              End If
            End If
          Next
      End Select
      ' Models outside the list skip the Select, leave bUpToDate False and return None.
      If bUpToDate Then
        Return ProberError.FirmwareNotUpToDate
      End If
      gLastErrorInfo = ""
      Return ProberError.None
    Catch ex As Exception
      gLastErrorInfo = "Check Firmware Versions Error: " & ex.Message
      Return ProberError.SoftwareError
    End Try
  End Function
  Private Sub GetFirmwareFileVersions(ByVal sFirmwarePath As String, ByRef sFileVersions As String())
    Try
      Dim sFiles As String()
      Dim sFile As String
      Dim sLowerFile As String
      Dim sControllerPrefix As String
      Dim sBootPrefix As String
      Dim sMotorPrefix As String
      Dim sVerion As String
      ' Only the folder's top level is listed. For each kind of file, the last matching name
      ' enumerated overwrites earlier ones.
      sFiles = IO.Directory.GetFiles(sFirmwarePath)
      sBootPrefix = "controllerbootv"
      sControllerPrefix = "controllerv"
      sMotorPrefix = "motorv"
      For Each sFile In sFiles
        sLowerFile = IO.Path.GetFileName(sFile).ToLower(Globalization.CultureInfo.InvariantCulture)
        ' The name must be longer than the prefix plus ".bin" so that the version characters
        ' exist. The characters at offsets 0, 2 and 3 after the prefix are used and offset 1 is
        ' skipped, so "controllerbootv1_23.bin" gives "1.2.3".
        If sLowerFile.Length > sBootPrefix.Length + 4 AndAlso (sLowerFile.Substring(0, sBootPrefix.Length) = sBootPrefix And _
          sLowerFile.Substring(sLowerFile.Length - 4) = ".bin") Then
          sFileVersions(1) = sLowerFile.Substring(sBootPrefix.Length, 1) & "." & _
            sLowerFile.Substring(sBootPrefix.Length + 2, 1) & "." & _
            sLowerFile.Substring(sBootPrefix.Length + 3, 1)
        End If
        ' Boot files do not match this test, because their eleventh character is "b" rather than
        ' "v". Slot 0 holds the controller version and slot 1 the boot version.
        If sLowerFile.Length > sControllerPrefix.Length + 4 AndAlso (sLowerFile.Substring(0, sControllerPrefix.Length) = sControllerPrefix And _
              sLowerFile.Substring(sLowerFile.Length - 4) = ".bin") Then
          sFileVersions(0) = sLowerFile.Substring(sControllerPrefix.Length, 1) & "." & _
            sLowerFile.Substring(sControllerPrefix.Length + 2, 1) & "." & _
            sLowerFile.Substring(sControllerPrefix.Length + 3, 1)
        End If
        If sLowerFile.Length > sMotorPrefix.Length + 4 AndAlso (sLowerFile.Substring(0, sMotorPrefix.Length) = sMotorPrefix And _
          sLowerFile.Substring(sLowerFile.Length - 4) = ".bin") Then
          sVerion = sLowerFile.Substring(sMotorPrefix.Length, 1) & "." & _
            sLowerFile.Substring(sMotorPrefix.Length + 2, 1) & "." & _
            sLowerFile.Substring(sMotorPrefix.Length + 3, 1)
          ' One motor file supplies the version for slots 2 to 9, so every motor token in the
          ' reply is compared with the same version.
          sFileVersions(2) = sVerion
          sFileVersions(3) = sVerion
          sFileVersions(4) = sVerion
          sFileVersions(5) = sVerion
          sFileVersions(6) = sVerion
          sFileVersions(7) = sVerion
          sFileVersions(8) = sVerion
          sFileVersions(9) = sVerion
        End If
      Next
    Catch ex As Exception
      ' The message box is shown and then the exception is rethrown, so CheckFirmwareVersions
      ' still reports SoftwareError.
      MsgBox(ex.Message & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly, "Exception Error")
      Throw
    End Try
  End Sub
#End Region
#Region "Dynamic resolution factor"
  Public Function SetZ2CalXY(ByVal sSecure As String, _
 ByVal dEncoderX As Double, _
 ByVal dEncoderY As Double, _
 ByVal dMotorLongX As Double, _
 ByVal dMotorLongY As Double, _
 ByVal dMotorShortX As Double, _
 ByVal dMotorShortY As Double, _
 ByVal dMoveBackX As Double, _
 ByVal dMoveBackY As Double) As ProberError
    If sSecure <> "MFGRV1" Then
      Return ProberError.Calibration
    End If
    mdEncoderX2Correction = dEncoderX
    ' The X2 and Y2 short and long factors are reciprocals of 100 plus the motor value, and the
    ' correction factor uses 0.4 plus the short value. For dMotorShortX 0, the short factor is
    ' 0.01 and the correction factor is 2.5. GetShortXResolutionFactor and
    ' GetCorrectionXResolutionFactor report these as "100.000000" and "2.500000" after the pipe.
    mdX2ShortResolutionFactor = 1 / (100 + dMotorShortX)
    mdX2LongResolutionFactor = 1 / (100 + dMotorLongX)
    mdX2CorrectionResolutionFactor = 1 / (0.4 + dMotorShortX)
    mdX2HomeMoveBackMicrons = dMoveBackX

    mdEncoderY2Correction = dEncoderY
    mdY2ShortResolutionFactor = 1 / (100 + dMotorShortY)
    mdY2LongResolutionFactor = 1 / (100 + dMotorLongY)
    mdY2CorrectionResolutionFactor = 1 / (0.4 + dMotorShortY)
    mdY2HomeMoveBackMicrons = dMoveBackY
    Return ProberError.None
  End Function
#End Region
#Region "Query motor rates"
  Public Function GetMotorRates(ByVal iMotor As Integer, ByRef iLowRate As Integer, ByRef iHighRate As Integer, _
    ByRef iHomeRate As Integer, ByRef iCorrectionRate As Integer) As ProberError
    Try
      Dim iError As clsProberController.ErrorCode
      Select Case ptProber
        Case ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberDH2, _
             ProberType.ProberAccess2NMC, ProberType.ProberAccessHF
          ' The controller fills the four ByRef rates. On other models the rates keep the caller's
          ' values while None is returned.
          iError = pcProber.QueryMotorRates(iMotor, iLowRate, iHighRate, iHomeRate, iCorrectionRate)
          If iError Then
            HarwareErrorText(iError)
            Return ProberError.Hardware
          End If
      End Select
      Return ProberError.None
    Catch ex As Exception
      gLastErrorInfo = "Get Motor Rates Error: " & ex.Message
      Return ProberError.SoftwareError
    End Try
  End Function
#End Region
#Region "Load Work and cal files from SD card"
  Public Function FileLoad() As ProberError
    Try
      Dim iError As clsProberController.ErrorCode
      Select Case ptProber
        Case ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberDH2, _
             ProberType.ProberAccess2NMC, ProberType.ProberAccessHF
          ' The model list and the error handling are the same as in GetMotorRates.
          iError = pcProber.FileLoad()
          If iError Then
            HarwareErrorText(iError)
            Return ProberError.Hardware
          End If
      End Select
      Return ProberError.None
    Catch ex As Exception
      gLastErrorInfo = "File Load Error: " & ex.Message
      Return ProberError.SoftwareError
    End Try
  End Function
#End Region
#Region "Query Door Interlock Stop"

  Public Function QueryDoorInterlockStop(ByRef bDoorOpen As Boolean, ByRef bInterlock As Boolean, ByRef bStopped As Boolean) As ProberError
    Try
      Dim iError As clsProberController.ErrorCode
      Select Case ptProber
        Case ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberDH2, _
           ProberType.ProberAccess2NMC, ProberType.ProberAccessHF
          ' On other models the three ByRef flags keep the values passed in, and the result is
          ' None.
          iError = pcProber.QueryDoorInterlockStop(bDoorOpen, _
            bInterlock, bStopped)
          If iError Then
            HarwareErrorText(iError)
            Return ProberError.Hardware
          End If
      End Select
      Return ProberError.None
    Catch ex As Exception
      gLastErrorInfo = "File Load Error: " & ex.Message
      Return ProberError.SoftwareError
    End Try
  End Function
#End Region
#Region "Get Prober Information"
  Public Function GetProberInformaiton(ByVal sPath As String) As ProberError
    Try
      Dim iError As clsProberController.ErrorCode
      Select Case ptProber
        Case ProberType.ProberAccessNMC, ProberType.ProberAccess3, ProberType.ProberDH2, _
           ProberType.ProberAccess2NMC, ProberType.ProberAccessHF
          ' The fixed name "prober.txt" is passed to SDReadFile together with the caller's sPath.
          iError = pcProber.SDReadFile(sPath, "prober.txt")
          If iError Then
            HarwareErrorText(iError)
            Return ProberError.Hardware
          End If
      End Select
      Return ProberError.None
    Catch ex As Exception
      gLastErrorInfo = "File Load Error: " & ex.Message
      Return ProberError.SoftwareError
    End Try
  End Function
#End Region
End Class
