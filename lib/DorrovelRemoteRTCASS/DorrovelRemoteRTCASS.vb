' The shared object of the RTCASS variant of the remote-control link: the same command mailbox,
' registered by the workstation under its own type when it runs in RTCASS mode.
Public Class DorrovelRemoteRTCASS
    Inherits DorrovelRemote.DorrovelRemote
End Class
