Partial Public Class DorrovelTracker

#Region " Utility Functions "
    ''' <summary>
    ''' Replaces one sample with the mean of nine samples: itself and four neighbours on each side.
    ''' The window wraps around inside the 1000-sample block that starts at iOffset, so the two
    ''' blocks never mix. The caller must pass iPosition 0 to 999, iOffset 0 or 1000, and an array
    ''' holding at least iOffset + 1000 elements. The result comes back through iData.
    ''' </summary>
    Private Sub Average9DataBytes(ByVal iaSigData As Integer(), ByVal iPosition As Integer, ByVal iOffset As Integer, ByRef iData As Integer)
        Dim daTmp(0 To 10) As Integer
        Dim dTmpAvg As Double
        ' Slot 4 always holds the centre sample. Slots 0 to 3 hold the four samples before it and
        ' slots 5 to 8 the four after, so slot order matches sample order even when the window
        ' wraps.
        daTmp(4) = iaSigData(iPosition + iOffset)
        Select Case (iPosition)
            ' At the first four positions the earlier neighbours wrap to the end of the same
            ' block. For example, iOffset 1000 and iPosition 0 reads indices 1996 to 1999 for
            ' slots 0 to 3 and 1001 to 1004 for slots 5 to 8.
            Case 0 'iOffset = 0 or iOffset = 1000
                daTmp(0) = iaSigData(iOffset + 1000 - 4)
                daTmp(1) = iaSigData(iOffset + 1000 - 3)
                daTmp(2) = iaSigData(iOffset + 1000 - 2)
                daTmp(3) = iaSigData(iOffset + 1000 - 1)
                daTmp(5) = iaSigData(iOffset + iPosition + 1)
                daTmp(6) = iaSigData(iOffset + iPosition + 2)
                daTmp(7) = iaSigData(iOffset + iPosition + 3)
                daTmp(8) = iaSigData(iOffset + iPosition + 4)
            Case 1 'iOffset = 0 or iOffset = 1000
                daTmp(0) = iaSigData(iOffset + 1000 - 3)
                daTmp(1) = iaSigData(iOffset + 1000 - 2)
                daTmp(2) = iaSigData(iOffset + 1000 - 1)
                daTmp(3) = iaSigData(iOffset + iPosition - 1)
                daTmp(5) = iaSigData(iOffset + iPosition + 1)
                daTmp(6) = iaSigData(iOffset + iPosition + 2)
                daTmp(7) = iaSigData(iOffset + iPosition + 3)
                daTmp(8) = iaSigData(iOffset + iPosition + 4)
            Case 2 'iOffset = 0 or iOffset = 1000
                daTmp(0) = iaSigData(iOffset + 1000 - 2)
                daTmp(1) = iaSigData(iOffset + 1000 - 1)
                daTmp(2) = iaSigData(iOffset + iPosition - 2)
                daTmp(3) = iaSigData(iOffset + iPosition - 1)
                daTmp(5) = iaSigData(iOffset + iPosition + 1)
                daTmp(6) = iaSigData(iOffset + iPosition + 2)
                daTmp(7) = iaSigData(iOffset + iPosition + 3)
                daTmp(8) = iaSigData(iOffset + iPosition + 4)
            Case 3 'iOffset = 0 or iOffset = 1000
                daTmp(0) = iaSigData(iOffset + 1000 - 1)
                daTmp(1) = iaSigData(iOffset + iPosition - 3)
                daTmp(2) = iaSigData(iOffset + iPosition - 2)
                daTmp(3) = iaSigData(iOffset + iPosition - 1)
                daTmp(5) = iaSigData(iOffset + iPosition + 1)
                daTmp(6) = iaSigData(iOffset + iPosition + 2)
                daTmp(7) = iaSigData(iOffset + iPosition + 3)
                daTmp(8) = iaSigData(iOffset + iPosition + 4)
            ' At the last four positions the later neighbours wrap to the start of the same block.
            ' For example, iOffset 0 and iPosition 998 reads index 999 for slot 5 and indices 0,
            ' 1, 2 for slots 6 to 8.
            Case 996 'iOffset = 0 or iOffset = 1000
                daTmp(0) = iaSigData(iOffset + iPosition - 4)
                daTmp(1) = iaSigData(iOffset + iPosition - 3)
                daTmp(2) = iaSigData(iOffset + iPosition - 2)
                daTmp(3) = iaSigData(iOffset + iPosition - 1)
                daTmp(5) = iaSigData(iOffset + iPosition + 1)
                daTmp(6) = iaSigData(iOffset + iPosition + 2)
                daTmp(7) = iaSigData(iOffset + iPosition + 3)
                daTmp(8) = iaSigData(iOffset + 0)
            Case 997 'iOffset = 0 or iOffset = 1000
                daTmp(0) = iaSigData(iOffset + iPosition - 4)
                daTmp(1) = iaSigData(iOffset + iPosition - 3)
                daTmp(2) = iaSigData(iOffset + iPosition - 2)
                daTmp(3) = iaSigData(iOffset + iPosition - 1)
                daTmp(5) = iaSigData(iOffset + iPosition + 1)
                daTmp(6) = iaSigData(iOffset + iPosition + 2)
                daTmp(7) = iaSigData(iOffset + 0)
                daTmp(8) = iaSigData(iOffset + 1)
            Case 998 'iOffset = 0 or iOffset = 1000
                daTmp(0) = iaSigData(iOffset + iPosition - 4)
                daTmp(1) = iaSigData(iOffset + iPosition - 3)
                daTmp(2) = iaSigData(iOffset + iPosition - 2)
                daTmp(3) = iaSigData(iOffset + iPosition - 1)
                daTmp(5) = iaSigData(iOffset + iPosition + 1)
                daTmp(6) = iaSigData(iOffset + 0)
                daTmp(7) = iaSigData(iOffset + 1)
                daTmp(8) = iaSigData(iOffset + 2)
            Case 999 'iOffset = 0 or iOffset = 1000
                daTmp(0) = iaSigData(iOffset + iPosition - 4)
                daTmp(1) = iaSigData(iOffset + iPosition - 3)
                daTmp(2) = iaSigData(iOffset + iPosition - 2)
                daTmp(3) = iaSigData(iOffset + iPosition - 1)
                daTmp(5) = iaSigData(iOffset + 0)
                daTmp(6) = iaSigData(iOffset + 1)
                daTmp(7) = iaSigData(iOffset + 2)
                daTmp(8) = iaSigData(iOffset + 3)
            ' Positions 4 to 995 need no wrapping, because the whole window lies inside the block.
            Case Else 'iOffset = 0 or iOffset = 1000
                daTmp(0) = iaSigData(iOffset + iPosition - 4)
                daTmp(1) = iaSigData(iOffset + iPosition - 3)
                daTmp(2) = iaSigData(iOffset + iPosition - 2)
                daTmp(3) = iaSigData(iOffset + iPosition - 1)
                daTmp(5) = iaSigData(iOffset + iPosition + 1)
                daTmp(6) = iaSigData(iOffset + iPosition + 2)
                daTmp(7) = iaSigData(iOffset + iPosition + 3)
                daTmp(8) = iaSigData(iOffset + iPosition + 4)
        End Select
        ' CDbl on the first term makes the whole sum Double, so nine large samples cannot overflow
        ' Integer arithmetic. The division also keeps the fraction. For example, samples 1 to 9
        ' sum to 45 and give exactly 5.
        dTmpAvg = (CDbl(daTmp(0)) + daTmp(1) + daTmp(2) + daTmp(3) + daTmp(4) + daTmp(5) + daTmp(6) + daTmp(7) + daTmp(8)) / 9
        ' The implicit Double-to-Integer conversion rounds to the nearest whole number rather than
        ' truncating. A sum of 41 gives 4.56 and stores 5. An exact .5 cannot occur after dividing
        ' an integer sum by 9.
        iData = dTmpAvg
    End Sub

    ''' <summary>
    ''' Builds hex text from the first iLength bytes, walking from the last byte down to the first,
    ''' so baBytes(iLength - 1) becomes the leading pair of digits. For example, bytes {&amp;H0A,
    ''' &amp;H1B} with length 2 give "1B0A". A length of 0 returns an empty string, and iLength must
    ''' not exceed the array length.
    ''' </summary>
    Private Function ConvertSerialNumber(ByVal baBytes() As Byte, ByVal iLength As Integer) As String
        Dim sSerialNumber As String
        Dim h As Integer
        Dim sTmpString As String

        sSerialNumber = ""

        For h = iLength - 1 To 0 Step -1
            ' Hex writes uppercase digits with no leading zero, so a byte of 10 gives "A". The
            ' padding below makes every byte exactly two characters wide, e.g. "0A".
            sTmpString = Hex(baBytes(h))
            sSerialNumber += sTmpString.PadLeft(2, "0"c)
        Next h
        Return sSerialNumber
    End Function
