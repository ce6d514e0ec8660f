' One form connected to the stand-in controller per prober model, shared by the tests of that model
' (connecting sets up every motor and takes some seconds).

Public Class AccessDH2Fixture
    Implements IDisposable

    Public ReadOnly Driver As New FormDriver

    Public Sub New()
        Assert.True(Driver.Connect("Access DH2"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Driver.Dispose()
    End Sub
End Class

<CollectionDefinition("Access DH2")>
Public Class AccessDH2Collection
    Implements ICollectionFixture(Of AccessDH2Fixture)
End Class

Public Class AccessHFFixture
    Implements IDisposable

    Public ReadOnly Driver As New FormDriver

    Public Sub New()
        Assert.True(Driver.Connect("Access HF"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Driver.Dispose()
    End Sub
End Class
