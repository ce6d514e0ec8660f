Partial Public Class FormOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent has to run first because it creates the controls, including gbAutoAlign;
    ''' touching that group box earlier would fail on a Nothing reference. Disabling a GroupBox also
    ''' disables every control inside it, so one assignment locks all auto-align options when the
    ''' feature check returns False. The check runs once per dialog instance, so a change in
    ''' licensing shows up only the next time the form is constructed.
    ''' </summary>
    Public Sub New()
        ' Microsoft wants precious real estate taken up by a bunch 
        ' of designer code, just to make sure the user doesn't do 
        ' something crazy like move or size a form in code.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        gbAutoAlign.Enabled = Activation.GetAutoAlignFeature()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call, not during finalization, so managed
        ' components are released only then. components stays Nothing when the designer added no
        ' non-visual components.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' This always runs, whatever the branch above did, so the base Form can release its
        ' controls and window handle.
        MyBase.Dispose(disposing)
    End Sub

End Class