#End Region

#Region "Normalize Signature"

    ''' <summary>
    ''' Smooths a two-channel signature in place. Samples 0 to 999 form one block and 1000 to 1999
    ''' the other, and each block is averaged with wrap-around by Average9DataBytes. The array must
    ''' hold at least 2000 elements. The function always returns True when it completes.
    ''' </summary>
    Private Function NormalizeSignature(ByVal iaSigData As Integer()) As Boolean
        Dim iaTmp(0 To 2000) As Integer
        Dim iIndex As Integer
        Dim iData As Integer

        ' Works from a copy so that every average uses the original samples. Reading from
        ' iaSigData directly would mix in neighbours that had already been smoothed earlier in the
        ' loop.
        For iIndex = 0 To 1999
            iaTmp(iIndex) = iaSigData(iIndex)
        Next iIndex

        ' Each pass writes the same position in both blocks, so index i and index i + 1000 are
        ' smoothed together.
        For iIndex = 0 To 999
            Average9DataBytes(iaTmp, iIndex, 0, iData)
            iaSigData(iIndex) = iData
            Average9DataBytes(iaTmp, iIndex, 1000, iData)
            iaSigData(iIndex + 1000) = iData
        Next iIndex

        Return True
    End Function
#End Region

#Region "Register Read/Write interface"

    ''' <summary>
    ''' Writes a register on the connected instrument. Both the address and the value are handed to
    ''' PXIInterface as hex strings, without being parsed here. A nonzero result from the interface
    ''' is reported as TrackerError.Write. Any exception is kept in exError and reported as
    ''' SoftwareError instead of being thrown.
    ''' </summary>
    Public Function WriteRegister(ByVal sHexAddress As String, ByVal sHexValue As String) As TrackerError
        Dim iResult As Integer
        Try
            ' Every public call checks gbInit first and returns NotInit without touching the
            ' hardware until initialisation has set it.
            If (gbInit = False) Then Return TrackerError.NotInit

            Select Case ttTracker
                Case TrackerType.None
                    Return TrackerError.FunctionNotSupported
                Case TrackerType.ProTrack
                    Return TrackerError.FunctionNotSupported
                ' PXITracker and the Tracker30 family call the same interface routine, so the two
                ' cases behave identically.
                Case TrackerType.PXITracker

                    iResult = PXIInterface.WriteRegister(sHexAddress, sHexValue)
                    If (iResult <> 0) Then Return TrackerError.Write

                Case TrackerType.Tracker30, _
                    TrackerType.TrackerAccess, _
                    TrackerType.Tracker2800, _
                    TrackerType.Tracker32, _
                    TrackerType.Tracker3200S, _
                    TrackerType.Tracker3200SHV

                    iResult = PXIInterface.WriteRegister(sHexAddress, sHexValue)
                    If (iResult <> 0) Then Return TrackerError.Write

                ' Tracker5100DS gets the same InvalidTacker result as an unrecognised model.
                Case TrackerType.Tracker5100DS
                    Return TrackerError.InvalidTacker

                Case Else
                    Return TrackerError.InvalidTacker
            End Select
            Return TrackerError.None
        Catch ex As Exception
            exError = ex
            Return TrackerError.SoftwareError
        End Try

    End Function

    ''' <summary>
    ''' Reads a register through the same model dispatch as WriteRegister, and the value arrives in
    ''' sHexValue from PXIInterface. A nonzero result is returned as TrackerError.Write, the same
    ''' code WriteRegister uses.
    ''' </summary>
    Public Function ReadRegister(ByVal sHexAddress As String, ByRef sHexValue As String) As TrackerError
        Dim iResult As Integer
        Try
            If (gbInit = False) Then Return TrackerError.NotInit

            Select Case ttTracker
                Case TrackerType.None
                    Return TrackerError.FunctionNotSupported
                Case TrackerType.ProTrack
                    Return TrackerError.FunctionNotSupported

                Case TrackerType.PXITracker

                    iResult = PXIInterface.ReadRegister(sHexAddress, sHexValue)
                    If (iResult <> 0) Then Return TrackerError.Write

                Case TrackerType.Tracker30, _
                    TrackerType.TrackerAccess, _
                    TrackerType.Tracker2800, _
                    TrackerType.Tracker32, _
                    TrackerType.Tracker3200S, _
                    TrackerType.Tracker3200SHV

                    iResult = PXIInterface.ReadRegister(sHexAddress, sHexValue)
                    If (iResult <> 0) Then Return TrackerError.Write

                Case TrackerType.Tracker5100DS
                    Return TrackerError.InvalidTacker

                Case Else
                    Return TrackerError.InvalidTacker
            End Select
            Return TrackerError.None
        Catch ex As Exception
            exError = ex
            Return TrackerError.SoftwareError
        End Try

    End Function

