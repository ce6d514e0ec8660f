' Stand-in for LibUsbDotNet (namespace LibUsbDotNet.Main): the finder, the endpoint ids and the result codes that clsUSBIO uses.
Namespace LibUsbDotNet.Main

    ''' <summary>Result of a USB call.</summary>
    Public Enum ErrorCode As Integer
        None = 0
        Success = 0
        IoTimedOut = -1
        DeviceNotOpen = -2
        IoSyncFailed = -3
    End Enum

    ''' <summary>Endpoints the host reads from.</summary>
    Public Enum ReadEndpointID As Byte
        Ep01 = &H81
    End Enum

    ''' <summary>Endpoints the host writes to.</summary>
    Public Enum WriteEndpointID As Byte
        Ep01 = &H1
    End Enum

    ''' <summary>Picks devices by vendor and product id.</summary>
    Public Class UsbDeviceFinder
        Private ReadOnly miVid As Integer
        Private ReadOnly miPid As Integer

        Public Sub New(ByVal vid As Integer, ByVal pid As Integer)
            miVid = vid
            miPid = pid
        End Sub

        Public Function Check(ByVal usbRegistry As LibUsbDotNet.Main.UsbRegistry) As Boolean
            Return usbRegistry.Vid = miVid And usbRegistry.Pid = miPid
        End Function
    End Class

    ''' <summary>One attached device as the system lists it.</summary>
    Public Class UsbRegistry
        Friend ReadOnly Device As ProberControllerDevice

        Friend Sub New(ByVal oDevice As ProberControllerDevice)
            Device = oDevice
        End Sub

        Public ReadOnly Property Vid As Integer
            Get
                Return Device.Vid
            End Get
        End Property

        Public ReadOnly Property Pid As Integer
            Get
                Return Device.Pid
            End Get
        End Property

        ''' <summary>
        ''' Open always returns True and connects the stub's ProberControllerDevice, unlike
        ''' LibUsbDotNet, where UsbRegistry.Open returns False when the device cannot be opened, so
        ''' a caller's failure branch never runs here.
        ''' </summary>
        Public Function Open(ByRef usbDevice As LibUsbDotNet.UsbDevice) As Boolean
            usbDevice = New LibUsbDotNet.UsbDevice(Device)
            Device.Connect()
            Return True
        End Function
    End Class

    ''' <summary>A list of attached devices.</summary>
    Public Class UsbRegDeviceList
        Private ReadOnly mlDevices As New List(Of UsbRegistry)

        Friend Sub Add(ByVal oRegistry As UsbRegistry)
            mlDevices.Add(oRegistry)
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return mlDevices.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As UsbRegistry
            Get
                Return mlDevices(index)
            End Get
        End Property

        Public Function FindAll(ByVal usbDeviceFinder As UsbDeviceFinder) As UsbRegDeviceList
            Dim oFound As New UsbRegDeviceList
            For Each oRegistry As UsbRegistry In mlDevices
                If usbDeviceFinder.Check(oRegistry) Then oFound.Add(oRegistry)
            Next
            Return oFound
        End Function
    End Class

End Namespace
