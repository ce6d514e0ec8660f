''' <summary>
''' Globals shared by the tracker diagnostics programs (011, and linked into 007, 012 and 019): the one
''' tracker object that the Tracker module and FormMain use, and the factory-mode flags.
''' </summary>
Module ModGlobal

    Public oTracker As TrackerClass.DorrovelTracker

    ''' <summary>Model that Tracker.Init opens, chosen by the program's TRACKER_MODEL compile constant.</summary>
#If TRACKER_MODEL = 30 Then
    Public Const TrackerModel As TrackerClass.DorrovelTracker.TrackerType = TrackerClass.DorrovelTracker.TrackerType.Tracker30
#ElseIf TRACKER_MODEL = 2800 Then
    Public Const TrackerModel As TrackerClass.DorrovelTracker.TrackerType = TrackerClass.DorrovelTracker.TrackerType.Tracker2800
#Else
    Public Const TrackerModel As TrackerClass.DorrovelTracker.TrackerType = TrackerClass.DorrovelTracker.TrackerType.Tracker_32
#End If

    ''' <summary>Factory mode: the program was started with the /Mfg switch.</summary>
    Public bMfgMode As Boolean = (Command() = "/Mfg")

    Public bFENRATOMode As Boolean = False

    ''' <summary>Firmware programming debug levels handed to ProgramDebugLevel.</summary>
    Public Enum debugLevel
        Progress = 0
        MaxDebug = 5
    End Enum

End Module
