' The remote-control link's shared object: the singleton "DorrovelInvoke" that the workstation registers on
' its TCP channel. A client posts a command with its settings; the workstation takes it, fills in the
' results and marks it done; the client then reads the results back.
Public Class DorrovelRemote
    Inherits MarshalByRefObject

    Private ReadOnly m_Lock As New Object
    Private m_bActive As Boolean
    Private m_bWaiting As Boolean
    Private m_bDone As Boolean
    Private m_bResult As Boolean
    Private m_iResultCode As Integer
    Private m_lCommandNumber As Long
    Private m_sCommand As String = ""
    Private m_oSettings As Object() = New Object() {}
    Private ReadOnly m_Results As New Dictionary(Of String, Object())

    'The places of a command's settings, in the order the workstation reads them
    Public Enum Setting
        FileName
        Sequence
        Component
        Pin
        ApplyToAll
        Baseline
        AllComponents
        Overwrite
        Folder
        Level
        XValue
        YValue
        PinDown
        PinDownAll
        Include
        Set5V
        Set3V
        Set15V
        RingLight
        BackLight
        SetNegative15V
        Close5V
        Close3V
        Close15V
        NoLoad
    End Enum

    'A command's settings, each at its default
    Public Shared Function NewSettings() As Object()
        Dim oSettings(Setting.NoLoad) As Object
        For i As Integer = 0 To Setting.NoLoad
            Select Case i
                Case Setting.FileName To Setting.Folder
                    oSettings(i) = ""
                Case Setting.Level, Setting.Include, Setting.RingLight, Setting.BackLight
                    oSettings(i) = 0
                Case Setting.XValue, Setting.YValue
                    oSettings(i) = 0.0#
                Case Else
                    oSettings(i) = False
            End Select
        Next
        Return oSettings
    End Function

    'The object lives as long as the workstation's channel
    Public Overrides Function InitializeLifetimeService() As Object
        Return Nothing
    End Function

    'Workstation side: active while it polls for commands
    Public Property Active() As Boolean
        Get
            Return m_bActive
        End Get
        Set(ByVal value As Boolean)
            m_bActive = value
        End Set
    End Property

    'Client side: post a command; returns its number, by which the client waits for it
    Public Function PostCommand(ByVal sCommand As String, ByVal oSettings As Object()) As Long
        SyncLock m_Lock
            m_lCommandNumber += 1
            m_sCommand = sCommand
            m_oSettings = oSettings
            m_Results.Clear()
            m_bResult = False
            m_iResultCode = 0
            m_bDone = False
            m_bWaiting = True
            Return m_lCommandNumber
        End SyncLock
    End Function

    'Client side: take back a command that nobody took in time, so that it is not done later
    Public Sub Withdraw(ByVal lCommandNumber As Long)
        SyncLock m_Lock
            If lCommandNumber = m_lCommandNumber Then m_bWaiting = False
        End SyncLock
    End Sub

    'Workstation side: a command is waiting to be taken
    Public ReadOnly Property CommandWaiting() As Boolean
        Get
            Return m_bWaiting
        End Get
    End Property

    'Workstation side: take the waiting command and its settings
    Public Function TakeCommand(ByRef sCommand As String, ByRef oSettings As Object()) As Boolean
        SyncLock m_Lock
            If Not m_bWaiting Then Return False
            m_bWaiting = False
            sCommand = m_sCommand
            oSettings = m_oSettings
            Return True
        End SyncLock
    End Function

    'Workstation side: a result of the command under its name
    Public Sub SetResult(ByVal sName As String, ByVal oValues As Object())
        SyncLock m_Lock
            m_Results(sName) = oValues
        End SyncLock
    End Sub

    'Workstation side: the command is finished
    Public Sub CommandDone(ByVal bResult As Boolean, ByVal iResultCode As Integer)
        SyncLock m_Lock
            m_bResult = bResult
            m_iResultCode = iResultCode
            m_bDone = True
        End SyncLock
    End Sub

    'Client side: whether the command of this number is finished, and how
    Public Function IsDone(ByVal lCommandNumber As Long, ByRef bResult As Boolean, ByRef iResultCode As Integer) As Boolean
        SyncLock m_Lock
            If lCommandNumber <> m_lCommandNumber OrElse Not m_bDone Then Return False
            bResult = m_bResult
            iResultCode = m_iResultCode
            Return True
        End SyncLock
    End Function

    'Client side: a result that the workstation set for the last command, Nothing where none was set
    Public Function GetResult(ByVal sName As String) As Object()
        SyncLock m_Lock
            If m_Results.ContainsKey(sName) Then Return m_Results(sName)
            Return Nothing
        End SyncLock
    End Function
End Class
