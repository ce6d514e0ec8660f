' Stand-in for LibUsbDotNet (namespace LibUsbDotNet): an open device and its bulk endpoints, joined to the stand-in controller.

Namespace LibUsbDotNet

    ''' <summary>An opened USB device.</summary>
    Public Class UsbDevice
        Private ReadOnly moDevice As ProberControllerDevice
        Private mbOpen As Boolean

        Friend Sub New(ByVal oDevice As ProberControllerDevice)
            moDevice = oDevice
            mbOpen = True
        End Sub

        ''' <summary>Every device attached to this machine: the one stand-in prober controller.</summary>
        Public Shared ReadOnly Property AllDevices As UsbRegDeviceList
            Get
                Dim oList As New UsbRegDeviceList
                If ProberControllerDevice.Attached IsNot Nothing Then oList.Add(New UsbRegistry(ProberControllerDevice.Attached))
                Return oList
            End Get
        End Property

        Public ReadOnly Property IsOpen As Boolean
            Get
                Return mbOpen
            End Get
        End Property

        Public Function OpenEndpointReader(ByVal readEndpointID As ReadEndpointID) As UsbEndpointReader
            Return New UsbEndpointReader(Me, moDevice)
        End Function

        Public Function OpenEndpointWriter(ByVal writeEndpointID As WriteEndpointID) As UsbEndpointWriter
            Return New UsbEndpointWriter(Me, moDevice)
        End Function

        Public Function Close() As Boolean
            mbOpen = False
            Return True
        End Function

        ''' <summary>Releases the library; nothing is held by the stand-in.</summary>
        Public Shared Sub [Exit]()
        End Sub
    End Class

    ''' <summary>The bulk IN endpoint: returns what the device has answered.</summary>
    Public Class UsbEndpointReader
        Private ReadOnly moUsbDevice As UsbDevice
        Private ReadOnly moDevice As ProberControllerDevice

        Friend Sub New(ByVal oUsbDevice As UsbDevice, ByVal oDevice As ProberControllerDevice)
            moUsbDevice = oUsbDevice
            moDevice = oDevice
        End Sub

        Public Function Read(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer, ByVal timeout As Integer, ByRef transferLength As Integer) As ErrorCode
            transferLength = 0
            If Not moUsbDevice.IsOpen Then Return ErrorCode.DeviceNotOpen
            transferLength = moDevice.ReadReply(buffer, offset, count, timeout)
            If transferLength = 0 Then Return ErrorCode.IoTimedOut
            Return ErrorCode.Success
        End Function

        ''' <summary>Drops any reply bytes not yet read.</summary>
        Public Function ReadFlush() As ErrorCode
            If Not moUsbDevice.IsOpen Then Return ErrorCode.DeviceNotOpen
            moDevice.Flush()
            Return ErrorCode.Success
        End Function
    End Class

    ''' <summary>The bulk OUT endpoint: hands the bytes to the device.</summary>
    Public Class UsbEndpointWriter
        Private ReadOnly moUsbDevice As UsbDevice
        Private ReadOnly moDevice As ProberControllerDevice

        Friend Sub New(ByVal oUsbDevice As UsbDevice, ByVal oDevice As ProberControllerDevice)
            moUsbDevice = oUsbDevice
            moDevice = oDevice
        End Sub

        Public Function Write(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer, ByVal timeout As Integer, ByRef transferLength As Integer) As ErrorCode
            transferLength = 0
            If Not moUsbDevice.IsOpen Then Return ErrorCode.DeviceNotOpen
            moDevice.Receive(buffer, offset, count)
            transferLength = count
            Return ErrorCode.Success
        End Function
    End Class

End Namespace
