Imports HWVDBDatabase

Public Class ClsCompExternal
    Inherits ClsBase

    Public Sub New()

        ' Keys on CompNetId, the same column ClsComponent uses for its own table.
        MyBase.New("CompExternal", "CompNetId")

    End Sub

    ''' <summary>
    ''' Leaves the connection and data set to the base class; only the adapter is released here.
    ''' </summary>
    Public Shadows Sub Dispose()

        If Not m_DataAdapter Is Nothing Then
            m_DataAdapter.Dispose()
            m_DataAdapter = Nothing
        End If

        MyBase.Finalize()

    End Sub

End Class
