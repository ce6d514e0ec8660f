Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports System.IO
Imports System.IO.StringReader
Imports System.IO.StreamReader
Imports System.Data.OleDb

Partial Module ModGlobal

#Region "Relay Assignments"

    ''' <summary>
    ''' iRelay is both input and output: layouts that assign nothing keep the incoming value, and a
    ''' final 0 becomes the pin number. strChannel is read only when bCommon is True, where channel
    ''' B shifts the relay up by one bank into a single common numbering; otherwise some layouts set
    ''' it.
    ''' </summary>
    Public Sub g_GetRelayNumber(ByVal strPkg As String, ByVal iPins As Integer,
                         ByVal iPin As Short, ByRef strChannel As String, ByRef iRelay As Integer,
                         Optional ByVal bCommon As Boolean = False)

        Dim iMaxRelays As Integer

        Dim j As Integer
        Dim iHalfPins As Integer

        ' Half the pin count splits two-row packages into their rows; for a 16-pin DIP this is 8.
        iHalfPins = ConvertToInteger(ConvertToDouble(iPins) / 2)

        Try
            'Find max number of relays on board
            If g_HardwareUsed = eBOARDTYPE.eCable Then
                ' The cable board has 40 relays per bank and every other board type has 64;
                ' iMaxRelays is the bank size used by every formula below.
                iMaxRelays = 40
            ElseIf g_HardwareUsed = eBOARDTYPE.eDIP Then
                iMaxRelays = 64
            Else
                iMaxRelays = 64
            End If

            ' Pin 0 returns relay 0 at once and skips the pin-number fallback at the end.
            If iPin = 0 Then
                iRelay = 0
                Exit Sub
            End If

            ' A Nothing package name throws in ToUpper and lands in the handler, leaving iRelay as
            ' passed in.
            Select Case strPkg.ToUpper
                Case "DIP"
                    ' First-row pins keep the incoming iRelay, while second-row pins fill the top
                    ' of the bank in ascending order; with 64 relays and 16 pins, pin 9 gives 64 -
                    ' 8 + 1 = 57 and pin 16 gives 64.
                    If iPin > iHalfPins Then iRelay = (iMaxRelays - iHalfPins) + (iPin - iHalfPins)

                    If bCommon = True Then
                        If strChannel = "B" Then iRelay = If(iRelay = 0, CInt(iPin), iRelay) + iMaxRelays
                    End If

                Case "BOTH"
                    ' Here the second row runs downward from the top relay; with 16 pins, pin 9
                    ' gives 64 - 0 = 64 and pin 16 gives 64 - 7 = 57.
                    If iPin > iHalfPins Then iRelay = (iMaxRelays) - (iPin - (iHalfPins + 1))

                    If bCommon = True Then
                        If strChannel = "B" Then iRelay = If(iRelay = 0, CInt(iPin), iRelay) + iMaxRelays
                    End If

                Case "SIP"
                    ' Pins alternate between the two ends of the bank: odd pins count up as (pin +
                    ' 1) / 2 and even pins count down from the top, so pin 1 gives 1, pin 3 gives
                    ' 2, pin 2 gives 64 and pin 4 gives 63.
                    If iPin Mod 2 = 0 Then
                        iRelay = ConvertToInteger(ConvertToDouble(iMaxRelays) - ConvertToDouble(iPin) / 2) + 1
                    Else
                        iRelay = ConvertToInteger(ConvertToDouble(iPin) - ((ConvertToDouble(iPin) - 1) / 2))
                    End If

                ' These packages assign nothing, so the incoming iRelay or the pin-number fallback
                ' applies.
                Case "PROBE", "MULTI", "FRONT"
                Case "DIP 2X"

                    ' With 96 pins on a 64-relay board, pins 1 to 32 keep their number, 33 to 48
                    ' add 32 (33 gives 65), 65 to 96 subtract 32 (96 gives 64), and 49 to 64 add
                    ' 64 (49 gives 113).
                    If bCommon = True Then
                        If iPin <= CInt(iMaxRelays / 2) Then
                            iRelay = iPin
                        ElseIf iPin <= CInt(iPins / 2) Then
                            iRelay = iPin + 32
                        ElseIf iPin > CInt(iMaxRelays / 2) + (iPins - iMaxRelays) Then
                            iRelay = iPin - (iPins - iMaxRelays)
                        Else
                            iRelay = iPin + 32 + (128 - iPins)
                        End If
                    Else
                        ' For the same 96-pin case, pins 1 to 32 give relays 1 to 32 on A, 33 to
                        ' 48 give 1 to 16 on B, 49 to 64 give 33 to 48 on B, and 65 to 96 give 33
                        ' to 64 on A.
                        If iPin > CInt(iMaxRelays / 2) Then
                            If iPin <= iHalfPins Then 'if in the first half, begin at
                                iRelay = ConvertToShort(iPin - CInt(iMaxRelays / 2)) 'relay 1
                                strChannel = "B"
                            ElseIf iPin <= iPins - CInt(iMaxRelays / 2) Then
                                iRelay = ConvertToShort((iPin - iHalfPins) + CInt(iMaxRelays / 2)) 'two relays for every
                                strChannel = "B"
                                'pair of pins, starting at relay 33
                            Else
                                iRelay = ConvertToShort(iMaxRelays - (iPins - iPin)) 'continue sequentially from 
                                strChannel = "A"
                                'previous calculation(s)
                            End If
                        Else
                            iRelay = iPin
                            strChannel = "A"
                        End If
                    End If
                Case "SIP 2X"

                    ' Pins up to one bank follow the SIP pattern, and later pins move to the upper
                    ' half of the common range; with 64 relays, pin 65 gives 32 + 33 = 65 and pin
                    ' 66 gives 160 - 33 + 1 = 128.
                    If bCommon = True Then
                        If iPin Mod 2 = 0 Then
                            If iPin <= iMaxRelays Then
                                iRelay = (iMaxRelays) - CInt(iPin / 2) + 1
                            Else
                                iRelay = 160 - CInt(iPin / 2) + 1
                            End If
                        Else
                            If iPin <= iMaxRelays Then
                                iRelay = CInt((iPin + 1) / 2)
                            Else
                                iRelay = 32 + CInt((iPin + 1) / 2)
                            End If
                        End If
                    Else
                        ' Pins past one bank move to channel B and are renumbered from 1 before
                        ' the SIP formula; iPin is ByVal, so the caller's pin is unchanged, and
                        ' pin 66 becomes 2, giving relay 64 on B.
                        If iPin > iMaxRelays Then strChannel = "B" : iPin = iPin - ConvertToShort(iMaxRelays) Else strChannel = "A"
                        If iPin Mod 2 = 0 Then
                            iRelay = ConvertToInteger(ConvertToDouble(iMaxRelays) - ConvertToDouble(iPin) / 2) + 1
                        Else
                            iRelay = ConvertToInteger(ConvertToDouble(iPin) - ((ConvertToDouble(iPin) - 1) / 2))
                        End If
                    End If

                Case "MULTISIP"
                    ' HVX16 boards number a multi-SIP like SIP 2X in common mode but never set a
                    ' channel; other boards use the plain SIP pattern plus the channel B offset.
                    If g_HardwareUsed = eBOARDTYPE.HVX16CL_Dual_1A_2Bvcc Or
                       g_HardwareUsed = eBOARDTYPE.HVX16_Dual_1A_2B Or
                       g_HardwareUsed = eBOARDTYPE.HVX16_Quadruple Then

                        If bCommon = True Then
                            If iPin Mod 2 = 0 Then
                                If iPin <= iMaxRelays Then
                                    iRelay = (iMaxRelays) - CInt(iPin / 2) + 1
                                Else
                                    iRelay = 160 - CInt(iPin / 2) + 1
                                End If
                            Else
                                If iPin <= iMaxRelays Then
                                    iRelay = CInt((iPin + 1) / 2)
                                Else
                                    iRelay = 32 + CInt((iPin + 1) / 2)
                                End If
                            End If
                        Else
                            If iPin Mod 2 = 0 Then
                                iRelay = ConvertToInteger(ConvertToDouble(iMaxRelays) - ConvertToDouble(iPin) / 2) + 1
                            Else
                                iRelay = ConvertToInteger(ConvertToDouble(iPin) - ((ConvertToDouble(iPin) - 1) / 2))
                            End If
                        End If
                    Else
                        If iPin Mod 2 = 0 Then
                            iRelay = ConvertToInteger(ConvertToDouble(iMaxRelays) - ConvertToDouble(iPin) / 2) + 1
                        Else
                            iRelay = ConvertToInteger(ConvertToDouble(iPin) - ((ConvertToDouble(iPin) - 1) / 2))
                        End If

                        If bCommon = True Then
                            If strChannel = "B" Then iRelay = iRelay + iMaxRelays
                        End If
                    End If
                Case "DIP II"
                    iRelay = 0
                Case "SIP II"
                    ' j is the pin's position within its bank of iMaxRelays pins, and the bank's
                    ' start is added back after the SIP pattern; with 64 relays, pin 65 has j = 1
                    ' and gives 65, and pin 66 has j = 2 and gives 64 + 64 = 128.
                    j = iPin - ConvertToInteger(Int(CType(iPin - 1, Double) / iMaxRelays) * iMaxRelays) 'calc relative pin
                    If iPin Mod 2 = 0 Then
                        iRelay = ConvertToInteger(Int(CType(iPin - 1, Double) / iMaxRelays) * iMaxRelays) + ConvertToInteger(Int(ConvertToDouble(iMaxRelays) - ConvertToDouble(j) / 2) + 1)
                    Else
                        iRelay = ConvertToInteger(Int(CType(iPin - 1, Double) / iMaxRelays) * iMaxRelays) + ConvertToInteger(Int(ConvertToDouble(j) - ((ConvertToDouble(j) - 1) / 2)))
                    End If

                Case "CABLE"
                    ' On HVX16 boards, pins past one bank go to channel B in channel mode or are
                    ' pushed above both banks in common mode; with 64 relays, pin 70 gives relay 6
                    ' on B or relay 134.
                    If g_HardwareUsed = eBOARDTYPE.HVX16CL_Dual_1A_2Bvcc Or
                       g_HardwareUsed = eBOARDTYPE.HVX16_Dual_1A_2B Or
                       g_HardwareUsed = eBOARDTYPE.HVX16_Quadruple Then

                        If bCommon = True Then
                            If iPin > iMaxRelays Then
                                iRelay = iPin + iMaxRelays
                            Else
                                iRelay = iPin
                            End If
                        Else
                            If iPin > iMaxRelays Then
                                iRelay = ConvertToShort(iPin - iMaxRelays)
                                strChannel = "B"
                            Else
                                iRelay = iPin
                                strChannel = "A"
                            End If
                        End If
                    Else
                        iRelay = iPin
                        If bCommon = True Then
                            If strChannel = "B" Then iRelay = iRelay + iMaxRelays
                        End If
                    End If

                ' Unknown package names, like DIP II above, end with the pin number as the relay
                ' through the fallback below.
                Case Else
                    iRelay = 0
            End Select

            ' Zero here means no layout assigned a relay, so the pin number is used directly.
            If iRelay = 0 Then iRelay = iPin

        Catch ex As Exception
            ' After an exception the outputs keep whatever was assigned before the failure.
            DisplayException(ex)
        End Try

    End Sub

