Imports System.Windows.Forms
Imports ZenmeLia.modGlobal
Imports ZenmeLia.modCompatibility
Imports ZenmeLia.modZScrew
Imports ZenmeLia.modSiteSetupText
Imports ZenmeLia.HWData.Calibrate

Partial Public Class FormProber
    Inherits System.Windows.Forms.Form

End Class
