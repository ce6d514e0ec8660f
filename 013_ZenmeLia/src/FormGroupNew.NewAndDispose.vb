Partial Public Class FormGroupNew
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each of these six-slot name arrays starts with every entry as an empty string, so its length
    ''' is fixed at six unless the whole array is replaced.
    ''' </summary>
    Private saSettingNames As String() = {"", "", "", "", "", ""}
    Private saTextNames As String() = {"", "", "", "", "", ""}
    Private saBooleanNames As String() = {"", "", "", "", "", ""}
    'Required by the Windows Form Designer

    ''' <summary>
    ''' Builds the controls but leaves the identifiers Nothing and both flags False.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' InitializeComponent runs before the fields are stored, so by the time the arguments are
    ''' copied into the fields all controls exist.
    ''' </summary>
    Public Sub New(ByVal CompNetId As String, ByVal PinId As String, ByVal RangeID As String, ByVal Group As Boolean, ByVal Component As Boolean)
        MyBase.New()
        InitializeComponent()
        msCompNetId = CompNetId
        msPinId = PinId
        msRangeId = RangeID
        mbGroup = Group
        mbComponent = Component
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' When called from the finalizer (disposing False), managed objects are left alone. The
        ' components container is disposed only when it was created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in both cases and disposes the form's own resources.
        MyBase.Dispose(disposing)
    End Sub

End Class
