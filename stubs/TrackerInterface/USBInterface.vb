' Stand-in for the ProTrack USB layer of the tracker vendor interface (namespace LDS). No ProTrack unit is
' attached to this machine: opening the USB controller reports that no device is found.

Public Module USBInterface

    Private Const HUSBI_NO_DEVICE As Integer = 1
    Private bEnabled As Boolean

    Public Function HUSBIInitialize() As Integer
        bEnabled = False
        Return HUSBI_NO_DEVICE
    End Function

    Public Function HUSBIDisable() As Integer
        bEnabled = False
        Return 0
    End Function

    Public Function HUSBISetDeviceMode() As Integer
        Return If(bEnabled, 0, HUSBI_NO_DEVICE)
    End Function

    Public Function HUSBIDone() As Integer
        Return If(bEnabled, 0, HUSBI_NO_DEVICE)
    End Function

    Public Function HUSBIStatus() As Integer
        Return If(bEnabled, 0, HUSBI_NO_DEVICE)
    End Function

    Public Function HUSBISetPassThruMode() As Integer
        Return If(bEnabled, 0, HUSBI_NO_DEVICE)
    End Function

    Public Function HUSBIWriteRead(ByRef siCommand As Short, ByRef bytWrite As Byte, ByVal iWriteLength As Integer, ByRef bytRead As Byte, ByRef siBytesToRead As Short) As Integer
        siBytesToRead = 0
        Return HUSBI_NO_DEVICE
    End Function

    Public Function HUSBIGetErrorString(ByVal iError As Integer) As String
        Select Case iError
            Case 0 : Return "No error"
            Case HUSBI_NO_DEVICE : Return "No ProTrack USB device found"
            Case Else : Return "USB error " & iError.ToString
        End Select
    End Function

End Module
