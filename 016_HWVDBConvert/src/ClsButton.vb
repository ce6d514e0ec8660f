Imports HWVDBDatabase

Public Class ClsButton
    Inherits ClsBase

    Public Sub New()

        ' Passes the Button table and its ButtonId key column to the base class.
        MyBase.New("Button", "ButtonId")
    End Sub

    ''' <summary>
    ''' Frees only the adapter, setting it to Nothing so a repeated call skips it.
    ''' </summary>
    Public Shadows Sub Dispose()

        If Not m_DataAdapter Is Nothing Then
            m_DataAdapter.Dispose()
            m_DataAdapter = Nothing
        End If

        MyBase.Finalize()

    End Sub

End Class
