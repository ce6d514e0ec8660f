''' <summary>
''' Operator prompt used by the Tracker module's meter tests: the caller sets the caption, lblPrompt and
''' txtPrompt, shows it with ShowDialog and reads the typed reading back from txtPrompt.
''' </summary>
Public Class frmPrompt

End Class