#End Region

    ''' <summary>
    ''' Switches the two measurement channels on or off. PXIInterface.SetChannel receives four
    ''' flags: the first pair carries channel A's bBanana and bBNC settings and the second pair
    ''' carries channel B's. An enabled channel gets the stored connector flags and a disabled one
    ''' gets False for both. Scanner-equipped models then call ScannerEnable with the channel-A
    ''' state, the channel-B state, and whether either is on.
    ''' </summary>
    Public Function SetChannel(ByVal bChannelAOn As Boolean, ByVal bChannelBOn As Boolean) As TrackerError
        Dim iResult As Integer
        Try
            If (gbInit = False) Then Return TrackerError.NotInit

            Select Case ttTracker
                Case TrackerType.None
                    Return TrackerError.FunctionNotSupported
                Case TrackerType.ProTrack
                    Return TrackerError.FunctionNotSupported
                Case TrackerType.PXITracker
                    Return TrackerError.FunctionNotSupported
                ' These models set only the connector switches and never call ScannerEnable.
                Case TrackerType.Tracker30, TrackerType.TrackerAccess
                    If (bChannelAOn = True) Then
                        If (bChannelBOn = True) Then
                            iResult = PXIInterface.SetChannel(bBanana, bBNC, bBanana, bBNC)
                        Else
                            iResult = PXIInterface.SetChannel(bBanana, bBNC, False, False)
                        End If
                    Else
                        If (bChannelBOn = True) Then
                            iResult = PXIInterface.SetChannel(False, False, bBanana, bBNC)
                        Else
                            iResult = PXIInterface.SetChannel(False, False, False, False)
                        End If
                    End If
                    If (iResult <> 0) Then Return TrackerError.Write


                ' The third ScannerEnable flag is True whenever at least one channel is on. A
                ' alone gives (True, False, True), and both off gives (False, False, False).
                Case TrackerType.Tracker32, TrackerType.Tracker3200S, TrackerType.Tracker3200SHV

                    If (bChannelAOn = True) Then
                        If (bChannelBOn = True) Then
                            iResult = PXIInterface.SetChannel(bBanana, bBNC, bBanana, bBNC)
                            ' Returning straight after a failed switch write means ScannerEnable
                            ' is not called, so the scanner keeps its previous state.
                            If (iResult <> 0) Then Return TrackerError.Write

                            iResult = PXIInterface.ScannerEnable(True, True, True)
                            If (iResult <> 0) Then Return TrackerError.Write
                        Else
                            iResult = PXIInterface.SetChannel(bBanana, bBNC, False, False)
                            If (iResult <> 0) Then Return TrackerError.Write

                            iResult = PXIInterface.ScannerEnable(True, False, True)
                            If (iResult <> 0) Then Return TrackerError.Write
                        End If
                    Else
                        If (bChannelBOn = True) Then
                            iResult = PXIInterface.SetChannel(False, False, bBanana, bBNC)
                            If (iResult <> 0) Then Return TrackerError.Write

                            iResult = PXIInterface.ScannerEnable(False, True, True)
                            If (iResult <> 0) Then Return TrackerError.Write
                        Else
                            iResult = PXIInterface.SetChannel(False, False, False, False)
                            If (iResult <> 0) Then Return TrackerError.Write

                            iResult = PXIInterface.ScannerEnable(False, False, False)
                            If (iResult <> 0) Then Return TrackerError.Write
                        End If
                    End If

                Case TrackerType.Tracker5100DS
                    Return TrackerError.InvalidTacker
                Case TrackerType.Tracker2800

                    ' With giInterfaceType 1 the Tracker2800 follows exactly the Tracker32
                    ' sequence, switches first and scanner second.
                    If (giInterfaceType = 1) Then
                        If (bChannelAOn = True) Then
                            If (bChannelBOn = True) Then
                                iResult = PXIInterface.SetChannel(bBanana, bBNC, bBanana, bBNC)
                                If (iResult <> 0) Then Return TrackerError.Write

                                iResult = PXIInterface.ScannerEnable(True, True, True)
                                If (iResult <> 0) Then Return TrackerError.Write
                            Else
                                iResult = PXIInterface.SetChannel(bBanana, bBNC, False, False)
                                If (iResult <> 0) Then Return TrackerError.Write

                                iResult = PXIInterface.ScannerEnable(True, False, True)
                                If (iResult <> 0) Then Return TrackerError.Write
                            End If
                        Else
                            If (bChannelBOn = True) Then
                                iResult = PXIInterface.SetChannel(False, False, bBanana, bBNC)
                                If (iResult <> 0) Then Return TrackerError.Write

                                iResult = PXIInterface.ScannerEnable(False, True, True)
                                If (iResult <> 0) Then Return TrackerError.Write
                            Else
                                iResult = PXIInterface.SetChannel(False, False, False, False)
                                If (iResult <> 0) Then Return TrackerError.Write

                                iResult = PXIInterface.ScannerEnable(False, False, False)
                                If (iResult <> 0) Then Return TrackerError.Write
                            End If
                        End If
                    Else
                        ' Any other giInterfaceType ignores bChannelBOn and makes no scanner call.
                        ' Channel A on passes (bBanana, False, False, bBNC); channel A off passes
                        ' (False, bBNC, bBanana, False).
                        If (bChannelAOn = True) Then
                            iResult = PXIInterface.SetChannel(bBanana, False, False, bBNC)
                        Else
                            iResult = PXIInterface.SetChannel(False, bBNC, bBanana, False)
                        End If
                        If (iResult <> 0) Then Return TrackerError.Write
                    End If

                Case Else
                    Return TrackerError.InvalidTacker
            End Select
            ' Every supported branch that finishes without an early return reaches this point and
            ' reports success.
            Return TrackerError.None
        Catch ex As Exception
            ' Stores the exception so its details stay available after the call returns the
            ' generic SoftwareError code.
            exError = ex
            Return TrackerError.SoftwareError
        End Try
    End Function
End Class
