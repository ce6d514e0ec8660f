''' <summary>
''' The USB wrapper that every device call of clsProberController goes through. It finds the
''' controller by vendor and product id, opens its bulk endpoints, writes one message and reads the
''' reply.
''' </summary>
Public Class clsUSBIO
    Public Enum ErrorCode As Integer
        Ok = 0
        NotFound = 1
        Bootloader = 2
        OpenFailed = 3
        NotOpen = 4
        WriteFailed = 5
        ReadFailed = 6
        TimeOut = 7
    End Enum

    ''' <summary>
    ''' The controller's USB identity when it runs its program, and when it waits in its boot loader.
    ''' </summary>
    Public Const VendorID As Integer = &H4D8
    Public Const ProductID As Integer = &HFA2A
    Public Const BootloaderProductID As Integer = &HFA2B

    Private gDevice As UsbDevice
    Private gReader As UsbEndpointReader
    Private gWriter As UsbEndpointWriter
    Private geLastUSBError As LibUsbDotNet.Main.ErrorCode

    Public Sub New()
        gDevice = Nothing
    End Sub

    ''' <summary>
    ''' Opens the iIndex-th controller found. A controller found only under its boot-loader id is
    ''' opened as well, and Bootloader is returned so that the caller knows.
    ''' </summary>
    Public Function Open(ByVal iIndex As Integer) As ErrorCode
        Dim e As ErrorCode = ErrorCode.Ok
        Dim lFound As UsbRegDeviceList
        If gDevice IsNot Nothing Then Close()
        lFound = UsbDevice.AllDevices.FindAll(New UsbDeviceFinder(VendorID, ProductID))
        If lFound.Count <= iIndex Then
            lFound = UsbDevice.AllDevices.FindAll(New UsbDeviceFinder(VendorID, BootloaderProductID))
            If lFound.Count <= iIndex Then Return ErrorCode.NotFound
            e = ErrorCode.Bootloader
        End If
        If lFound(iIndex).Open(gDevice) = False Or gDevice Is Nothing Then
            gDevice = Nothing
            Return ErrorCode.OpenFailed
        End If
        gReader = gDevice.OpenEndpointReader(ReadEndpointID.Ep01)
        gWriter = gDevice.OpenEndpointWriter(WriteEndpointID.Ep01)
        Return e
    End Function

    Public Function Close() As ErrorCode
        If gDevice Is Nothing Then Return ErrorCode.NotOpen
        gDevice.Close()
        gDevice = Nothing
        gReader = Nothing
        gWriter = Nothing
        Return ErrorCode.Ok
    End Function

    ''' <summary>
    ''' Writes the whole message, then reads the reply into baReturn. iReceived is the number of
    ''' bytes read.
    ''' </summary>
    Public Function SendMessage(ByVal baMessage() As Byte, ByRef baReturn() As Byte, ByRef iReceived As Integer, ByVal iWriteTimeout As Integer, ByVal iReadTimeout As Integer) As ErrorCode
        Dim iWritten As Integer
        iReceived = 0
        If gDevice Is Nothing Then Return ErrorCode.NotOpen
        geLastUSBError = gWriter.Write(baMessage, 0, baMessage.Length, iWriteTimeout, iWritten)
        If geLastUSBError = LibUsbDotNet.Main.ErrorCode.IoTimedOut Then Return ErrorCode.TimeOut
        If geLastUSBError <> LibUsbDotNet.Main.ErrorCode.Success Or iWritten <> baMessage.Length Then Return ErrorCode.WriteFailed
        geLastUSBError = gReader.Read(baReturn, 0, baReturn.Length, iReadTimeout, iReceived)
        If geLastUSBError = LibUsbDotNet.Main.ErrorCode.IoTimedOut Then Return ErrorCode.TimeOut
        If geLastUSBError <> LibUsbDotNet.Main.ErrorCode.Success Then Return ErrorCode.ReadFailed
        Return ErrorCode.Ok
    End Function

    ''' <summary>Drops any reply bytes still waiting on the read endpoint.</summary>
    Public Sub FlushUSB()
        If gReader IsNot Nothing Then gReader.ReadFlush()
    End Sub

    Public Function ErrorMessage(ByVal eError As ErrorCode) As String
        Select Case eError
            Case ErrorCode.Ok
                Return "Ok"
            Case ErrorCode.NotFound
                Return "Prober controller not found on USB"
            Case ErrorCode.Bootloader
                Return "Prober controller is in boot loader mode"
            Case ErrorCode.OpenFailed
                Return "Prober controller could not be opened"
            Case ErrorCode.NotOpen
                Return "Prober controller is not open"
            Case ErrorCode.WriteFailed
                Return "Write failed (" & geLastUSBError.ToString & ")"
            Case ErrorCode.ReadFailed
                Return "Read failed (" & geLastUSBError.ToString & ")"
            Case ErrorCode.TimeOut
                Return "No reply before the timeout"
        End Select
        Return "Unknown USB Error"
    End Function

    Public Sub Dispose()
        Close()
        UsbDevice.Exit()
    End Sub
End Class
