Imports ADODB
Imports System.Text

Module Pin

    ''' <summary>
    ''' Walks every HPIN.DBF record for the current component, inserts one Pin row per record into
    ''' cnnDatabase, and then hands each of the pin's four range blocks to LoadRanges. Any runtime
    ''' error, including a pin-state memo shorter than 135 characters, jumps to EH, which reports
    ''' the error and stops the whole load.
    ''' </summary>
    Sub LoadPins( _
        ByRef strPackage As String, _
        ByRef NumberofPins As Integer, _
        ByRef strSlot As String, _
        ByVal sUpperLevels As String _
        )

        Dim iReturnCode As Integer
        Dim iFound As Integer
        Dim sFieldList As String
        Dim sInsertValues As String
        Dim Column1 As String
        Dim Column5 As Integer
        Dim Column13 As Integer
        Dim iResult As Byte
        Dim applychkAbsence As Integer
        Dim cmdInsertPin As ADODB.Command
        Dim TempReader As ADODB.Recordset
        Dim bPins As Byte
        Dim vScanPin As Object
        Dim bUniquePin As Integer
        Dim bYDirection As Integer
        Dim bXDirection As Integer
        Dim bAxisMode As Byte
        Dim vTestProbeX As Object
        Dim sTestProbeY As String
        Dim iStartX As Integer
        Dim iStartY As Integer
        Dim iAdjustX As Integer
        Dim iAdjustY As Integer
        Dim iAZValue As Integer
        Dim iShort As Integer
        Dim strChannel As String
        Dim cmdGetPin As ADODB.Command
        Dim sPin As String

        Dim strADO As String
        Dim Loop_Renamed As Integer
        Dim ZOffset As String = ""
        Dim ZOffset2 As String = ""
        Dim vZOffset3 As Object
        Dim ZOffset3 As String

        Dim sCodebasePath As String
        Dim strName As String

        Dim bHasRanging As Boolean
        Dim strPin_Name As String

        ZOffset3 = ""
        sTestProbeY = ""
        On Error GoTo EH

        sCodebasePath = ""
        sPin = ""
        strADO = ""
        strChannel = ""

        Dim sb As New Text.StringBuilder

        ' The table sits under systemPath in one folder per board and one per section, so boardID
        ' and sectionID must be set before this call.
        sCodebasePath = systemPath & "\BRD" & boardID & "\SECT" & sectionID & "\HPIN.DBF"
        iReturnCode = OpenCodebase(sCodebasePath)

        ' A zero handle means the table could not be opened, so the flag DoAbort is raised and no
        ' cleanup is needed because nothing is open.
        If iReturnCode = 0 Then
            DoAbort = True
            Exit Sub
        End If
        ' The default tag has to be selected before d4seek and d4seekNext, because both search on
        ' that index for componentID.
        CodeBase.d4tagSelect(iReturnCode, CodeBase.d4tagDefault(iReturnCode))

        If CodeBase.d4top(iReturnCode) <> 0 Then
            strADO = "No pins found for this Component."
            GoTo EH
        End If

        ' d4seek returns 0 only on a match, so a nonzero result leaves the loop at once without
        ' inserting anything.
        iFound = CodeBase.d4seek(iReturnCode, componentID)

        Do
            If iFound <> 0 Then
                Exit Do
            End If

            Dim iCompIDField As Integer
            Dim iPinField As Integer
            Dim iPinState As Integer

            Dim sCompID As String
            Dim sPinState As String
            Dim bTmpByte As Byte

            iCompIDField = CodeBase.d4field(iReturnCode, "COMPID")
            iPinField = CodeBase.d4field(iReturnCode, "PIN")
            iPinState = CodeBase.d4field(iReturnCode, "PINST")

            sCompID = CodeBase.f4str(iCompIDField).TrimEnd()
            sPin = CodeBase.f4str(iPinField)
            sPinState = CodeBase.f4memoStr(iPinState)

            ' Byte 133 packs flags: bit 16 marks a scan pin, bit 64 a unique pin, and bit 32 picks
            ' the channel through GetChannel; its low nibble is read again later as the range
            ' mask.
            bTmpByte = Asc(sPinState.Substring(133, 1))
            vScanPin = bTmpByte And 16
            bUniquePin = bTmpByte And 64
            Column13 = bTmpByte And 32

            ' Byte 134 holds two 2-bit fields. For example, byte 20 gives 20 And 12 = 4, so
            ' GetPulse returns 1, and 20 And 48 = 16, so GetPulseType returns 1.
            bTmpByte = Asc(sPinState.Substring(134, 1))
            bYDirection = bTmpByte And 12
            bXDirection = bTmpByte And 48

            'pin starting x
            bTmpByte = Asc(sPinState.Substring(123, 1))
            iResult = Asc(sPinState.Substring(124, 1))

            vTestProbeX = ToShort(bTmpByte, iResult)
            'pin starting y
            bTmpByte = Asc(sPinState.Substring(125, 1))
            iResult = Asc(sPinState.Substring(126, 1))

            sTestProbeY = ToShort(bTmpByte, iResult)
            'X and Y BGA Ball values
            bTmpByte = Asc(sPinState.Substring(127, 1))
            iResult = Asc(sPinState.Substring(128, 1))
            ZOffset3 = ToShort(bTmpByte, iResult)
            ' Z is forced to 0 when there is no prober or no gdZMax. Example with raw 100,
            ' gdZOffset 10, gdZMax 150 and gdZNewOffset 5: in Access mode (110*2)-150+5 = 75,
            ' otherwise 110-150+5 = -35.
            If gdZMax = 0 Or gbProber = False Then
                ZOffset3 = 0
            Else
                If gbAccess = True Then
                    ZOffset3 = CInt((ZOffset3 + gdZOffset) * 2 - gdZMax + gdZNewOffset)
                Else
                    ZOffset3 = CInt(ZOffset3 + gdZOffset - gdZMax + gdZNewOffset)
                End If
            End If

            ShowProgress(sPinState.Substring(0, 10), 4)

            'Development (for new database)
            sFieldList = "CompNetId, NetName, PinNumber, Name, DutyCycle, AutoRange, ScanPin, UniquePin, PulseType, Pulse, PulseLevel, Channel, OrderNumber, RelayNumber, TestProbeNumber, " & _
                "TestProbeX, TestProbeY, TestProbeZ, CommonProbeNumber, CommonProbeX, CommonProbeY, CommonProbeZ, PinImage, Shorts, CorrectionSteps, " & _
                "Instructions, Z1Signal, GetImage, Z1Image, Pause"

            ' Byte 41 is stored as its numeric code in DutyCycle, and byte 42 is divided by ten
            ' for PulseLevel, so a byte of 25 becomes "2.5".
            Column1 = Asc(sPinState.Substring(41, 1))

            strPin_Name = Asc(sPinState.Substring(42, 1)) / 10
            ' PinOrderNumber is shared module state and is never reset in this method, so the
            ' numbering carries on from whatever the caller last left.
            PinOrderNumber += 1


            ' Column5 must start at 0 because GetRelayNumber only assigns a relay in some branches
            ' and treats 0 as "use the pin number".
            Column5 = 0

            If strPackage.ToUpper = "PROBE" Or strPackage.ToUpper = "MULTI" Then
            Else
                Call GetRelayNumber(strPackage, NumberofPins, CInt(sPin), strChannel, Column5)
            End If

            sb = New Text.StringBuilder("")

            ' Row sPin-1 of ShortsArray lists the pins shorted to this pin. Zero entries are
            ' skipped, so a row of 3, 7, 0 becomes "3, 7", and a pin beyond the last row gets an
            ' empty string.
            If ShortsArray.GetUpperBound(0) >= CInt(sPin) - 1 Then

                For iShort = 0 To ShortsArray.GetUpperBound(1)
                    'if the shortpin # array has contents then add them to the 
                    'shortpin field with ',' as the seperator "1, 2"
                    bTmpByte = CByte(ShortsArray(CInt(sPin) - 1, iShort))
                    If bTmpByte > 0 Then
                        If sb.ToString.Length = 0 Then
                            sb = New StringBuilder(CStr(bTmpByte))
                        Else
                            sb.Append(", " & CStr(bTmpByte))
                        End If
                    End If
                Next

            End If

            ' The name and label come from fixed-width fields of 10 and 20 characters. NULs and
            ' single quotes are stripped because both values are embedded inside quoted SQL
            ' literals below.
            pinName = sPinState.Substring(0, 10)

            pinName = pinName.Replace(ChrW(0), "")
            pinName = pinName.Replace("'", "")
            pinName = pinName.Trim()

            strName = sPinState.Substring(10, 20)
            strName = strName.Replace(ChrW(0), "")
            strName = strName.Replace("'", "")
            strName = strName.Trim()

            ' The values must stay in exactly the order of sFieldList. TestProbeZ carries the
            ' adjusted Z, the common-probe fields are zero, PinImage is NULL, Z1Signal is TRUE,
            ' and the remaining flags are FALSE.
            sInsertValues = componentPK & ", '" & strName & "', " & _
                    ConvertToInteger(sPin) & ", '" & _
                    pinName & "', '" & Column1 & "',  " & _
                    Asc(sPinState.Substring(129, 1)) & ", " & vScanPin.ToString & ", " & bUniquePin & ", '" & _
                    PulseType(GetPulseType(bXDirection)) & "', '" & _
                    Pulse(GetPulse(bYDirection)) & "', '" & _
                    strPin_Name.ToString & "', '" & _
                    channel(GetChannel(Column13)) & "', " & _
                    PinOrderNumber & ", " & _
                    Column5 & ", " & _
                    0 & ", " & _
                    vTestProbeX.ToString & ", " & _
                    sTestProbeY.ToString & ", " & _
                    "'" & ZOffset3.ToString & "', " & _
                    0 & ", " & _
                    0 & ", " & _
                    0 & ", " & _
                    0 & ", " & _
                    "NULL, " & _
                    "'" & sb.ToString & "', " & _
                    0 & ", " & _
                    "'', " & _
                    "TRUE, " & _
                    "FALSE, " & _
                    "FALSE, " & _
                    "FALSE"

            cmdInsertPin = New ADODB.Command()

            cmdInsertPin.CommandType = ADODB.CommandTypeEnum.adCmdText

            cmdInsertPin.CommandText = "INSERT INTO Pin (" & sFieldList & ") VALUES (" & _
                              sInsertValues & ")"

            cmdInsertPin.ActiveConnection = cnnDatabase
            cmdInsertPin.Execute()

            'insert into the database
            cmdInsertPin = Nothing

            'pin retrieval is based on component and pinorder number
            'pinPK is used in ref code and pintypes
            cmdGetPin = New ADODB.Command()
            cmdGetPin.CommandType = CommandTypeEnum.adCmdText
            ' @@identity returns the key generated by the previous insert on this connection. The
            ' query therefore has to run right after the Pin insert, before anything else inserts
            ' on cnnDatabase.
            cmdGetPin.CommandText = "SELECT @@identity as NewId FROM Pin"
            cmdGetPin.ActiveConnection = cnnDatabase

            TempReader = cmdGetPin.Execute()
            pinPK = TempReader.Fields(0).Value()
            TempReader.Close()
            cmdGetPin = Nothing

            pinID = sPin.TrimEnd()
            pinNumber = sPin

            bTmpByte = Asc(sPinState.Substring(133, 1))
            ' The low four bits say which of the four ranges are present, bit 1 for range 0 up to
            ' bit 8 for range 3.
            bPins = bTmpByte And 15
            ' The base of 24 is raised by 20 before every LoadRanges call, so ranges 0 to 3
            ' receive offsets 44, 64, 84 and 104.
            applychkAbsence = 24

            bTmpByte = Asc(sPinState.Substring(30, 1))
            iResult = Asc(sPinState.Substring(31, 1))
            ' Bytes 30 to 37 hold four 16-bit values that become the start and adjust coordinates
            ' for the ranges, according to the axis mode in byte 130.
            vZOffset3 = ToShort(bTmpByte, iResult)
            bTmpByte = Asc(sPinState.Substring(32, 1))
            iResult = Asc(sPinState.Substring(33, 1))
            ZOffset = ToShort(bTmpByte, iResult)
            bTmpByte = Asc(sPinState.Substring(34, 1))
            iResult = Asc(sPinState.Substring(35, 1))
            ZOffset2 = ToShort(bTmpByte, iResult)
            bTmpByte = Asc(sPinState.Substring(36, 1))
            iResult = Asc(sPinState.Substring(37, 1))
            iAZValue = ToShort(bTmpByte, iResult)

            bAxisMode = Asc(sPinState.Substring(130, 1))

            For Loop_Renamed = 0 To 3

                ' The coordinates are cleared on every pass, so any that the axis mode does not
                ' set reach LoadRanges as 0.
                iStartX = 0 : iStartY = 0 : iAdjustX = 0 : iAdjustY = 0
                bHasRanging = True

                Select Case Loop_Renamed
                    Case 0
                        If (bPins And 1) = 0 Then
                            bHasRanging = False
                        End If

                        ' Mode 0, and any unknown mode, gives every range all four values. Mode 1
                        ' (X only) gives range n the nth value as its start X. Mode 2 (Y only)
                        ' gives range n the nth value as its adjust X.
                        Select Case bAxisMode
                            Case 0 'Both
                                iStartX = vZOffset3
                                iStartY = ConvertToInteger(ZOffset)
                                iAdjustX = ConvertToInteger(ZOffset2)
                                iAdjustY = iAZValue
                            Case 1 'Xonly
                                iStartX = vZOffset3
                            Case 2 'Yonly
                                iAdjustX = vZOffset3
                            Case Else
                                iStartX = vZOffset3
                                iStartY = ConvertToInteger(ZOffset)
                                iAdjustX = ConvertToInteger(ZOffset2)
                                iAdjustY = iAZValue
                        End Select

                    Case 1
                        If (bPins And 2) = 0 Then
                            bHasRanging = False
                        End If

                        Select Case bAxisMode
                            Case 0
                                iStartX = vZOffset3
                                iStartY = ConvertToInteger(ZOffset)
                                iAdjustX = ConvertToInteger(ZOffset2)
                                iAdjustY = iAZValue
                            Case 1
                                iStartX = ConvertToInteger(ZOffset)
                            Case 2
                                iAdjustX = ConvertToInteger(ZOffset)
                            Case Else
                                iStartX = vZOffset3
                                iStartY = ConvertToInteger(ZOffset)
                                iAdjustX = ConvertToInteger(ZOffset2)
                                iAdjustY = iAZValue
                        End Select

                    Case 2
                        If (bPins And 4) = 0 Then
                            bHasRanging = False
                        End If

                        Select Case bAxisMode
                            Case 0
                                iStartX = vZOffset3
                                iStartY = ConvertToInteger(ZOffset)
                                iAdjustX = ConvertToInteger(ZOffset2)
                                iAdjustY = iAZValue
                            Case 1
                                iStartX = ConvertToInteger(ZOffset2)
                            Case 2
                                iAdjustX = ConvertToInteger(ZOffset2)
                            Case Else
                                iStartX = vZOffset3
                                iStartY = ConvertToInteger(ZOffset)
                                iAdjustX = ConvertToInteger(ZOffset2)
                                iAdjustY = iAZValue
                        End Select

                    Case 3
                        If (bPins And 8) = 0 Then
                            bHasRanging = False
                        End If

                        Select Case bAxisMode
                            Case 0
                                iStartX = vZOffset3
                                iStartY = ConvertToInteger(ZOffset)
                                iAdjustX = ConvertToInteger(ZOffset2)
                                iAdjustY = iAZValue
                            Case 1
                                iStartX = iAZValue
                            Case 2
                                iAdjustX = iAZValue
                            Case Else
                                iStartX = vZOffset3
                                iStartY = ConvertToInteger(ZOffset)
                                iAdjustX = ConvertToInteger(ZOffset2)
                                iAdjustY = iAZValue
                        End Select
                End Select


                applychkAbsence = applychkAbsence + 20

                ' In gold-disk mode every range is loaded even when its bit is clear, and
                ' bHasRanging tells LoadRanges which case applies.
                If bHasRanging = True Or bGoldDiskMode = True Then

                    Call LoadRanges( _
                    sPinState, _
                    applychkAbsence, _
                    bHasRanging, _
                    iStartX, _
                    iStartY, _
                    iAdjustX, _
                    iAdjustY, _
                    Loop_Renamed, _
                    sUpperLevels & ": " & sPin _
                    )
                End If
            Next
            ' d4seekNext moves to the next record with the same key and returns 0 only while more
            ' records for this component remain.
            iFound = CodeBase.d4seekNext(iReturnCode, componentID)    'Find next or last record (if there is one)
        Loop While iFound = 0 And Not DoAbort

        cmdGetPin = Nothing
        CloseCodebase(iReturnCode)
        Exit Sub
