''' <summary>
''' The AUX and output members of the Tracker module that the Model 30 and 2800 hardware verification
''' calls (linked into 007 and 019; the rest of the module is 011's Tracker.vb). The AUX tests need the
''' AUX module or AUX pins 4-5 and 6-7 joined, so each output is read back on its input; the output test
''' needs the banana jacks shorted together and the BNC connectors shorted together.
''' </summary>
Partial Module Tracker

    Public Function SetLineOut(ByVal bOn As Boolean) As Boolean
        Dim iReturn As TrackerClass.DorrovelTracker.TrackerError
        iReturn = oTracker.SetLineOut(bOn)
        If iReturn <> 0 Then
            MsgBox(oTracker.ErrorMessage(iReturn), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Set Line Out")
            Return False
        End If
        Return True
    End Function

    Public Function SetTriggerOut(ByVal bOn As Boolean) As Boolean
        Dim iReturn As TrackerClass.DorrovelTracker.TrackerError
        iReturn = oTracker.SetTriggerOut(bOn)
        If iReturn <> 0 Then
            MsgBox(oTracker.ErrorMessage(iReturn), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Set Trigger Out")
            Return False
        End If
        Return True
    End Function

    Public Function AUXTriggerTest(ByRef sResults As String) As Boolean
        Return AUXLoopTest(sResults, "AUX Trigger", False)
    End Function

    Public Function AUXLineTest(ByRef sResults As String) As Boolean
        Return AUXLoopTest(sResults, "AUX Line", True)
    End Function

    ''' <summary>Sets the AUX output on, then off, and checks that its input follows each time.</summary>
    Private Function AUXLoopTest(ByRef sResults As String, ByVal sName As String, ByVal bLine As Boolean) As Boolean
        Dim bTriggerIn, bFIFOData, bFIFOFull, bSinewave, bDigitizerRunning, bLineIn, bOverVoltage, bAdcXOTR, bAdcYOTR As Boolean
        Dim bIn As Boolean
        Dim iReturn As TrackerClass.DorrovelTracker.TrackerError

        AUXLoopTest = True
        For Each bOut As Boolean In New Boolean() {True, False}
            If bLine Then
                iReturn = oTracker.SetLineOut(bOut)
            Else
                iReturn = oTracker.SetTriggerOut(bOut)
            End If
            If iReturn <> 0 Then
                sResults = sResults & sName & " Test Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
                Return False
            End If

            If QueryStatus(bTriggerIn, bFIFOData, bFIFOFull, bSinewave, bDigitizerRunning, bLineIn, bOverVoltage, bAdcXOTR, bAdcYOTR) <> 1 Then
                sResults = sResults & sName & " Test Error: status read " & "FAILED" & vbCrLf
                Return False
            End If

            bIn = If(bLine, bLineIn, bTriggerIn)
            If bIn = bOut Then
                sResults = sResults & sName & " Out " & If(bOut, "ON", "OFF") & " In " & If(bIn, "ON", "OFF") & " PASSED" & vbCrLf
            Else
                sResults = sResults & sName & " Out " & If(bOut, "ON", "OFF") & " In " & If(bIn, "ON", "OFF") & " FAILED***" & vbCrLf
                AUXLoopTest = False
            End If
        Next
    End Function

    ''' <summary>
    ''' Enables the banana outputs alone, then the BNC outputs alone, into their shorts: the voltage trace
    ''' may span at most 256 counts, as in RelayTest. All outputs are off again at the end.
    ''' </summary>
    Public Function OutputTest(ByRef sResults As String) As Boolean
        Dim pData(2000) As Integer
        Dim i As Integer, lMax As Integer, lMin As Integer
        Dim iReturn As TrackerClass.DorrovelTracker.TrackerError
        Dim sOutput As String

        OutputTest = True

        iReturn = oTracker.SetVoltageResistance("2", "10", True)
        If iReturn = 0 Then iReturn = oTracker.SetFrequency("200")
        If iReturn <> 0 Then
            sResults = sResults & "Output Test Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
            Return False
        End If

        For Each bBanana As Boolean In New Boolean() {True, False}
            sOutput = If(bBanana, "Banana", "BNC")
            iReturn = oTracker.BananaEnable(bBanana, True, True)
            If iReturn = 0 Then iReturn = oTracker.BNCEnable(Not bBanana, True, True)
            If iReturn = 0 Then iReturn = oTracker.QuerySignature2000(pData, 0)
            If iReturn <> 0 Then
                sResults = sResults & "Output Test Error: " & oTracker.ErrorMessage(iReturn) & " " & "FAILED" & vbCrLf
                oTracker.BananaEnable(False, True, True)
                oTracker.BNCEnable(False, True, True)
                Return False
            End If

            lMax = 0
            lMin = 9999
            For i = 0 To 999
                If pData(i) > lMax Then lMax = pData(i)
                If pData(i) < lMin Then lMin = pData(i)
            Next
            If lMax - lMin > 256 Then
                sResults = sResults & sOutput & " Output Difference " & (lMax - lMin) & " must be less than or equal to 256 FAILED***" & vbCrLf
                OutputTest = False
            Else
                sResults = sResults & sOutput & " Output Difference " & (lMax - lMin) & " must be less than or equal to 256 PASSED" & vbCrLf
            End If
        Next

        oTracker.BananaEnable(False, True, True)
        oTracker.BNCEnable(False, True, True)
    End Function

End Module
