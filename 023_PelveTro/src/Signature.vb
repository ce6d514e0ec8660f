Option Strict Off
Option Explicit On

Imports System.Math

''' <summary>
''' LoadSignatures calls LoadSigDetails once per Scan row. LoadSigDetails walks matching HSIG.DBF
''' records and calls ParseSigBlock, which fills the module fields. CalcSigValues and the Signature
''' insert then read those fields.
''' </summary>
Module Signature

    ' Signature.bas

    '*** CFG File structures
    Private Const DATAOFFSET As Integer = 128
    '
    Private hw As Byte, stas As String = ""
    ''' <summary>
    ''' ParseSigBlock writes this state and LoadSigDetails reads it for the record just parsed. Each
    ''' array has 101 elements, but only 0 to 99 are ever written, so the stored blobs are 101 bytes
    ''' ending in 0. stas holds the status code as decimal text.
    ''' </summary>
    Private ho(100) As Byte, ve(100) As Byte

    Public Sub LoadSigDetails(ByRef iVoltageSetting As Integer, ByRef lResistanceSetting As Integer, ByRef iFrequencySetting As Integer, ByRef ScanIdStr As String, ByRef LearnNumStr As String, ByRef iRangeNumber As Integer, ByVal sUpperLevels As String)

        Dim cbk As Integer
        Dim ScanNumStr As String
        Dim LearnField As Integer
        Dim RecNum As Integer
        Dim CompIdField As Integer
        Dim BlockField As Integer
        Dim SigStField As Integer
        Dim iTagNumber As Integer
        Dim sPinNumberStr As String
        Dim sSeekKey As String
        Dim CompIdString As String
        Dim LearnString As String
        Dim BlockString As String
        Dim SigStString As String
        Dim iHorPeakValue As Integer
        Dim dPower As Double
        Dim dResistance As Double
        Dim dCapacitance As Double
        Dim pParam1 As ADODB.Parameter
        Dim pParam2 As ADODB.Parameter
        Dim bLearnB As Boolean
        Dim bLearnC As Boolean
        Dim dVbdplus As Double
        Dim dVbdminus As Double
        Dim iVerPeakValue As Integer

        Const sProcName As String = "LoadSigDetails"

        ' This routine loads the signature information from each of the
        ' scans for the current component.  It calls ParseSigBlock
        ' to grab the horizontal and vertical signature information for the
        ' appropriate pin.  This is sent to the function CalcSigValues()

        Dim SQLstring As String = ""
        Dim iPinNumber As Integer

        Dim cmdCommand As ADODB.Command
        Dim SQL As String = ""
        Dim sFields As String
        ScanNumStr = ""

        Try

            ' Grab the pin number and convert it to an array element
            iTagNumber = 0
            ' The path is built from the current board and section. A zero handle from
            ' OpenCodebase sets DoAbort instead of reading.
            SQLstring = systemPath & "\BRD" & boardID & "\SECT" & sectionID & "\HSIG.DBF"
            cbk = OpenCodebase(SQLstring)

            If cbk Then
                RecNum = d4tagDefault(cbk) : d4tagSelect(cbk, RecNum)

                ' Pins are grouped in eights: pins 1-8 give 0, pin 10 gives Int(1.125) = 1, and
                ' pin 81 gives 10. Values below 10 get a leading space, so component U1, learn A,
                ' pin 10 seeks "U1A 1".
                iPinNumber = Int(((pinNumber - 1) / 8))
                If iPinNumber < 10 Then
                    sPinNumberStr = " " & iPinNumber
                Else
                    sPinNumberStr = iPinNumber
                End If
                sSeekKey = componentID & LearnNumStr & sPinNumberStr
                RecNum = d4seek(cbk, sSeekKey)
                ' The loop runs only while d4seek or d4seekNext returns 0. It handles one record
                ' per pass until it gets a nonzero code or DoAbort is set.
                Do Until RecNum <> 0 Or DoAbort
                    ' SigMin is written as -1 for learn B and SigMax as -1 for learn C; any other
                    ' letter writes 0 to both.
                    bLearnB = False : bLearnC = False
                    If LearnNumStr = "B" Then
                        bLearnB = True
                    ElseIf LearnNumStr = "C" Then
                        bLearnC = True
                    End If
                    CompIdField = d4field(cbk, "COMPID")
                    LearnField = d4field(cbk, "LEARN")
                    BlockField = d4field(cbk, "BLOCK")
                    SigStField = d4field(cbk, "SIGST") ' signature value will be C5 or 1

                    ' ParseSigBlock reads the shared fields fSig and fSigStruct, so both must be
                    ' set from the current record before that call.
                    fSig = d4field(cbk, "SIGST")

                    CompIdString = f4str(CompIdField)
                    LearnString = f4str(LearnField)
                    BlockString = f4str(BlockField)
                    SigStString = f4str(SigStField)
                    fSigStruct = f4str(SigStField)

                    ParseSigBlock(iRangeNumber)
                    If DoAbort Then Exit Do
                    ' Rows are written only when the parsed hardware byte is nonzero.
                    If hw Then
                        CalcSigValues(ho, ve, iVoltageSetting, lResistanceSetting, iFrequencySetting, dPower, dResistance, dCapacitance, dVbdplus, dVbdminus, iHorPeakValue, iVerPeakValue)
                        sFields = "ScanId, RangeId, Status, HWUsed, Horizontal, Vertical, Compare, SigMin, SigMax, Capacitance, Resistance, Power, ForwardBreakdown, ReverseBreakdown, HPeak, VPeak, Passed, Area, Deviation, CompareSigId, PinArea"
                        ' The values are joined into the SQL text. Resistance and the empty
                        ' CompareSigId are the only quoted ones, and [Horz] and [Vert] are left as
                        ' placeholders for the binary parameters.
                        SQL = ScanIdStr & ", " & rangePK & ", " & stas & ", " & hw & ", [Horz], [Vert], TRUE, " & IIf(bLearnB, "-1", "0") & ", " & IIf(bLearnC, "-1", "0") & ", " & dCapacitance & ", '" & dResistance & "', " & dPower & ", " & dVbdplus & ", " & dVbdminus & ", " & iHorPeakValue & ", " & iVerPeakValue & ", TRUE, 0, 0, '', 0"

                        cmdCommand = New ADODB.Command
                        cmdCommand.CommandType = ADODB.CommandTypeEnum.adCmdText
                        cmdCommand.CommandText = "INSERT INTO Signature (" & sFields & ") VALUES (" & SQL & ")"

                        ' Parameters are appended in the order their placeholders appear, [Horz]
                        ' then [Vert], and each Size is the array's full length.
                        pParam1 = cmdCommand.CreateParameter("[Horz]", ADODB.DataTypeEnum.adLongVarBinary, ADODB.ParameterDirectionEnum.adParamInput)
                        pParam1.Size = ho.Length
                        pParam1.Value = ho
                        cmdCommand.Parameters.Append(pParam1)

                        pParam2 = cmdCommand.CreateParameter("[Vert]", ADODB.DataTypeEnum.adLongVarBinary, ADODB.ParameterDirectionEnum.adParamInput)
                        pParam2.Size = ve.Length
                        pParam2.Value = ve
                        cmdCommand.Parameters.Append(pParam2)

                        ' The insert runs on the shared cnnDatabase connection. The command and
                        ' its parameters are dropped after each row.
                        cmdCommand.ActiveConnection = cnnDatabase
                        cmdCommand.Execute()

                        cmdCommand = Nothing
                        pParam1 = Nothing
                        pParam2 = Nothing
                    End If
                    RecNum = d4seekNext(cbk, sSeekKey)
                Loop   ' select learn char
                CloseCodebase(cbk)
            Else
                DoAbort = True
            End If
        Catch ex As Exception
            ' Any failure reports the SQL text and the DBF path, sets DoAbort so callers stop, and
            ' closes the handle.
            DisplayMessage(sUpperLevels & ": " & ex.Message & System.Environment.NewLine & "[" & SQL & "]" & System.Environment.NewLine & SQLstring, MsgBoxStyle.Information, "Signature " & componentName & " " & iTagNumber)
            DoAbort = True
            CloseCodebase(cbk)
        End Try

    End Sub

    Private Sub ParseSigBlock(ByRef iRangeNumber As Integer)
        '
        'New Sig format allows for upto 100 images for each sig ram
        'stas same for all rams
        'hw same for all rams
        'each ram has 100 horiz data and 100 vert data-ho(100), ve(100)
        'each range has 808 units giving a total of 8080 units-800(for up to 100 ranges)
        'each range has rams1-8, but only rams 1-4 have a Horiz & Vert displayed
        'ho, ve and hw are displayed in rams 1-4 & stas is identical in rams 1-8
        Try
            'Parse Signature Block
            'Positions 1 to 8080 represent data points for Horiz and Vert
            'Each Ram has the same Stat and Hardware based on Pin 1-8
            'Ram 9 contains detailed status bits
            Dim iRam As Integer

            ' pinID picks one of eight rams: 1-8 map to themselves, 9 maps to 1, and 16 maps to 8.
            iRam = CInt(pinID) Mod 8
            If iRam = 0 Then iRam = 8
            Dim iStart As Integer

            ' Each ram spans 808 characters and each range spans 202: status, hardware, 100
            ' horizontal and 100 vertical. Pin 3, range 2 gives 1617 + 202 = 1819 (1-based). That
            ' puts status at 0-based 1818, hardware at 1819, ho at 1820-1919 and ve at 1920-2019.
            iStart = ((iRam - 1) * 808) + 1
            If iRangeNumber > 1 Then
                iStart = iStart + ((iRangeNumber - 1) * 202)
            End If
            ' Each value is the character code at that offset. If the field is too short,
            ' Substring or the (0) index throws; the error is reported and DoAbort is set.
            stas = Asc(fSigStruct.Substring(iStart - 1, (Math.Min(1, fSigStruct.Length - (iStart - 1))))(0))
            iStart = iStart + 1
            hw = Asc(fSigStruct.Substring(iStart - 1, (Math.Min(1, fSigStruct.Length - (iStart - 1))))(0))
            iStart = iStart + 1
            Dim i As Integer
            For i = 0 To 99
                ' Sample i comes from offset start + i for horizontal and start + 100 + i for
                ' vertical.
                ho(i) = Asc(f4str(fSig).Substring(iStart + i - 1, (Math.Min(1, f4str(fSig).Length - (iStart + i - 1))))(0))
                ve(i) = Asc(f4str(fSig).Substring(iStart + i + 99, (Math.Min(1, f4str(fSig).Length - (iStart + i + 99))))(0))
            Next
        Catch ex As Exception
            DisplayMessage(ex.Message, MsgBoxStyle.Information, "Signature Parse Block")
            DoAbort = True
        End Try

    End Sub

    Public Sub LoadSignatures(ByRef iVoltage As Integer, ByRef lResistance As Integer, ByRef iFrequency As Integer, ByRef iRangeNumber As Integer, ByVal sUpperLevels As String)

        Dim SQLstring As String = ""
        Dim scnRs As ADODB.Recordset = Nothing

        ' This routine loads the signature information from each of the
        ' scans for the current component.  It calls ParseSigBlock
        ' to grab the horizontal and vertical signature information for the
        ' appropriate pin.  This is sent to the function CalcSigValues()


        ' Read In the trace and scans and move it to Signature format
        ' Load up the Scan table rows for this section

        Try
            ' A client-side static cursor is used so RecordCount is filled in before the loop.
            SQLstring = "SELECT * FROM Scan WHERE CompNetId = " & componentPK
            scnRs = New ADODB.Recordset
            scnRs.ActiveConnection = cnnDatabase
            scnRs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            scnRs.CursorType = ADODB.CursorTypeEnum.adOpenStatic
            scnRs.LockType = ADODB.LockTypeEnum.adLockOptimistic
            scnRs.Open(SQLstring)
            If scnRs.RecordCount > 0 Then
                scnRs.MoveFirst()
                ' DoAbort is checked before and after each LoadSigDetails call, so one failed pin
                ' stops the remaining scans.
                Do While Not scnRs.EOF And Not scnRs.BOF And Not DoAbort
                    If DoAbort Then Exit Do
                    LoadSigDetails(iVoltage, lResistance, iFrequency, scnRs.Fields("ScanId").Value.ToString(), scnRs.Fields("OldLearnNumber").Value.ToString(), iRangeNumber, sUpperLevels & ": " & Err.Description)
                    If DoAbort Then Exit Do
                    ' A scan learned as B is loaded a second time as C under the same ScanId. This
                    ' gives one row flagged SigMin and one flagged SigMax.
                    If scnRs.Fields("OldLearnNumber").Value.ToString() = "B" Then
                        LoadSigDetails(iVoltage, lResistance, iFrequency, scnRs.Fields("ScanId").Value.ToString(), "C", iRangeNumber, sUpperLevels & ": " & Err.Description)
                    End If
                    scnRs.MoveNext()
                Loop
            End If
            ' This is reached only without an exception; a failure is shown but leaves DoAbort
            ' unchanged.
            scnRs.Close()
            scnRs = Nothing

        Catch ex As Exception
            DisplayMessage(sUpperLevels & ": " & ex.Message, MsgBoxStyle.Information, "Scan-Signature")
            If scnRs IsNot Nothing AndAlso (scnRs.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then scnRs.Close()
            scnRs = Nothing
        End Try

    End Sub
End Module
