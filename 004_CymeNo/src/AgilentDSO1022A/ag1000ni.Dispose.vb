' Closes the native instrument handle through PInvoke, but only when the handle is nonzero and the
' instance is not yet disposed.
Namespace AgilentDSO1022A
    Partial Public Class ag1000ni
        'Closes the driver session once
        Private Overloads Sub Dispose(ByVal disposing As Boolean)
            If Not _disposed Then
                If _handle.Handle <> IntPtr.Zero Then PInvoke.close(_handle)
                ' Zeroing the handle makes any later IntPtr.Zero check see no open session.
                _handle = New System.Runtime.InteropServices.HandleRef(Nothing, IntPtr.Zero)
                _disposed = True
            End If
        End Sub
    End Class
End Namespace