' The handler runs for any error raised in the loop, so the table is closed here as well as on the
' normal exit path.
EH:
        Call DisplayMessage(sUpperLevels & ": Pin " & sPin & ": " & If(Err.Number = 0, strADO, Err.Description), MsgBoxStyle.Information, "Pin")
        If Err.Number <> 0 Then DoAbort = True
        cmdGetPin = Nothing
        CloseCodebase(iReturnCode)
    End Sub

    ''' <summary>
    ''' Looks up a single multiplier for the pair of units and returns the product as a string, for
    ''' example 10 Mils to Microns gives 254 and 2 MM to Mils gives 78.74. A pair with the same unit
    ''' on both sides, or an unknown name, keeps the factor at 0 and returns the value unchanged.
    ''' </summary>
    Function ConvertUOM(ByVal dCurrentValue As Double, ByVal sNewUOM As String, ByVal sCurrentUOM As String) As String

        Dim dblFactor As Double
        Dim sReturnMessage As String = String.Empty

        Select Case sCurrentUOM
            Case "Mils"
                Select Case sNewUOM
                    Case "Microns"
                        dblFactor = 25.4
                    Case "MM"
                        dblFactor = 0.0254
                    Case "Inches"
                        dblFactor = 0.001
                    Case Else
                        dblFactor = 0
                End Select
            Case "Microns"
                Select Case sNewUOM
                    Case "Mils"
                        dblFactor = 0.03937
                    Case "MM"
                        dblFactor = 0.001
                    Case "Inches"
                        dblFactor = 0.00003937
                    Case Else
                        dblFactor = 0
                End Select
            Case "MM"
                Select Case sNewUOM
                    Case "Mils"
                        dblFactor = 39.37
                    Case "Microns"
                        dblFactor = 1000
                    Case "Inches"
                        dblFactor = 0.03937
                    Case Else
                        dblFactor = 0
                End Select
            Case "Inches"
                Select Case sNewUOM
                    Case "Mils"
                        dblFactor = 1000
                    Case "MM"
                        dblFactor = 25.4
                    Case "Microns"
                        dblFactor = 25400
                    Case Else
                        dblFactor = 0
                End Select
            Case Else
                dblFactor = 0
        End Select

        If dblFactor = 0 Then
            sReturnMessage = CStr(dCurrentValue)
            ConvertUOM = sReturnMessage
        Else
            ConvertUOM = CStr(dCurrentValue * dblFactor)
        End If

    End Function

    ''' <summary>
    ''' A set channel bit maps to index 0 and a clear one to index 1 in the channel table.
    ''' </summary>
    Private Function GetChannel(ByRef channel As Integer) As Integer
        If channel > 0 Then
            GetChannel = 0
        Else
            GetChannel = 1
        End If
    End Function

    ''' <summary>
    ''' The input is byte 134 masked with 12, so 0 maps to index 0, 4 to index 1, and 8 or 12 to
    ''' index 2.
    ''' </summary>
    Private Function GetPulse(ByRef p As Integer) As Integer
        If p = 0 Then
            GetPulse = 0
        ElseIf p = 4 Then
            GetPulse = 1
        Else
            GetPulse = 2
        End If
    End Function

    ''' <summary>
    ''' The input is byte 134 masked with 48, so 0 maps to index 0, 16 to index 1, and 32 or 48 to
    ''' index 2.
    ''' </summary>
    Private Function GetPulseType(ByRef p As Integer) As Integer
        If p = 0 Then
            GetPulseType = 0
        ElseIf p = 16 Then
            GetPulseType = 1
        Else
            GetPulseType = 2
        End If
    End Function

    ''' <summary>
    ''' Maps a pin to a relay on a 64-relay head according to the package layout, and returns the
    ''' result through iRelay and strChannel. iPin is ByRef but receives a converted expression from
    ''' LoadPins, so the shifts in the 2X cases never reach the caller's pin.
    ''' </summary>
    Private Sub GetRelayNumber(ByRef strPkg As String, ByRef iPins As Integer, ByRef iPin As Integer, ByRef strChannel As String, ByRef iRelay As Integer)
        Dim iFirstChup As Integer
        ' Integer assignment rounds the half, so 14 pins give 7, and an odd count such as 7 rounds
        ' 3.5 to 4.
        iFirstChup = iPins / 2

        Select Case strPkg.ToUpper
            Case "DIP"
                If iPin > iFirstChup Then
                    ' Pins in the second half continue upward from 64 minus the half. With 14
                    ' pins, pin 9 gives (64-7)+(9-7) = 59, while pins 1 to 7 fall through to relay
                    ' = pin.
                    iRelay = (64 - iFirstChup) + (iPin - iFirstChup)
                End If
            Case "BOTH"
                If iPin > iFirstChup Then
                    ' Second-half pins count down from relay 64. With 14 pins, pin 8 gives 64 and
                    ' pin 14 gives 58.
                    iRelay = 64 - (iPin - (iFirstChup + 1))
                End If
            Case "SIP"
                ' Odd pins take relays 1, 2, 3 and so on (pin 5 gives 5-2 = 3), and even pins
                ' count down from 64 (pin 4 gives 64-2+1 = 63).
                If iPin Mod 2 = 0 Then
                    iRelay = (64 - (iPin / 2)) + 1
                Else
                    iRelay = iPin - ((iPin - 1) / 2)
                End If
            Case "FRONT"
            Case "DIP 2X"
                ' Pins from 33 up to 32 plus twice the excess of the half over 32 move to channel
                ' B with both pin and half shifted down by 32. With 100 pins, pin 40 becomes pin 8
                ' with half 18 and so gets relay 8, while pin 70 stays on A and gets 64-50+20 =
                ' 34.
                If (iPin > 32) And (iPin <= (32 + (iFirstChup - 32) * 2)) Then
                    iPin = iPin - 32
                    iFirstChup = iFirstChup - 32
                    strChannel = "B"
                End If

                If iPin > iFirstChup Then
                    iRelay = (64 - iFirstChup) + (iPin - iFirstChup)
                End If

            Case "SIP 2X"
                ' Pins above 64 go to channel B and are renumbered from 1, so pin 70 becomes 6 and
                ' gets relay 64-3+1 = 62 under the SIP rule.
                If iPin > 64 Then
                    strChannel = "B"
                    iPin = iPin - 64
                End If
                If iPin Mod 2 = 0 Then
                    iRelay = (64 - (iPin / 2)) + 1
                Else
                    iRelay = iPin - ((iPin - 1) / 2)
                End If

        End Select

        ' FRONT and any unlisted package, as well as pins that no branch assigned, fall back to
        ' the relay equal to the pin, which relies on the caller passing 0 in iRelay.
        If iRelay = 0 Then
            iRelay = iPin
        End If

    End Sub

End Module