#End Region

#Region "Loop Calibration"
    ''' <summary>
    ''' Only a tracker equal to Tracker(1) has a calibration file; any other tracker or any
    ''' exception gives an empty string. sProber is a numeric string compared against eProber
    ''' values.
    ''' </summary>
    Public Function getLoopCalcFilename(ByVal sTracker As String, ByVal sScanner As String, ByVal sProber As String,
                                        Optional ByVal bPath As Boolean = True) As String

        Try
            Dim sFileName As String 'used for loop calbration

            If sTracker = Tracker(1) Then
                ' With no prober, the scanner alone decides between the scanner and plain file.
                If ConvertToInteger(sProber) = eProber.eNone Then
                    If sScanner = Scanner(1) Then
                        sFileName = "LCSPRO.TXT"
                    Else
                        sFileName = "LCPRO.TXT"
                    End If
                Else
                    Select Case ConvertToInteger(sProber)
                        Case eProber.eAccess
                            sFileName = "LCACCESS.TXT"
                        Case eProber.eProberUSB
                            sFileName = "LCACCUSB.TXT"
                        Case eProber.eAccessXL
                            sFileName = "LCACC2.TXT"
                        Case eProber.eCustom
                            sFileName = "LCCUST.TXT"
                        Case eProber.eDH
                            sFileName = "LCDH.TXT"
                        ' Prober values not listed fall back to the same file as a tracker with no
                        ' prober and a different scanner.
                        Case Else
                            sFileName = "LCPRO.TXT"
                    End Select

                End If
            Else
                Return ""
            End If

            If bPath = True Then
                ' The default folder is built under the shared documents folder with exactly one
                ' separator before the subfolder. It is passed with the setting name to
                ' GetLocalMachineRegKey, and the folder that call returns is used unchanged as the
                ' prefix, so it must end with a separator.
                Dim tmpPath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments)
                tmpPath = System.IO.Path.GetFullPath(tmpPath)
                If tmpPath.Substring(tmpPath.Length - 1) <> "\" Then tmpPath += "\"
                tmpPath += "Dorrovel Hardware Files\"
                tmpPath = GetLocalMachineRegKey("Hardware Files", tmpPath)

                Return tmpPath & sFileName
            Else
                ' Without bPath only the bare file name is returned.
                Return sFileName
            End If
        Catch ex As Exception
            DisplayException(ex)
        End Try
        ' Reached only after an exception, since every other path returns earlier.
        Return ""

    End Function
#End Region


End Module
