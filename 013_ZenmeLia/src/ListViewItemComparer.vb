'This class implements the IComparer interface. It evaluates subitem text and
'compares the string data of one column.
Friend Class ListViewItemComparer
    Implements IComparer
    ''' <summary>
    ''' Left at its default of SortOrder.None by the parameterless constructor, which Compare treats
    ''' the same as Ascending; only Descending reverses the order.
    ''' </summary>
    Private _sortBy As SortOrder
    Private col As Integer

    Sub New()
        Try
            col = 0
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub

    Sub New(ByVal column As Integer, ByVal sortBy As SortOrder)
        Try
            col = column
            _sortBy = sortBy
        Catch ex As Exception
            DisplayException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Both arguments must be ListViewItems with a subitem at index col. The text is compared with
    ''' String.Compare, which is case-sensitive and uses the current culture. If an error occurs, it
    ''' is shown and the function returns 0, so the pair counts as equal.
    ''' </summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Try
            'Returns the result of comparing the text of the SubItem in the sort column
            Dim ret As Integer = String.Compare(CType(x, ListViewItem).SubItems(col).Text, CType(y, ListViewItem).SubItems(col).Text)
            ' Negating the result flips the order: "A" against "B" gives a negative value, so in
            ' Descending mode the function returns a positive value and "B" sorts first.
            If _sortBy = SortOrder.Descending Then
                Return (-ret)
            Else
                Return ret
            End If

        Catch ex As Exception
            DisplayException(ex)
        End Try

    End Function
End Class
