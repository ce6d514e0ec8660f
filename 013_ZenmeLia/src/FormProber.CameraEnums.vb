Partial Public Class FormProber

    ''' <summary>
    ''' The camera that GetCamera returns (0 the first head, 1 the second) and the head choice of
    ''' the camera settings.
    ''' </summary>
    Public Enum Camera
        Left = 0
        Right = 1
        Both = 2
        UP = 0
        Lower = 1
    End Enum

    ''' <summary>Indexes of the left and right head switches in the hardware option string.</summary>
    Public Enum Options
        Left = 20
        Right = 21
    End Enum

    ''' <summary>
    ''' Shows camera iCameraNumber in the picture box of tabIndex, when the camera status is not
    ''' wanted.
    ''' </summary>
    Private Function DisplayCameraImage(ByVal tabIndex As Tabs, ByVal iCameraNumber As Integer) As Boolean
        Dim iCameraStatus As Integer
        Return DisplayCameraImage(tabIndex, iCameraStatus, iCameraNumber)
    End Function

End Class
