' Stand-in for the DorrovelCamera camera library: the camera numbers of a two-head prober.
Public Class Camera

    ''' <summary>Camera of the first head (Z1) and of the second head (Z2).</summary>
    Public Enum CameraNumber As Integer
        Camera1 = 0
        Camera2 = 1
    End Enum

End Class
