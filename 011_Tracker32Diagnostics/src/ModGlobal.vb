''' <summary>
''' Globals shared by the tracker diagnostics programs (011, and linked into 007, 012 and 019): the one
''' tracker object that the Tracker module and FormMain use, and the factory-mode flags.
''' </summary>
Module ModGlobal

    Public oTracker As TrackerClass.DorrovelTracker

    ''' <summary>Model that Tracker.Init opens, chosen by the program's TRACKER_MODEL compile constant, and the
    ''' name that the shared texts give it (012 sets its own at its start).</summary>
#If TRACKER_MODEL = 30 Then
    Public Const TrackerModel As TrackerClass.DorrovelTracker.TrackerType = TrackerClass.DorrovelTracker.TrackerType.Tracker30
    Public sTrackerName As String = "Tracker Model 30"
#ElseIf TRACKER_MODEL = 2800 Then
    Public Const TrackerModel As TrackerClass.DorrovelTracker.TrackerType = TrackerClass.DorrovelTracker.TrackerType.Tracker2800
    Public sTrackerName As String = "Tracker 2800"
#Else
    Public Const TrackerModel As TrackerClass.DorrovelTracker.TrackerType = TrackerClass.DorrovelTracker.TrackerType.Tracker_32
    Public sTrackerName As String = "Tracker Model 32"
#End If

    ''' <summary>The model in the names of the form's firmware files (cypress-32-v…); 012 sets its own
    ''' at its start.</summary>
    Public sFirmwareModel As String = "32"

    ''' <summary>Factory mode: /Mfg is one of the words on the command line.</summary>
    Public bMfgMode As Boolean = (Array.IndexOf(Split(Command()), "/Mfg") >= 0)

    Public bFENRATOMode As Boolean = False

    ''' <summary>Firmware programming debug levels handed to ProgramDebugLevel.</summary>
    Public Enum debugLevel
        Progress = 0
        MaxDebug = 5
    End Enum

End Module
