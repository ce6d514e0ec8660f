Imports HWVDBDatabase

Public Class ClsBoard
    Inherits ClsBase

    ''' <summary>
    ''' Takes a database name, while the table classes pass a table name and key column.
    ''' </summary>
    Public Sub New(ByVal DbName As String)

        MyBase.New(DbName)

    End Sub

    ''' <summary>
    ''' Releases the transaction, adapter and data set before closing the connection; each field
    ''' becomes Nothing, so a repeated call skips released objects.
    ''' </summary>
    Public Sub Close()

        If Not m_Transaction Is Nothing Then
            m_Transaction.Dispose()
            m_Transaction = Nothing
        End If

        If Not m_DataAdapter Is Nothing Then
            m_DataAdapter.Dispose()
            m_DataAdapter = Nothing
        End If

        If Not m_DataSet Is Nothing Then
            m_DataSet.Dispose()
            m_DataSet = Nothing
        End If

        If Not m_Database Is Nothing Then
            m_Database.Close()
            m_Database = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Runs only the base Finalize, so Close must be called separately.
    ''' </summary>
    Public Shadows Sub Dispose()

        MyBase.Finalize()

    End Sub

End Class
