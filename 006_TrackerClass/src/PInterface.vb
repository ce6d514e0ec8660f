Option Explicit On 

Imports System.Runtime.InteropServices

''' <summary>
''' Each instance keeps one port base address and an open flag; every HPI call returns an Integer
''' code, and any caught exception becomes ERR_SOFTWARE, with the exception kept for
''' HPIGetErrorString.
''' </summary>
Public Class PInterface
#Region "PInterface Constants"
    ''' <summary>
    ''' Base I/O address passed to HPIInitialize; command bytes, address nibbles and buffer bytes
    ''' are written to it.
    ''' </summary>
    Dim giDataPort As Integer
    ''' <summary>
    ''' Always the base address plus 1, the standard parallel-port status register; it is read for
    ''' protocol status and for read-back data in its upper four bits.
    ''' </summary>
    Dim giStatusPort As Integer
    ''' <summary>
    ''' Always the base address plus 2, the control register; every mode switch and strobe is a
    ''' sequence of writes to it.
    ''' </summary>
    Dim giControlPort As Integer
    ''' <summary>
    ''' Nonzero means open; HPIClose sets it to 0, and most calls return ERR_PIAPI_NOTOPEN while it
    ''' is 0, before touching any port.
    ''' </summary>
    Dim giInstallFlag As Integer
    ''' <summary>
    ''' Last exception caught by any method; it is only overwritten, never cleared, so
    ''' HPIGetErrorString reports the most recent failure, not necessarily the one whose code it was
    ''' given.
    ''' </summary>
    Private gException As Exception
    'Protocol status bits
    Public Const PI_IF_OWNED As Byte = &H8
    Public Const PI_IF_DATAREADY As Byte = &H40
    ''' <summary>
    ''' Equals PI_IF_OWNED Or PI_IF_DATAREADY (&amp;H8 Or &amp;H40); HPIStatus applies it as a mask
    ''' so only those two bits survive.
    ''' </summary>
    Public Const PI_IF_GOODBITS As Byte = &H48
    'Control register protocol
    Private Const CTL_DEFAULT As Byte = &HC
    Private Const CTL_PASSTHRU As Byte = &H8
    Private Const CTL_RESET1 As Byte = &HE
    Private Const CTL_RESET2 As Byte = &HA
    Private Const CTL_DORROVEL1 As Byte = &H6
    Private Const CTL_DORROVEL2 As Byte = &H2
    Private Const CTL_REST As Byte = &H4
    Private Const CTL_COMMAND As Byte = &H0
    Private Const CTL_NIBBLE1 As Byte = &H5
    Private Const CTL_NIBBLE2 As Byte = &H6
    Private Const CTL_BYTE1 As Byte = &H5
    Private Const CTL_BYTE2 As Byte = &H6
    'Command Register definition
    Private Const CMD_NULL As Byte = &H0
    Private Const CMD_SETADDRESS As Byte = &H1
    Private Const CMD_READ As Byte = &H2
    Private Const CMD_WRITE As Byte = &H3
    Private Const CMD_DONEIRQ As Byte = &H4
    Private Const CMD_DONENOIRQ As Byte = &H5
    'Status register bits
    Private Const PI_IF_AVAIL As Byte = &H0
    'Error Return Codes
    Public Const NO_ERR As Byte = 1
    ''' <summary>
    ''' Success is NO_ERR (1), not 0, so results must be compared with NO_ERR rather than tested for
    ''' zero; HPIGetErrorString has a message for each code here except ERR_HWAPI_OWNED and
    ''' ERR_PIAPI_BADERRCODE.
    ''' </summary>
    Public Const ERR_HWAPI_OPEN As Byte = 50
    Public Const ERR_HWAPI_NOTOPEN As Byte = 51
    Public Const ERR_HWAPI_NODEVICE As Byte = 52
    Public Const ERR_HWAPI_NOIRQ As Byte = 53
    Public Const ERR_HWAPI_IOTESTFAIL As Byte = 54
    Public Const ERR_HWAPI_OWNED As Byte = 55
    Public Const ERR_HWAPI_FILEFAIL As Byte = 60
    Public Const ERR_HWAPI_DOWNFAIL As Byte = 61
    Public Const ERR_HWAPI_CMDFAIL As Byte = 71
    Public Const ERR_HWAPI_CMDERROR As Byte = 72
    Public Const ERR_PIAPI_OPEN As Byte = 101
    Public Const ERR_PIAPI_NOTOPEN As Byte = 102
    Public Const ERR_PIAPI_BADPARAM As Byte = 103
    Public Const ERR_PIAPI_WRITEFAIL As Byte = 104
    Public Const ERR_PIAPI_READFAIL As Byte = 105
    Public Const ERR_PIAPI_BADERRCODE As Byte = 106
    Public Const ERR_SOFTWARE As Byte = 200
#End Region

#Region "Inp and Out DLL declarations"
    'Declare the Inp32 DLL function
    Private Declare Function Inp32 Lib "inpout32.dll" (ByVal PortAddress As Integer) As Integer
    'Declare the Out32 DLL function
    Private Declare Sub Out32 Lib "inpout32.dll" (ByVal PortAddress As Integer, ByVal Value As Integer)
#End Region

    ''' <summary>
    ''' Puts the command byte on the data port, then writes CTL_REST, CTL_COMMAND, CTL_REST to the
    ''' control register so the device latches it. It does not check the open flag, so it is reached
    ''' only through methods that do.
    ''' </summary>
    Public Function HPIExecuteCommand(ByVal bLocalCommand As Byte) As Integer
        Try
            Out32(giDataPort, bLocalCommand)

            Dim iStatus As Integer
            iStatus = Inp32(giStatusPort)
            If (iStatus = PI_IF_OWNED) Then iStatus = 113

            Out32(giControlPort, CTL_REST)
            Out32(giControlPort, CTL_COMMAND)
            Out32(giControlPort, CTL_REST)

            ' Only this second read, taken after the strobe, is returned.
            iStatus = Inp32(giStatusPort)
            Return iStatus
        Catch bad As Exception
            gException = bad
            ' Any exception from the port calls, such as inpout32.dll failing to load, is stored
            ' and turned into ERR_SOFTWARE.
            Return ERR_SOFTWARE
        End Try
    End Function

    ''' <summary>
    ''' Derives the three register addresses from the base, marks the interface open, and sends
    ''' DEFAULT, PASSTHRU, DEFAULT to the control register, the same sequence HPIReset and
    ''' HPISetPassthruMode send. Example: a base of &amp;H378 gives status &amp;H379 and control
    ''' &amp;H37A.
    ''' </summary>
    Public Function HPIInitialize(ByVal hAppwin As Integer, ByVal iPortAddress As Integer) As Integer
        Try
            giDataPort = iPortAddress
            giStatusPort = giDataPort + 1
            giControlPort = giDataPort + 2
            ' The window handle doubles as the open flag, so a handle of 0 leaves every later
            ' checked call returning ERR_PIAPI_NOTOPEN even though this call returns NO_ERR.
            giInstallFlag = hAppwin

            Out32(giControlPort, CTL_DEFAULT)
            Out32(giControlPort, CTL_PASSTHRU)
            Out32(giControlPort, CTL_DEFAULT)

            If (giInstallFlag = hAppwin) Then
                'ip int reset successful
                Return NO_ERR
            Else
                giInstallFlag = 0
                'ip int reset not successful
                Return ERR_PIAPI_OPEN
            End If
        Catch bad As Exception
            gException = bad
            Return ERR_SOFTWARE
        End Try

    End Function

    ''' <summary>
    ''' Only clears the open flag; no port is written, so the hardware stays in the mode it was last
    ''' put in.
    ''' </summary>
    Public Function HPIClose() As Integer
        Try
            giInstallFlag = 0
            Return NO_ERR
        Catch bad As Exception
            gException = bad
            Return ERR_SOFTWARE
        End Try
    End Function

    ''' <summary>
    ''' Same control sequence as HPIInitialize, but the addresses are not changed, so a prior
    ''' successful initialization is required.
    ''' </summary>
    Public Function HPIReset() As Integer
        Try
            If (giInstallFlag = 0) Then
                Return ERR_PIAPI_NOTOPEN
            End If
            Out32(giControlPort, CTL_DEFAULT)
            Out32(giControlPort, CTL_PASSTHRU)
            Out32(giControlPort, CTL_DEFAULT)
            Return NO_ERR
        Catch bad As Exception
            gException = bad
            Return ERR_SOFTWARE
        End Try
    End Function

    ''' <summary>
    ''' Masks the status register with PI_IF_GOODBITS, so an open interface yields 0, 8, 64 or 72
    ''' (both bits set); a closed one yields ERR_PIAPI_NOTOPEN (102).
    ''' </summary>
    Public Function HPIStatus() As Integer
        Try
            If (giInstallFlag = 0) Then
                Return ERR_PIAPI_NOTOPEN
            End If
            Dim iStatus As Integer
            iStatus = Inp32(giStatusPort)
            iStatus = iStatus And PI_IF_GOODBITS
            Return iStatus
        Catch bad As Exception
            gException = bad
            Return ERR_SOFTWARE
        End Try
    End Function


    ''' <summary>
    ''' Sends the same DEFAULT, PASSTHRU, DEFAULT sequence as HPIReset, so both leave the port in
    ''' the same state.
    ''' </summary>
    Public Function HPISetPassthruMode() As Integer
        Try
            If (giInstallFlag = 0) Then
                Return ERR_PIAPI_NOTOPEN
            End If
            Out32(giControlPort, CTL_DEFAULT)
            Out32(giControlPort, CTL_PASSTHRU)
            Out32(giControlPort, CTL_DEFAULT)
            Return NO_ERR
        Catch bad As Exception
            gException = bad
            Return ERR_SOFTWARE
        End Try
    End Function

    ''' <summary>
    ''' Writes DORROVEL1, DORROVEL2, DORROVEL1 and then leaves the control register at CTL_REST, the
    ''' value the command, address, read and write sequences also end on.
    ''' </summary>
    Public Function HPISetDeviceMode() As Integer
        Try
            If (giInstallFlag = 0) Then
                Return ERR_PIAPI_NOTOPEN
            End If
            Out32(giControlPort, CTL_DORROVEL1)
            Out32(giControlPort, CTL_DORROVEL2)
            Out32(giControlPort, CTL_DORROVEL1)
            Out32(giControlPort, CTL_REST)
            Return NO_ERR
        Catch bad As Exception
            gException = bad
            Return ERR_SOFTWARE
        End Try
    End Function

    ''' <summary>
    ''' Holds the control register at CTL_RESET2 between two CTL_RESET1 writes, then returns it to
    ''' CTL_DEFAULT rather than CTL_REST.
    ''' </summary>
    Public Function HPIResetMicro() As Integer
        Try
            If (giInstallFlag = 0) Then
                Return ERR_PIAPI_NOTOPEN
            End If
            Out32(giControlPort, CTL_RESET1)
            Dim i1 As Integer
            ' The 1000 identical writes change nothing on the port; they only stretch how long
            ' CTL_RESET2 is held, so the pulse length depends on how fast port writes run.
            For i1 = 1 To 1000
                Out32(giControlPort, CTL_RESET2)
            Next
            Out32(giControlPort, CTL_RESET1)

            Out32(giControlPort, CTL_DEFAULT)
            Return NO_ERR
        Catch bad As Exception
            gException = bad
            Return ERR_SOFTWARE
        End Try
    End Function

    ''' <summary>
    ''' Sends CMD_NULL through the command strobe; no address or data phase follows.
    ''' </summary>
    Public Function HPINull() As Integer
        Try
            If (giInstallFlag = 0) Then
                Return ERR_PIAPI_NOTOPEN
            End If
            Dim iReturn As Integer
            iReturn = HPIExecuteCommand(CMD_NULL)
            If (iReturn = PI_IF_OWNED) Then
                Return ERR_PIAPI_NOTOPEN
            Else
                Return NO_ERR
            End If

        Catch bad As Exception
            gException = bad
            Return ERR_SOFTWARE
        End Try
    End Function

    'This function sets the address pointer limited to 0 - 65535
    Public Function HPISetAddress(ByVal iAddress As Integer) As Integer
        ' Sends CMD_SETADDRESS, then two data writes each latched by a control strobe
        ' (CTL_NIBBLE1, then CTL_NIBBLE2), and ends at CTL_REST. HPIWrite and HPIRead call this
        ' first, so it also supplies the open check for HPIRead.
        Try
            If (giInstallFlag = 0) Then
                Return ERR_PIAPI_NOTOPEN
            End If
            Dim iStatus As Integer
            iStatus = HPIExecuteCommand(CMD_SETADDRESS)
            If (iStatus = PI_IF_OWNED) Then
                Return ERR_PIAPI_NOTOPEN
            End If
            ' The first strobe carries the low byte of the address; for &H1234 that is
            ' &H34.
            Out32(giDataPort, iAddress And &HFF)
            Out32(giControlPort, CTL_NIBBLE1)
            ' The second strobe carries the address shifted right by 8, its high byte; for &H1234
            ' that is &H12.
            Out32(giDataPort, (iAddress >> 8) And &HFF)
            Out32(giControlPort, CTL_NIBBLE2)
            Out32(giControlPort, CTL_REST)
            Return NO_ERR
        Catch bad As Exception
            gException = bad
            Return ERR_SOFTWARE
        End Try
    End Function


    ''' <summary>
    ''' Sends CMD_WRITE, then puts each buffer byte whole on the data port, strobing CTL_NIBBLE2 for
    ''' even indexes and CTL_NIBBLE1 for odd ones, and ends at CTL_REST. The buffer must hold at
    ''' least iNbytes bytes; otherwise the index exception is caught after some bytes have already
    ''' gone out, and ERR_SOFTWARE is returned.
    ''' </summary>
    Public Function HPIWriteMemory(ByVal baBuffer() As Byte, ByVal iNbytes As Integer) As Integer
        Dim i1, iStatus As Integer
        Dim i2 As Integer
        Dim iBytesLeft As Integer
        Try
            If (giInstallFlag = 0) Then
                Return ERR_PIAPI_NOTOPEN
            End If
            iBytesLeft = iNbytes
            iStatus = HPIExecuteCommand(CMD_WRITE)
            If (iStatus = PI_IF_OWNED) Then
                Return ERR_PIAPI_NOTOPEN
            End If
            ' Pairs are sent in the loop and a leftover odd byte after it; for iNbytes 5, i2 is 2
            ' and the loop sends indexes 0 to 3.
            i2 = iBytesLeft \ 2
            For i1 = 0 To i2 - 1 Step 1
                Out32(giDataPort, baBuffer(i1 * 2))
                Out32(giControlPort, CTL_NIBBLE2)
                Out32(giDataPort, baBuffer((i1 * 2) + 1))
                Out32(giControlPort, CTL_NIBBLE1)
            Next
            ' After the loop i1 equals i2, so i1 * 2 is the last index; for 5 bytes it is 4. With
            ' 0 bytes neither the loop nor this branch sends anything.
            If ((iBytesLeft - (i2 * 2)) = 1) Then
                Out32(giDataPort, baBuffer(i1 * 2))
                Out32(giControlPort, CTL_NIBBLE2)
            End If
            Out32(giControlPort, CTL_REST)
            Return NO_ERR

        Catch bad As Exception
            gException = bad
            Return ERR_SOFTWARE
        End Try
    End Function

    ''' <summary>
    ''' Sends CMD_READ, then for each byte strobes CTL_NIBBLE1 and CTL_NIBBLE2 in turn and builds
    ''' the byte from the upper four bits of the status register after each strobe. The array is
    ''' filled in place, not resized, so it must already hold iNbytes elements.
    ''' </summary>
    Public Function HPIReadMemory(ByRef baBuffer() As Byte, ByVal iNbytes As Integer) As Integer
        Dim i1, iStatus As Integer
        Dim iByteHolder1, iByteHolder2 As Integer
        Try
            If (giInstallFlag = 0) Then
                Return ERR_PIAPI_NOTOPEN
            End If
            Dim iBytesLeft As Integer
            iBytesLeft = iNbytes
            iStatus = HPIExecuteCommand(CMD_READ)
            If (iStatus = PI_IF_OWNED) Then
                Return ERR_PIAPI_NOTOPEN
            End If
            ' With iNbytes 0 or less the loop is skipped and only the command and the final
            ' CTL_REST are sent.
            For i1 = 0 To iBytesLeft - 1 Step 1
                Out32(giControlPort, CTL_NIBBLE1)
                ' Only the last of the ten consecutive reads is kept; the repeats spend time
                ' between the strobe and the sample.
                iByteHolder1 = Inp32(giStatusPort)
                iByteHolder1 = Inp32(giStatusPort)
                iByteHolder1 = Inp32(giStatusPort)
                iByteHolder1 = Inp32(giStatusPort)
                iByteHolder1 = Inp32(giStatusPort)
                iByteHolder1 = Inp32(giStatusPort)
                iByteHolder1 = Inp32(giStatusPort)
                iByteHolder1 = Inp32(giStatusPort)
                iByteHolder1 = Inp32(giStatusPort)
                iByteHolder1 = Inp32(giStatusPort)
                Out32(giControlPort, CTL_NIBBLE2)
                iByteHolder2 = Inp32(giStatusPort)
                iByteHolder2 = Inp32(giStatusPort)
                iByteHolder2 = Inp32(giStatusPort)
                iByteHolder2 = Inp32(giStatusPort)
                iByteHolder2 = Inp32(giStatusPort)
                iByteHolder2 = Inp32(giStatusPort)
                iByteHolder2 = Inp32(giStatusPort)
                iByteHolder2 = Inp32(giStatusPort)
                iByteHolder2 = Inp32(giStatusPort)
                iByteHolder2 = Inp32(giStatusPort)
                ' Example: a first read of &HA7 keeps &HA0, a second of &H5F becomes &H50 and then
                ' &H05, giving the byte &HA5.
                iByteHolder1 = iByteHolder1 And &HF0
                iByteHolder2 = iByteHolder2 And &HF0
                iByteHolder2 = iByteHolder2 >> 4
                baBuffer(i1) = CByte(iByteHolder1 Or iByteHolder2)
            Next
            ' Returning to CTL_REST ends the read phase, matching the end of the write and address
            ' sequences.
            Out32(giControlPort, CTL_REST)
            Return NO_ERR
        Catch bad As Exception
            gException = bad
            Return ERR_SOFTWARE
        End Try
    End Function

    ''' <summary>
    ''' Sends CMD_DONENOIRQ through the command strobe; HPIDoneAndIrq is identical except that it
    ''' sends CMD_DONEIRQ.
    ''' </summary>
    Public Function HPIDone() As Integer
        Try
            If (giInstallFlag = 0) Then
                Return ERR_PIAPI_NOTOPEN
            End If
            Dim iStatus As Integer
            iStatus = HPIExecuteCommand(CMD_DONENOIRQ)
            If (iStatus = PI_IF_OWNED) Then
                Return ERR_PIAPI_NOTOPEN
            Else
                Return NO_ERR
            End If
        Catch bad As Exception
            gException = bad
            Return ERR_SOFTWARE
        End Try
    End Function

    Public Function HPIDoneAndIrq() As Integer
        Try
            If (giInstallFlag = 0) Then
                Return ERR_PIAPI_NOTOPEN
            End If
            Dim iStatus As Integer
            iStatus = HPIExecuteCommand(CMD_DONEIRQ)
            If (iStatus = PI_IF_OWNED) Then
                Return ERR_PIAPI_NOTOPEN
            Else
                Return NO_ERR
            End If
        Catch bad As Exception
            gException = bad
            Return ERR_SOFTWARE
        End Try
    End Function

    ''' <summary>
    ''' Sets the address and stops with that result if it is not NO_ERR; only then is the buffer
    ''' written, starting at that address.
    ''' </summary>
    Public Function HPIWrite(ByVal iAddress As Integer, ByVal baBuffer() As Byte, ByVal iNbytes As Integer) As Integer
        Try
            If (giInstallFlag = 0) Then
                Return ERR_PIAPI_NOTOPEN
            End If
            Dim iReturn As Integer
            iReturn = HPISetAddress(iAddress)
            If (iReturn <> NO_ERR) Then Return iReturn
            iReturn = HPIWriteMemory(baBuffer, iNbytes)
            Return iReturn
        Catch bad As Exception
            gException = bad
            Return ERR_SOFTWARE
        End Try
    End Function

    ''' <summary>
    ''' Sets the address and, only if that returns NO_ERR, reads iNbytes into the caller's array and
    ''' returns the read result. There is no open check here; HPISetAddress returns
    ''' ERR_PIAPI_NOTOPEN before any port write.
    ''' </summary>
    Public Function HPIRead(ByVal iAddress As Integer, ByRef baBuffer() As Byte, ByVal iNbytes As Integer) As Integer
        Try
            Dim iReturn As Integer
            iReturn = HPISetAddress(iAddress)
            If (iReturn <> NO_ERR) Then Return iReturn
            iReturn = HPIReadMemory(baBuffer, iNbytes)
            Return iReturn
        Catch bad As Exception
            gException = bad
            Return ERR_SOFTWARE
        End Try
    End Function

    ''' <summary>
    ''' Maps a code to a fixed message, and any code without a case gets the undefined-code text;
    ''' ERR_SOFTWARE is the only case whose text depends on state.
    ''' </summary>
    Public Function HPIGetErrorString(ByVal iErrorCode As Integer) As String
        Try
            Select Case iErrorCode
                Case NO_ERR
                    Return "No Error"
                Case ERR_HWAPI_OPEN
                    Return "ProTrack Parallel Interface Error - Second parallel device install ignored"
                Case ERR_HWAPI_NOTOPEN
                    Return "ProTrack Parallel Interface Error - Parallel interface not installed yet"
                Case ERR_HWAPI_NODEVICE
                    Return "ProTrack Parallel Interface Error - Can't auto-detect DSP device on any port"
                Case ERR_HWAPI_NOIRQ
                    Return "ProTrack Parallel Interface Error - Can't auto-detect IRQ level of port"
                Case ERR_HWAPI_IOTESTFAIL
                    Return "ProTrack Parallel Interface Error - Initial IO self-test failure"
                Case ERR_HWAPI_FILEFAIL
                    Return "ProTrack Parallel Interface Error - Can't find specified download file"
                Case ERR_HWAPI_DOWNFAIL
                    Return "ProTrack Parallel Interface Error - Invalid device download response"
                Case ERR_HWAPI_CMDFAIL
                    Return "ProTrack Parallel Interface Error - Interface not available to PC"
                Case ERR_HWAPI_CMDERROR
                    Return "ProTrack Parallel Interface Error - Bad argument to interface command"
                Case ERR_PIAPI_OPEN
                    Return "ProTrack Parallel Interface Error - Interface is already open, second open ignored"
                Case ERR_PIAPI_NOTOPEN
                    Return "ProTrack Parallel Interface Error - Interface is not open yet"
                Case ERR_PIAPI_BADPARAM
                    Return "ProTrack Parallel Interface Error - Invalid function call to PIAPI"
                Case ERR_PIAPI_WRITEFAIL
                    Return "ProTrack Parallel Interface Error - Write failure"
                Case ERR_PIAPI_READFAIL
                    Return "ProTrack Parallel Interface Error - Read failure"
                Case ERR_SOFTWARE
                    ' Nothing is stored until some method catches an exception, so before any
                    ' failure this branch reports that no exception exists.
                    If (gException Is Nothing) Then
                        Return "ProTrack Parallel Interface Software Error - No Exception"
                    Else
                        Return "ProTrack Parallel Interface Software Error - " & gException.Message
                    End If
                Case Else
                    Return "ProTrack Parallel Interface Error - Undefined error code"
            End Select
        Catch ex As Exception
            ' An exception while building the message is turned into text here, so this method
            ' never throws to its caller.
            Return "Get Error String Software Error: " & ex.Message
        End Try
    End Function

End Class

#Region "ProtTrack Commands - const defines"
''' <summary>
''' Instrument status bits and command codes, shared across the namespace as a module.
''' </summary>
Module ProTrackConstants
    ''' <summary>
    ''' Each STATUS value is a single bit of one status byte, so several can be tested in the same
    ''' byte with And.
    ''' </summary>
    Public Const STATUS_FOOTSWITCH As Byte = &H80
    Public Const STATUS_SCANNER As Byte = &H40
    Public Const STATUS_REMOTE As Byte = &H20
    Public Const STATUS_UNUSED4 As Byte = &H10
    Public Const STATUS_UNUSED3 As Byte = &H8
    Public Const STATUS_UNUSED2 As Byte = &H4
    Public Const STATUS_UNUSED1 As Byte = &H2
    Public Const STATUS_ERRORPRESENT As Byte = &H1

    ''' <summary>
    ''' PTG values number command groups; the PTC codes listed under each group restart at 1, so the
    ''' same number names different commands in different groups.
    ''' </summary>
    Public Const PTG_MISC As Integer = 1
    Public Const PTC_GET_SERIAL_NUMBER As Integer = 1
    Public Const PTC_GET_VERSION As Integer = 2
    Public Const PTC_DIANOSTICS As Integer = 3
    Public Const PTC_CALIBRATION As Integer = 4
    Public Const PTC_BEEP As Integer = 5
    Public Const PTC_DOWNLOAD_FW As Integer = 6
    Public Const PTC_REMOTE_LOCAL As Integer = 7
    Public Const PTC_READ_CONFIG As Integer = 8
    Public Const PTC_WRITE_CONFIG As Integer = 9
    Public Const PTC_SEND_DIGITIZER As Integer = 10
    Public Const PTC_SPEAKER_VOLUME As Integer = 11
    Public Const PTC_BUTTON_STATUS As Integer = 12
    Public Const PTC_ENCODER_STATUS As Integer = 13
    Public Const PTC_GET_VMON As Integer = 14
    Public Const PTC_RESET As Integer = 15
    Public Const PTC_LOOP_TRIM As Integer = 16
    Public Const PTC_LRFP_VERSION As Integer = 17

    Public Const PTG_SCAN As Integer = 2
    Public Const PTC_SET_TESTPINS As Integer = 1
    Public Const PTC_SET_COMMONPINS As Integer = 2
    Public Const PTC_OUTPUT_ENABLE As Integer = 3
    Public Const PTC_SET_MAXPINS As Integer = 4

    Public Const PTG_RANGE_EDIT As Integer = 3
    Public Const PTC_SET_RANGE_INFO As Integer = 1
    Public Const PTC_READ_RANGE_INFO As Integer = 2
    Public Const PTC_SET_GROUP_INFO As Integer = 3
    Public Const PTC_READ_GROUP_INFO As Integer = 4
    Public Const PTC_SET_RANGE As Integer = 5
    Public Const PTC_GET_RANGE As Integer = 6
    Public Const PTC_SET_MAXV As Integer = 7
    Public Const PTC_GET_MAXV As Integer = 8

    Public Const PTG_PULSEGEN As Integer = 4
    Public Const PTC_SET_LEVEL As Integer = 1
    Public Const PTC_SET_WIDTH As Integer = 2
    Public Const PTC_SET_MODE As Integer = 3

    Public Const PTG_CHANNEL As Integer = 5
    Public Const PTC_SET_CHANNEL As Integer = 1
    Public Const PTC_SET_RATE As Integer = 2
    Public Const PTC_OPENCLOSE_CHANNEL As Integer = 3
    Public Const PTC_OPENSHORT_CHANNEL As Integer = 4
    Public Const PTC_ABSHORT_CHANNEL As Integer = 5

    Public Const PTG_DISPLAY As Integer = 6
    Public Const PTC_DISPLAY_STRING As Integer = 1
    Public Const PTC_DISPLAY_ONOFF As Integer = 2
    Public Const PTC_CLEAR_SCREEN As Integer = 3
    Public Const PTC_SET_SCROLL As Integer = 4
    Public Const PTC_CRT_ONOFF As Integer = 5
    Public Const PTC_DISPLAY_GRPHICS As Integer = 6

    Public Const PTG_SIGNATURE As Integer = 7
    Public Const PTC_SIGNATURE_RESISTANCE As Integer = 1
    Public Const PTC_SIGNATURE_FREQUENCY As Integer = 2
    Public Const PTC_SIGNATURE_VOLTAGE As Integer = 3
    Public Const PTC_SIGNATURE_FILTER As Integer = 4
    Public Const PTC_SIGNATURE_DELAY As Integer = 5
    Public Const PTC_SIGNATURE_SAMPLES As Integer = 6
    Public Const PTC_SIGNATURE_CHANNEL As Integer = 7
    Public Const PTC_SIGNATURE_LOOPCOMP As Integer = 8
    Public Const PTC_PULSE_LEVEL As Integer = 9
    Public Const PTC_PULSE_WIDTH As Integer = 10
    Public Const PTC_PULSE_MODE As Integer = 11
    Public Const PTC_SIGNATURE_SIZE As Integer = 12
    Public Const PTC_GET_SIGNATURE As Integer = 13
    Public Const PTC_SIGNAL_ONOFF As Integer = 14
    Public Const PTC_SIGNATURE_SETTINGS As Integer = 15
    Public Const PTC_SIGNATURE_OFFSETS As Integer = 16
    Public Const PTC_GET_OFFSETS As Integer = 17
    Public Const PTC_SET_SHIFT As Integer = 18

    Public Const DIG_DELAY_00 As Byte = &H0
    Public Const DIG_DELAY_05 As Byte = &HA
    Public Const DIG_DELAY_1 As Byte = &H2
    Public Const DIG_DELAY_15 As Byte = &HC
    Public Const DIG_DELAY_2 As Byte = &H4

    Public Const PULSE_MODE_OFF As Byte = &H0
    Public Const PULSE_MODE_DCP As Byte = &H7
    Public Const PULSE_MODE_DCN As Byte = &HB
    Public Const PULSE_MODE_PP As Byte = &H5
    Public Const PULSE_MODE_PN As Byte = &H9
    Public Const PULSE_MODE_PPN As Byte = &HD
End Module
#End Region
