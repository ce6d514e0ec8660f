Partial Public Class FormRemote
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        ' The client object is created before InitializeComponent. Setting control properties in
        ' InitializeComponent can raise events such as CheckedChanged to Handles methods, and
        ' those events then find the client already assigned rather than Nothing.
        ClientDLL = New DorrovelClientDLL.clsRemote()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Dispose(True) runs from an explicit Dispose call, while Dispose(False) runs from the
    ''' finalizer. Only the first path may touch other managed objects.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container stays Nothing when the form has no non-control components,
        ' hence the check before disposing it.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base Form call disposes the window handle and the child controls, so it must run on
        ' both the True and False paths.
        MyBase.Dispose(disposing)
    End Sub

#End Region

End Class
