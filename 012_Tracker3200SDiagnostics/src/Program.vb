''' <summary>
''' Start of the Tracker 3200S (and Access DH2) diagnostics: the Model 32 diagnostics form (011's FormMain,
''' built here as linked files) over this part's Tracker module, with what differs set here: the model's
''' name and its firmware files' names, the model (through this part's Tracker.Init) and the DH2 choice
''' (/DH2 on the command line).
''' </summary>
Module Program

    Public bDH2 As Boolean

    Public Sub Main()
        bDH2 = (Array.IndexOf(Split(Command()), "/DH2") >= 0)
        sTrackerName = If(bDH2, "Access DH2 Tracker", "Tracker Model 3200S")
        sFirmwareModel = "3200s"
        Application.EnableVisualStyles()
        Application.Run(New FormMain)
    End Sub

End Module

''' <summary>The form's calls without the DH2 argument take the start's choice.</summary>
Partial Module Tracker

    Public Function SineMeterTest(ByRef sResults As String) As Boolean
        Return SineMeterTest(sResults, bDH2)
    End Function

    Public Function SineFrequencyTest(ByRef sResults As String) As Boolean
        Return SineFrequencyTest(sResults, bDH2)
    End Function

    Public Function RelayTest(ByRef sResults As String, ByVal bMfg As Boolean) As Boolean
        Return RelayTest(sResults, bMfg, bDH2)
    End Function

End Module
