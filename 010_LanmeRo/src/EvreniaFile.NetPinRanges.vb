Imports System.IO
Imports Microsoft.Win32.Registry
Imports LanmeRo.modGlobal


Partial Friend Class EvreniaFile

    Private Const HKEY_LOCAL_MACHINE As Integer = &H80000002

    ''' <summary>
    ''' Builds one row for the Pins table from a net and adds it through the workstation database,
    ''' then creates that pin's ranges. It returns True only if AddPin reports no error, returns an
    ''' ID other than -1, and CreateRanges succeeds. sPinId receives the new ID as text. Every step
    ''' is logged to the TOP log when sSide is exactly "TOP", and to the bottom log otherwise.
    ''' </summary>
    Public Function CreateNetPin(ByVal sComponentId As String, ByRef iPinNumber As Integer, ByRef nNet As EvreniaNet, ByRef tsTopLog As Scripting.TextStream, ByRef tsBottomLog As Scripting.TextStream, ByRef sSide As String, ByRef sPinId As String, ByVal nCommonNet As EvreniaNet) As Boolean
        '***** Add pins
        Dim vPinDetails() As String
        Dim sValue As String
        Dim aPinData() As Object
        Dim errnumber As Integer
        Dim lPinID As Integer
        Dim lTestX As Double
        Dim lTestY As Double
        Dim lCommonX As Double
        Dim lCommonY As Double
        Dim bForward As Boolean
        ' The test position defaults to the origin and the common position to 1,1 in mils. These
        ' defaults are replaced by the net locations further down.
        lTestX = 0#
        lTestY = 0#
        lCommonX = 1.0#
        lCommonY = 1.0#
        bForward = True

        Dim tsThisLog As Scripting.TextStream
        Try
            If sSide = "TOP" Then
                tsThisLog = tsTopLog
            Else
                tsThisLog = tsBottomLog
            End If

            ' The stored pin options are tab-separated: disabled flag, voltage, revision. The code
            ' reads index 2, so a stored value with fewer than three fields raises an exception,
            ' which the Catch below logs as a failure.
            sValue = modGlobal.m_WorkstationDB.GetRegistrySetting("Options\Pin", "Options")
            If sValue <> "" Then
                vPinDetails = Split(sValue, vbTab)
            Else
                ' With no stored options, the pin is enabled, uses voltage "A" and revision 0.
                ReDim vPinDetails(2)
                vPinDetails(0) = CStr(False)
                vPinDetails(1) = "A"
                vPinDetails(2) = "0"
            End If

            lTestX = nNet.XLocation
            lTestY = nNet.YLocation

            ' These conversions only matter when nCommonNet is Nothing. In that case the default
            ' 1,1 mils is expressed in the board's unit; otherwise both values are overwritten
            ' just below.
            ConvertCoordnate("MILS", m_BoardUnitOfMeasure, lCommonX)
            ConvertCoordnate("MILS", m_BoardUnitOfMeasure, lCommonY)

            If Not nCommonNet Is Nothing Then
                lCommonX = nCommonNet.XLocation
                lCommonY = nCommonNet.YLocation
            End If

            Dim lTmp As Double
            ' On a two-headed prober the test point must be the one with the smaller X. If it is
            ' not, X and Y are swapped as pairs and bForward records the swap. Example: test (500,
            ' 20) and common (100, 40) become test (100, 40) and common (500, 20), with bForward
            ' False. Equal X values keep the original order.
            If (modGlobal.EvreniaFileClass.TwoHeadedProber = True) AndAlso (lTestX > lCommonX) Then
                bForward = False
                lTmp = lTestX
                lTestX = lCommonX
                lCommonX = lTmp
                lTmp = lTestY
                lTestY = lCommonY
                lCommonY = lTmp
            End If

            ' The row is sized from the live column count of Pins, but indexes up to 35 are
            ' written below. So the table needs at least 36 columns; fewer makes an assignment
            ' throw, and the pin is logged as failed.
            ReDim aPinData(m_WorkstationDB.GetColumnCount("Pins") - 1)
            aPinData(0) = vbNullString
            aPinData(1) = sComponentId
            aPinData(2) = nNet.NetName
            tsThisLog.WriteLine("Pin Net Name: " & nNet.NetName)
            aPinData(3) = iPinNumber
            tsThisLog.WriteLine("  Pin Number: " & iPinNumber)
            aPinData(4) = nNet.PinName
            tsThisLog.WriteLine("  Pin Name: " & nNet.PinName)
            aPinData(5) = "50" 'Set to 50Ohm in cabinet.
            ' CBool accepts the text "True" or "False" written by CStr in the default branch.
            ' Other text throws and ends in the Catch.
            aPinData(6) = CBool(vPinDetails(0)) 'Disabled
            aPinData(7) = False 'Fastscan
            aPinData(8) = True 'CheckNorm
            aPinData(9) = "+" 'Check mode, always +ve.
            aPinData(10) = "Off" 'MxN
            aPinData(11) = "0.0" 'Check voltage - always 0
            aPinData(12) = vPinDetails(1) 'Voltage
            aPinData(13) = iPinNumber 'PadNumber
            aPinData(14) = 0 'PadDelay

            'TestX
            aPinData(15) = lTestX
            tsThisLog.WriteLine("  Test X: " & aPinData(15))
            'TestY
            aPinData(16) = lTestY
            tsThisLog.WriteLine("  Test Y: " & aPinData(16))
            'VirTestX
            aPinData(17) = 0 'VirTestX. Force to 0 for lanmero
            'CommonX
            aPinData(18) = lCommonX
            tsThisLog.WriteLine("  Common X: " & aPinData(18))
            'CommonY
            aPinData(19) = lCommonY
            tsThisLog.WriteLine("  Common Y: " & aPinData(19))
            'VirComX
            aPinData(20) = 0 'VirComX. Force to 0 for lanmero
            'VirComY
            aPinData(21) = System.DBNull.Value ' VirComY. Null for lanmero
            'Revision
            aPinData(22) = CInt(Val(vPinDetails(2))) 'Revision
            'TestForward
            aPinData(23) = bForward
            'MonPwrEnabled
            aPinData(24) = False
            'MonPwrOnReportOpens
            aPinData(25) = False
            'MonPwrOinOn
            aPinData(26) = False

            'MetalCostructionID
            aPinData(27) = ""
            'StackConstructionID
            aPinData(28) = ""

            'TeardropStartX
            aPinData(29) = ""
            'TeardropStartY
            aPinData(30) = ""

            'Reset Fixture Info
            aPinData(31) = ""
            aPinData(32) = ""
            aPinData(33) = ""
            aPinData(34) = ""
            aPinData(35) = ""

            ' AddPin reports failure in two ways: a non-zero error number, or an ID of -1 with
            ' error 0. Both are handled below.
            errnumber = modGlobal.m_WorkstationDB.AddPin(aPinData, lPinID)
            If errnumber = 0 Then
                sPinId = lPinID.ToString
                If CDbl(sPinId) = -1 Then
                    If sSide = "TOP" Then
                        tsThisLog = tsTopLog
                    Else
                        tsThisLog = tsBottomLog
                    End If
                    tsThisLog.WriteLine("Unable to add Net Pin Number: " & iPinNumber)
                    CreateNetPin = False
                    Exit Function
                End If

                ' A pin whose ranges cannot be created makes the whole call return False. This
                ' path writes no "Failed....." line; any logging is left to CreateRanges.
                If Not CreateRanges(sPinId, tsThisLog) Then
                    CreateNetPin = False
                    Exit Function
                End If

                CreateNetPin = True
                Exit Function
            Else
                ' A non-zero error from AddPin falls through past the Try block to the common
                ' failure log and the False result.
                tsThisLog.WriteLine("Failed to Add")
            End If
        Catch ex As Exception
            ' The log is picked again from sSide, so the exception text goes to the same side's
            ' log as the pin details.
            If sSide = "TOP" Then
                tsThisLog = tsTopLog
            Else
                tsThisLog = tsBottomLog
            End If
            tsThisLog.WriteLine("Evrenia File Create Net Pin: " & ex.Message)
        End Try

        ' Reached only from a non-zero AddPin error or a caught exception. Both end with this line
        ' and a False result.
        tsThisLog.WriteLine("Failed.....")
        CreateNetPin = False
    End Function

    ''' <summary>
    ''' Strips the first and last character, which are the qualifier delimiters. For example,
    ''' "[R12]" gives "R12". Input of two characters or fewer, such as "[]", gives an empty string.
    ''' If an error occurs, it is displayed and the function returns Nothing rather than an empty
    ''' string.
    ''' </summary>
    Public Function GetFieldValue(ByVal sRawField As String) As String
        '*****
        '* Extract the field value from the raw string; no space after the ] at the end of the qualifier
        On Error GoTo DataError

        If Len(sRawField) > 2 Then
            GetFieldValue = Mid(sRawField, 2, Len(sRawField) - 2)
        Else
            GetFieldValue = ""
        End If
        Exit Function

