Option Explicit On 

Imports System.IO

Partial Public Class DorrovelTracker

    ''' <summary>
    ''' Determines if the device at the address or channel number is set to Open or Short in the LCD
    ''' </summary>
    Public Function GetLCD(ByRef iLCD As Integer) As TrackerError
        'see bits definition in TrackerDoc_5-2-08.pdf
        'for 1690NT and 2890APi only
        '0x01 Single/High
        '0x02 Single/Low
        '0x04 Coax/Short
        '0x08 Coax/Open
        '0x10 Twin/Coax
        '0x20 HV-30/HV-60
        Try
            Dim iError As Integer = 0
            ' Tracker2800 reads with selector 23 unless giInterfaceType is 1, when it uses 2 like
            ' the other models. Tracker30, TrackerAccess and any type not listed make no call.
            ' They leave iLCD as it was and return None.
            Select Case Me.ttTracker
                Case TrackerType.Tracker2800
                    If giInterfaceType = 1 Then
                        iError = PXIInterface.GetLCD(iLCD, 2)
                    Else
                        iError = PXIInterface.GetLCD(iLCD, 23)
                    End If
                Case TrackerType.Tracker30, TrackerType.TrackerAccess '2890C, 2890API,1690Access/2890Lite
                Case TrackerType.Tracker32
                    iError = PXIInterface.GetLCD(iLCD, 2)
                Case TrackerType.Tracker3200S
                    iError = PXIInterface.GetLCD(iLCD, 2)
                Case TrackerType.Tracker3200SHV
                    iError = PXIInterface.GetLCD(iLCD, 2)
            End Select

            ' Any nonzero status counts as True here, so every hardware status other than 0
            ' becomes Hardware.
            If iError Then
                Me.iHardwareError = iError
                Return TrackerError.Hardware
            End If
        Catch ex As Exception
            Return TrackerError.SoftwareError
        End Try
        Return TrackerError.None
    End Function

    ''' <summary>
    ''' gets the tracker model number
    ''' </summary>
    Public Function GetModel(ByRef iModel As Integer) As TrackerError
        Try
            Dim iError As Integer = 0
            ' The device fills iModel through ByRef. On failure the caller should ignore it.
            iError = PXIInterface.GetModel(iModel)

            If iError Then
                Me.iHardwareError = iError
                Return TrackerError.Hardware
            End If
        Catch ex As Exception
            Return TrackerError.SoftwareError
        End Try
        Return TrackerError.None
    End Function

    ''' <summary>
    ''' The error behind the last failed call, for ErrorMessage: a stored exception, else a stored
    ''' hardware code.
    ''' </summary>
    Public ReadOnly Property LastError() As TrackerError
        Get
            If exError IsNot Nothing Then Return TrackerError.SoftwareError
            If iHardwareError <> 0 Then Return TrackerError.Hardware
            Return TrackerError.None
        End Get
    End Property

    ''' <summary>
    ''' gets the tracker revision
    ''' </summary>
    Public Function GetRevision(ByRef iRevision As Integer) As TrackerError
        Try
            Dim iError As Integer = 0
            ' Fills iRevision the same way GetModel fills iModel, and handles errors the same way.
            iError = PXIInterface.GetRevision(iRevision)

            If iError Then
                Me.iHardwareError = iError
                Return TrackerError.Hardware
            End If
        Catch ex As Exception
            Return TrackerError.SoftwareError
        End Try
        Return TrackerError.None
    End Function

    'iType = 0 ooeprator firmware
    '       1 setups file
    '       2 setups and comp files
    '       3 comp files
    'iType = 4 Software
    Public Function WriteSDCardFile(ByVal iType As Integer, ByVal sFilePath As String) As TrackerError
        Dim strm As FileStream = Nothing
        Try
            ' Opening a missing or locked file throws, and the Catch turns that into
            ' SoftwareError.
            strm = New FileStream(sFilePath, FileMode.Open, FileAccess.Read)
            Dim iChecksumTotal As Long
            Dim iFileLength As Long
            Dim i, k As Integer
            Dim iCheckSum, iTotalBytes, iTotalPackets As Integer
            Dim iTotalbytesPackets As Integer, iLastPacket As Integer
            Dim iError As Integer = 0
            Dim iPacketSize As Integer = 500
            ' New Byte(500) has 501 elements, so each packet of up to 500 bytes fits.
            Dim getFileBytes As Byte(), sendPacket As Byte() = New Byte(iPacketSize) {}

            'read file into byte array here
            iFileLength = strm.Length

            ' A file longer than Integer.MaxValue bytes skips the whole upload and still returns
            ' None.
            If iFileLength <= Integer.MaxValue Then
                iTotalBytes = CInt(iFileLength)

                ' ReDim sizes by upper bound, so the array gets one extra trailing zero byte. That
                ' byte adds nothing to the checksum and is never sent.
                ReDim getFileBytes(iTotalBytes)
                strm.Read(getFileBytes, 0, iTotalBytes)

                'calc the checksum all the way through
                For i = 0 To getFileBytes.Length - 1
                    ' Summing into a Long keeps large files from overflowing.
                    iChecksumTotal += getFileBytes(i)
                Next
                ' The checksum is the bitwise complement of the byte sum. For example, bytes 1, 2,
                ' 3 give a sum of 6 and Not 6 = -7.
                Dim lNotSum As Long = (Not iChecksumTotal) And &HFFFFFFFFL
                If lNotSum > Integer.MaxValue Then lNotSum -= &H100000000L
                iCheckSum = CInt(lNotSum)

                ' The device learns the type, length and checksum before any packet arrives.
                iError = PXIInterface.CreateSDCardFile(iType, iTotalBytes, iCheckSum)
                If iError Then
                    Me.iHardwareError = iError
                    Return TrackerError.Hardware
                End If


                iLastPacket = iPacketSize
                ' Example: 1234 bytes gives Fix(2.468) = 2 full packets. Because 1234 > 1000, the
                ' last packet holds 234 bytes and the count becomes 3. An exact 1000 bytes gives 2
                ' packets, the last one full at 500. An empty file sends no packets.
                iTotalPackets = CInt(Fix(iTotalBytes / iPacketSize))
                If iTotalBytes > (iTotalPackets * iPacketSize) Then
                    iTotalbytesPackets = iTotalBytes - (iTotalPackets * iPacketSize)
                    iTotalPackets += 1
                Else
                    iTotalbytesPackets = iPacketSize
                End If

                For k = 0 To iTotalPackets - 1
                    If k = (iTotalPackets - 1) Then
                        iLastPacket = iTotalbytesPackets
                    End If
                    ' Only iLastPacket bytes are copied. On a short last packet, the rest of
                    ' sendPacket still holds bytes from the previous packet, and the count sent
                    ' tells the device how many are valid.
                    Buffer.BlockCopy(getFileBytes, k * iPacketSize, sendPacket, 0, iLastPacket)
                    ' k numbers packets from 0 in file order. The first failure stops the upload.
                    iError = PXIInterface.WritePacketSDCardFile(k, iLastPacket, sendPacket)

                    If iError Then
                        Me.iHardwareError = iError
                        Return TrackerError.Hardware
                    End If
                Next
            End If

            strm.Close()
        Catch ex As Exception
            Return TrackerError.SoftwareError
        Finally
            If strm IsNot Nothing Then strm.Close()
        End Try

        Return TrackerError.None
    End Function

    ''' <summary>
    ''' These values are passed on as numbers, so keep them as given.
    ''' </summary>
    Public Enum PulseType
        Off = 0
        DCPositive = 7
        DCNegative = 11
        PulsePositive = 5
        PulseNegative = 9
        PulseBipolar = 13
        PULSE_OFF = Off
        PulseOff = Off
        AllOff = Off
        Immediate = Off
        DC_POSITIVE = DCPositive
        PulseDCPositive = DCPositive
        PosClampNoRet = DCPositive
        DCPlus = DCPositive
        DC_NEGATIVE = DCNegative
        PulseDCNegative = DCNegative
        NegClampNoRet = DCNegative
        DCMinus = DCNegative
        PULSE_POSITIVE = PulsePositive
        PosClampRet = PulsePositive
        PulsePlus = PulsePositive
        PULSE_NEGATIVE = PulseNegative
        NegClampRet = PulseNegative
        PulseMinus = PulseNegative
        PULSE_POS_NEG = PulseBipolar
        BiClampRet = PulseBipolar
    End Enum

    Public Enum MeasurementType
        Off = 0
        YRef = 1
        Temp = 2
        VMA2 = 3
        VMA3 = 4
        AX = 5
        AY = 6
        BX = 7
        BY = 8
        VSA = 9
        VSB = 10
        O1S = 11
        G1S = 12
        O2S = 13
        G2S = 14
        VSA10 = 15
        VSB10 = 16
    End Enum

    ''' <summary>
    ''' Members without an explicit value count up from 0. Tracker5100DS is 1 and Tracker3200SHV is
    ''' 10. Inserting a member moves every later value.
    ''' </summary>
    Public Enum TrackerType
        None = 0
        Tracker5100DS   'not supported
        ProTrack        'not supported
        PXITracker
        Tracker30
        TrackerAccess
        Tracker2800
        Tracker32
        Tracker3200S
        TrackerCypress
        Tracker3200SHV
        TrackerAnyUSB = 100
        Tracker_32 = Tracker32
        TRACKER_SERIAL = TrackerAccess
        TRACKER_3200HV_DH = Tracker3200S
        TRACKER_3200HV_DH2 = TrackerCypress
        TRACKER35AT = ProTrack
        TRACKER35MT = ProTrack
        TRACKER8500 = Tracker30
        TRACKER29000 = Tracker5100DS
        TRACKER32_AND_3200S = Tracker3200S
        TRACKERACCESS_AND_OUTPUTMODULE = TrackerAccess
    End Enum

    Public Enum TrackerPort As Integer
        None = 0
        GPIB = 1
        Parallel378 = 2
        Parallel278 = 3
        Parallel3BC = 4
        USB = 5
        COM1 = None
        PORT4 = USB
        TRACKER_INTERFACE_BRIDGE = USB
    End Enum

    Public Enum ChannelType As Integer
        AOnly = 1
        BOnly = 2
        ABon = 3
        BAon = 4
        AXBX = 5
        AYBY = 6
        AOnlyMatchB = 7
        BOnlyMatchA = 8
        ChannelA = AOnly
        ChanA = AOnly
        Achannel = AOnly
        CHANNEL1 = AOnly
        ChannelB = BOnly
        ChanB = BOnly
        Bchannel = BOnly
    End Enum

    ''' <summary>
    ''' Values run in sequence from None = 0, so Hardware is 33. Adding or reordering members
    ''' changes the numbers callers see.
    ''' </summary>
    Public Enum TrackerError As Integer
        None = 0
        SoftwareError
        InvalidTacker
        InvalidPort
        AlreadyInit
        AlreadyClosed
        NotInit
        MissingLoopCompFile
        Timeout
        TooManyBytes
        Write
        Read
        InvalidRange
        AlreadyOpen
        NotOpen
        NoDevice
        NoIRQ
        IOTestFail
        InterfaceOwned
        File
        Download
        Command
        Argument
        PIAPIAlreadyOpen
        PIAPINotOpen
        PIAPIBadParameter
        PIAPIWrite
        PIAPIRead
        PIAPIBadError
        StatusInvalidParameters
        StatusInvalidCommand
        StatusSTAR
        StatusMaxV
        Hardware
        Cancel
        FunctionNotSupported
        SelfTestFailed
        Shorted
        ScannerTestFailed
        CalibrationFailed
        LocalMode
        UpdateFirmware
        Old30Cypress
        SetDCLevel
        SetDCPulse
        StopProgramming
        NoError = None
        OK = None
        GoodReply = None
        ERROR_SUCCESS = None
        ERROR_CODE_SUCCESS = None
        TCERR_SUCCESS = None
        LOAD_LOOPCALC_ERROR = MissingLoopCompFile
        ERROR_VERTICAL_SCAN_LAYOUT = FunctionNotSupported
    End Enum

    Public Enum OutputType As Integer
        Normal = 0
    End Enum

    Public Enum ScanPattern As Integer
        LINEAR = 1
    End Enum

    ''' <summary>
    ''' Horizontal = 0, Vertical = 1, Both = 2, numbered by position.
    ''' </summary>
    Public Enum CompareType
        Horizontal
        Vertical
        Both

    End Enum

    Public Enum CompareSignatureType
        Signature
        OpenSignature
        ShortSignature
        FortyFiveSignature
    End Enum

    Private Enum RelayCheckReturn
        Passed
        Failed
        HardwareError
        Exception
    End Enum
End Class
