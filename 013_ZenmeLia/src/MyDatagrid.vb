''' <summary>
''' Signature for handlers that take a sender and a MyDGCellEventArgs.
''' </summary>
Public Delegate Sub CellPaint(ByVal sender As Object, ByVal e As MyDGCellEventArgs)
