Partial Public Class FormNet
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent runs first so every control field exists before the state fields are
    ''' set.
    ''' </summary>
    Public Sub New(ByVal flag As Boolean)
        InitializeComponent()
        m_forEdit = flag
        m_OrderNumber = 0
    End Sub
    ''' <summary>
    ''' Unlike the Boolean constructor, this one keeps the given order number and fixes m_forEdit to
    ''' False.
    ''' </summary>
    Public Sub New(ByVal OrderNumber As Integer)
        InitializeComponent()
        m_OrderNumber = OrderNumber
        m_forEdit = False
    End Sub

    ''' <summary>
    ''' disposing is True on an explicit Dispose call and False from the finalizer, and components
    ''' are released only in the first case. The base call always runs, so the form's own resources
    ''' are freed either way.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