DataError:
        modGlobal.DisplayError("LanmeRo", "Evrenia File Get Field Value")
    End Function

    ''' <summary>
    ''' Maps the file's voltage range text to a numeric key and a display string. Fractional codes
    ''' are scaled by 1000 so they cannot collide with whole volts: ".2" gives 200, while "2" gives
    ''' 2. Whole-number codes keep their value. Any code not listed, including "" and codes such as
    ''' "21", gives 0 and an empty string.
    ''' </summary>
    Private Sub GetRangeVoltage(ByVal sVoltageLookup As String, ByRef lVoltage As Integer, ByRef sVoltage As String)
        '*****
        '* Determine the cabinet voltage key based on the range voltage in the file.
        Select Case sVoltageLookup
            Case Is = ".2"
                lVoltage = 200 '.2
                sVoltage = ".2"
            Case Is = ".4"
                lVoltage = 400 '.4
                sVoltage = ".4"
            Case Is = ".6"
                lVoltage = 600 '.6
                sVoltage = ".6"
            Case Is = ".8"
                lVoltage = 800 '.8
                sVoltage = ".8"
            Case Is = "1"
                lVoltage = 1 '1
                sVoltage = "1"
            Case Is = "2"
                lVoltage = 2 '2
                sVoltage = "2"
            Case Is = "3"
                lVoltage = 3 '3&>3 LV
                sVoltage = "3"
            Case Is = "4"
                lVoltage = 4 '4&>3 LV
                sVoltage = "4"
            Case Is = "5"
                lVoltage = 5 '5&>3 LV
                sVoltage = "5"
            Case Is = "6"
                lVoltage = 6 '6&>3 LV
                sVoltage = "6"
            Case Is = "7"
                lVoltage = 7 '7&>3 LV
                sVoltage = "7"
            Case Is = "8"
                lVoltage = 8 '8&>3 LV
                sVoltage = "8"
            Case Is = "9"
                lVoltage = 9 '9
                sVoltage = "9"
            Case Is = "10"
                lVoltage = 10 '10
                sVoltage = "10"
            Case Is = "11"
                lVoltage = 11 '11&>3 LV
                sVoltage = "11"
            Case Is = "12"
                lVoltage = 12 '12&>3 LV
                sVoltage = "12"
            Case Is = "13"
                lVoltage = 13 '13&>3 LV
                sVoltage = "13"
            Case Is = "14"
                lVoltage = 14 '14&>3 LV
                sVoltage = "14"
            Case Is = "15"
                lVoltage = 15 '15&>3 LV
                sVoltage = "15"
            Case Is = "16"
                lVoltage = 16 '16
                sVoltage = "16"
            Case Is = "17"
                lVoltage = 17 '17
                sVoltage = "17"
            Case Is = "18"
                lVoltage = 18 '18&>3 LV
                sVoltage = "18"
            Case Is = "19"
                lVoltage = 19 '19&>3 LV
                sVoltage = "19"
            Case Is = "20"
                lVoltage = 20 '20
                sVoltage = "20"
            Case Is = "60"
                lVoltage = 60 '60 Volts >3LV
                sVoltage = "60"
            Case Else
                lVoltage = 0
                sVoltage = ""

        End Select
    End Sub

    ''' <summary>
    ''' Maps the file's resistance range code to a numeric value in ohms and a display string whose
    ''' form depends on the machine's software mode. In mode "M" the string is the value divided by
    ''' 1000, so "2K" gives 2000 and "2", and "50" gives 50 and ".05". In any other mode, including
    ''' when the registry value cannot be read, the file's code is kept, so "2K" gives "2K". The
    ''' registry is read again on every call.
    ''' </summary>
    Private Sub GetRangeResistance(ByVal sResistanceLookup As String, ByRef lResistance As Integer, ByRef sResistance As String)
        '*****
        '* Determine the cabinget range resistance code based on the range resistance in the file.
        '*****
        Dim lastkey As Integer
        Dim keyVal As String
        Dim nRet As Integer
        Dim lKey As Integer
        Dim sMachineMode As String

        ' An empty mode means "not M", so a missing key or value makes every case fall to the
        ' non-M strings.
        sMachineMode = ""

        'get the software mode, first from the registry
        sMachineMode = Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\Dorrovel", "Software Mode", "")

        Select Case sResistanceLookup
            Case Is = "10" ' .01 or 10
                lResistance = 10 '.01
                If sMachineMode = "M" Then
                    sResistance = ".01"
                Else
                    sResistance = "10"
                End If
            Case Is = "20" ' .02 or 20
                lResistance = 20 '.02
                If sMachineMode = "M" Then
                    sResistance = ".02"
                Else
                    sResistance = "20"
                End If
            Case Is = "50" ' .05 or 50
                lResistance = 50 '.05
                If sMachineMode = "M" Then
                    sResistance = ".05"
                Else
                    sResistance = "50"
                End If
            Case Is = "100" ' .1 or 100
                lResistance = 100 '.1
                If sMachineMode = "M" Then
                    sResistance = ".1"
                Else
                    sResistance = "100"
                End If
            Case Is = "200" ' .2 or 200
                lResistance = 200 '.2
                If sMachineMode = "M" Then
                    sResistance = ".2"
                Else
                    sResistance = "200"
                End If
            Case Is = "500" ' .5 or 500
                lResistance = 500 '.5
                If sMachineMode = "M" Then
                    sResistance = ".5"
                Else
                    sResistance = "500"
                End If
            Case Is = "1K" ' 1 or 1K
                lResistance = 1000 '1K
                If sMachineMode = "M" Then
                    sResistance = "1"
                Else
                    sResistance = "1K"
                End If
            Case Is = "2K" ' 2 or 2K
                lResistance = 2000 '2K
                If sMachineMode = "M" Then
                    sResistance = "2"
                Else
                    sResistance = "2K"
                End If
            Case Is = "5K" ' 5 or 5K
                lResistance = 5000 '5K
                If sMachineMode = "M" Then
                    sResistance = "5"
                Else
                    sResistance = "5K"
                End If
            Case Is = "10K" ' 10 or 10K
                lResistance = 10000 '10K
                If sMachineMode = "M" Then
                    sResistance = "10"
                Else
                    sResistance = "10K"
                End If
            Case Is = "20K" ' 20 or 20K
                lResistance = 20000 '20K
                If sMachineMode = "M" Then
                    sResistance = "20"
                Else
                    sResistance = "20K"
                End If
            Case Is = "50K" ' 50 or 50K
                lResistance = 50000 '50K
                If sMachineMode = "M" Then
                    sResistance = "50"
                Else
                    sResistance = "50K"
                End If
            Case Is = "100K" ' 100 or 100K
                lResistance = 100000 '100K
                If sMachineMode = "M" Then
                    sResistance = "100"
                Else
                    sResistance = "100K"
                End If
            ' The DS codes are not ranging. The display string is the same in both modes, and only
            ' the numeric value stands in for a resistance.
            Case Is = "DS Low" '54 or DS Low - not ranging
                lResistance = 54 '54 as an intuitive resistance
                If sMachineMode = "M" Then
                    sResistance = "DS Low"
                Else
                    sResistance = "DS Low"
                End If
            Case Is = "DS Med1" ' 1200 or DS Med1 - not ranging
                lResistance = 1200 '1200 as an intuitive resistance
                If sMachineMode = "M" Then
                    sResistance = "DS Med1"
                Else
                    sResistance = "DS Med1"
                End If
            Case Is = "DS Med2" ' 27000 or DS Med2 - not ranging
                lResistance = 27000 '27000 as an intuitive resistance
                If sMachineMode = "M" Then
                    sResistance = "DS Med2"
                Else
                    sResistance = "DS Med2"
                End If
            Case Is = "DS High" ' 74000 or DS High - not ranging
                lResistance = 74000 '74000 as an intuitive resistance
                If sMachineMode = "M" Then
                    sResistance = "DS High"
                Else
                    sResistance = "DS High"
                End If
            Case Is = "54" ' .054 or 54
                lResistance = 54
                If sMachineMode = "M" Then
                    sResistance = ".054"
                Else
                    sResistance = "54"
                End If
            ' In non-M mode this code yields the plain number "1200", not "1.2K"; in M mode it
            ' yields "1.2".
            Case Is = "1.2K" ' 1.2 or 1.2K
                lResistance = 1200
                If sMachineMode = "M" Then
                    sResistance = "1.2"
                Else
                    sResistance = "1200"
                End If
            Case Is = "27K" ' 27 OR 27K
                lResistance = 27000
                If sMachineMode = "M" Then
                    sResistance = "27"
                Else
                    sResistance = "27K"
                End If
            Case Is = "74K" ' 74 OR 74K
                lResistance = 74000 ' 74000 flagged as resistor
                If sMachineMode = "M" Then
                    sResistance = "74"
                Else
                    sResistance = "74K"
                End If
            ' Unknown codes, including an empty one, give 0 and an empty string, regardless of
            ' mode.
            Case Else
                lResistance = 0
                sResistance = ""
        End Select
    End Sub


End Class
