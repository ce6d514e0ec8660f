Imports ADODB
Imports System

''' <summary>
''' Reads one measurement range of a pin from the fixed-layout binary string pinStruct and inserts a
''' Range row over CvtWzd.cnnDatabase, but only when its drive, resistance and frequency values pass
''' their checks. LoadRanges reads single bytes at fixed offsets for filter, samples and level. It
''' reads the drive, resistance and frequency bytes at offsets relative to pos, then turns them into
''' column text through the CvtWzd helpers. After the insert it reads the new autonumber into
''' CvtWzd.rangePK, then calls LoadSignatures for the same range. GetResistanceString formats a
''' resistance value with a K for thousands.
''' </summary>
Module Range
    ''' <summary>
    ''' pos is taken ByVal, so the offsets advanced below stay local to this call, and rangeEnabled
    ''' is only read. The call returns without inserting when drive is zero or less, or when
    ''' resistance or frequency fail their checks.
    ''' </summary>
    Public Sub LoadRanges(ByRef pinStruct As String, ByVal pos As Integer, ByRef rangeEnabled As Boolean, ByRef CPin1 As Integer, ByRef CPin2 As Integer, ByRef PCPin1 As Integer, ByRef PCPin2 As Integer, ByVal inRange As String, ByVal sUpperLevels As String)
        ' Declared outside the Try so the Catch message can name the range; it is still 0 if the
        ' failure comes before it is set.
        Dim rangeNumber As Integer
        Try
            Dim lResistance As Integer
            Dim lFrequency As Integer
            Dim sFilter As String
            Dim enabledValue As Integer
            Dim levelValue As Double
            Dim levelText, airValue As String
            Dim dcLevel1, dcLevel2 As Byte
            Dim commonPin1, commonPin2,
                commonPin1Filter, commonPin2Filter As String
            Dim drive1, drive2 As Integer
            Dim maxSamples As Integer
            Dim cmdInsert As Command
            Dim sFields As String
            Dim strValues As String

            commonPin1 = ""
            commonPin2 = ""
            sFilter = ""
            commonPin1Filter = ""
            commonPin2Filter = ""

            ' inRange is zero-based while RangeNumber is one-based: "0" becomes 1.
            rangeNumber = CvtWzd.ConvertToInteger(inRange) + 1
            enabledValue = If(rangeEnabled, 1, 0)

            ' Every byte read takes a one-character Substring at a zero-based offset; if pinStruct
            ' is too short, Substring or the (0) index throws and the Catch reports it instead of
            ' inserting.
            dcLevel1 = Asc(pinStruct.Substring(134, Math.Min(1, pinStruct.Length - 134))(0))
            ' Only the two low bits are kept, so Filter is 0 to 3; byte &H0E gives 2.
            sFilter = dcLevel1 And &H3

            commonPin1 = CPin1
            commonPin2 = CPin2

            commonPin1Filter = PCPin1
            commonPin2Filter = PCPin2

            ' The byte at offset 38 is written to the MaxSamples column, while the clamped
            ' maxSamples below goes to Tolerance.
            drive2 = Asc(pinStruct.Substring(38, Math.Min(1, pinStruct.Length - 38))(0))
            maxSamples = Asc(pinStruct.Substring(39, Math.Min(1, pinStruct.Length - 39))(0))

            ' Adds 2 and caps at 100, so the result lies in 2 to 100: 50 gives 52, 97 gives 99,
            ' and 98 or more gives 100.
            If maxSamples < 98 Then maxSamples = maxSamples + 2 Else maxSamples = 100

            airValue = pinStruct.Substring(40, Math.Min(1, pinStruct.Length - 40))
            ' A byte from 0 to 255 gives 0 to 12.75, which is rounded up to the next fixed step
            ' for DelayText: byte 3 gives 0.15 and "0.2", byte 120 gives 6 and "10". levelValue
            ' itself is written to Delay.
            levelValue = Asc(airValue(0)) / 20
            If levelValue = 0 Then
                levelText = "0"
            ElseIf levelValue > 0 And levelValue <= 0.05 Then
                levelText = "0.05"
            ElseIf levelValue > 0.05 And levelValue <= 0.1 Then
                levelText = "0.1"
            ElseIf levelValue > 0.1 And levelValue <= 0.2 Then
                levelText = "0.2"
            ElseIf levelValue > 0.2 And levelValue <= 0.5 Then
                levelText = "0.5"
            ElseIf levelValue > 0.5 And levelValue <= 1 Then
                levelText = "1"
            ElseIf levelValue > 1 And levelValue <= 2 Then
                levelText = "2"
            ElseIf levelValue > 2 And levelValue <= 5 Then
                levelText = "5"
            ElseIf levelValue > 5 Then
                levelText = "10"
            Else
                levelText = "0"
            End If
            ' After these steps the two drive bytes come from zero-based pos+11 and pos+12,
            ' resistance from pos+13 to pos+16 and frequency from pos+17 and pos+18.
            pos = pos + 12
            dcLevel1 = Asc(pinStruct.Substring(pos - 1, Math.Min(1, pinStruct.Length - (pos - 1)))(0))
            pos = pos + 1
            dcLevel2 = Asc(pinStruct.Substring(pos - 1, Math.Min(1, pinStruct.Length - (pos - 1)))(0))
            drive1 = CvtWzd.BytesToShort(dcLevel1, dcLevel2)
            ' A drive of 60 still inserts the row, but with Enabled 0.
            If drive1 = 60 Then enabledValue = 0
            ' A drive of zero or less skips both the insert and LoadSignatures without any
            ' message.
            If drive1 > 0 Then
                pos = pos + 1
                dcLevel1 = Asc(pinStruct.Substring(pos - 1, Math.Min(1, pinStruct.Length - (pos - 1)))(0))
                pos = pos + 1
                dcLevel2 = Asc(pinStruct.Substring(pos - 1, Math.Min(1, pinStruct.Length - (pos - 1)))(0))
                pos = pos + 1
                Dim dcLevel3 As Byte = Asc(pinStruct.Substring(pos - 1, Math.Min(1, pinStruct.Length - (pos - 1)))(0))
                pos = pos + 1
                Dim dcLevel4 As Byte = Asc(pinStruct.Substring(pos - 1, Math.Min(1, pinStruct.Length - (pos - 1)))(0))
                lResistance = CvtWzd.BytesToLong(dcLevel1, dcLevel2, dcLevel3, dcLevel4)

                ' Resistance outside 1 to 100000 ends the call silently, before anything is
                ' written.
                If lResistance <= 0 Or lResistance > 100000 Then
                    Exit Sub
                End If

                pos = pos + 1
                dcLevel1 = Asc(pinStruct.Substring(pos - 1, Math.Min(1, pinStruct.Length - (pos - 1)))(0))
                pos = pos + 1
                dcLevel2 = Asc(pinStruct.Substring(pos - 1, Math.Min(1, pinStruct.Length - (pos - 1)))(0))
                lFrequency = CvtWzd.BytesToShort(dcLevel1, dcLevel2)
                If lFrequency <= 0 Then
                    Exit Sub
                End If
                ' The value list follows this column order exactly; after Tester the constant tail
                ' gives fixed defaults to the image, air and drive columns, ending with levelText
                ' for DelayText.
                sFields = "PinId, RangeNumber, Enabled, Voltage, Resistance, Frequency, Filter, CommonPin1, CommonPin2, ProberCommon1, ProberCommon2, MaxSamples, Tolerance, Delay, Tester, Drain, CropX, CropY, ROIX, ROIY, Score, MinimumContrast, SubPixel, Air1, Air2, Z15VDrive1, Z15VDrive2, Z15VDrive3, Z15VDrive4, Z25VDrive1, Z25VDrive2, Z25VDrive3, Z25VDrive4, Z124VDrive1, Z124VDrive2, Z124VDrive3, Z224VDrive1, Z224VDrive2, Z224VDrive3, DelayText"
                ' CvtWzd.pinPK must already hold the owning pin's key, since it is written as
                ' PinId.
                strValues =
                    CvtWzd.pinPK & ", " &
                    rangeNumber & ", " &
                    enabledValue & ", '" &
                    CvtWzd.GetVoltage(drive1) & "', '" &
                    CvtWzd.GetResistance(lResistance) & "', '" &
                    CvtWzd.GetFrequency(lFrequency) & "', " &
                    CvtWzd.ConvertToInteger(sFilter) & ", " &
                    CInt(commonPin1) & ", " &
                    CvtWzd.ConvertToInteger(commonPin2) & ", " &
                    CvtWzd.ConvertToInteger(commonPin1Filter) & ", " &
                    CvtWzd.ConvertToInteger(commonPin2Filter) & ", " &
                    drive2 & ", " &
                    maxSamples & ", " &
                    levelValue & ", 'Tracker', FALSE, 1024, 768, 320, 240, 800, 0, FALSE, FALSE, FALSE, FALSE, FALSE, FALSE, FALSE, FALSE, FALSE, FALSE, FALSE, FALSE, FALSE, FALSE, FALSE, FALSE, FALSE," & levelText
                cmdInsert = New Command
                cmdInsert.CommandType = CommandTypeEnum.adCmdText
                cmdInsert.CommandText = "INSERT INTO Range (" & sFields & ") VALUES (" & strValues & ")"
                cmdInsert.ActiveConnection = CvtWzd.cnnDatabase
                cmdInsert.Execute()
                cmdInsert = Nothing

                ' @@identity gives the last autonumber created on this connection, so this query
                ' must run right after the insert on the same cnnDatabase; the first row's value
                ' is kept in CvtWzd.rangePK.
                Dim cmdLastNumber As New Command
                cmdLastNumber.CommandType = CommandTypeEnum.adCmdText
                cmdLastNumber.CommandText = "SELECT @@identity as NewId FROM Range"
                cmdLastNumber.ActiveConnection = CvtWzd.cnnDatabase
                Dim rsLastNumber As Recordset = cmdLastNumber.Execute
                CvtWzd.rangePK = rsLastNumber.Fields(0).Value
                rsLastNumber.Close()
                cmdLastNumber = Nothing

                ' The label passed on, the upper levels plus the range number, is the same prefix
                ' the Catch uses in its message.
                LoadSignatures(drive1, lResistance, lFrequency, rangeNumber, sUpperLevels & ": " & rangeNumber)
            End If
        Catch ex As Exception
            ' The error is shown and not rethrown, so control returns normally to the caller.
            CvtWzd.DisplayMessage(sUpperLevels & ": " & rangeNumber & ": " & ex.Message, MsgBoxStyle.Information, "Range")
        End Try
    End Sub
    ''' <summary>
    ''' Values of 1000 and above are divided by 1000 as a Single and given a K suffix: 4700 gives
    ''' "4.7K" and 1000 gives "1K". Smaller values are returned as they are, e.g. 470.
    ''' </summary>
    Public Function GetResistanceString(ByRef lResistance As Integer) As String
        If lResistance >= 1000 Then
            Dim rVal As Single = lResistance / 1000
            GetResistanceString = rVal & "K"
        Else
            GetResistanceString = lResistance
        End If
    End Function
End Module
