Imports HWVDBDatabase

Public Class ClsComponent
    Inherits ClsBase

    Public Sub New()

        ' Shares the CompNetId key with ClsCompExternal but names the Component table.
        MyBase.New("Component", "CompNetId")

    End Sub

    ''' <summary>
    ''' Frees the adapter first, then runs the base Finalize.
    ''' </summary>
    Public Shadows Sub Dispose()

        If Not m_DataAdapter Is Nothing Then
            m_DataAdapter.Dispose()
            m_DataAdapter = Nothing
        End If

        MyBase.Finalize()

    End Sub

End Class
