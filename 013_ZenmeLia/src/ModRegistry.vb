Option Strict Off
Option Explicit On

''' <summary>
''' The workstation's settings as registry values under Software\Dorrovel\Workstation 4.3 of the
''' given root (HKEY_CURRENT_USER when none is given). A value named by regKey and subKey lives in
''' key ...\subKey\regKey under the value name subKey, or in key ...\regKey under the name regKey
''' when subKey is empty, the layout PelveTro reads and writes too.
''' </summary>
Public Module ModRegistry

    Private Const REG_PATH As String = "Software\Dorrovel\Workstation 4.3"

    Private Function KeyPath(ByVal regKey As String, ByVal subKey As String) As String
        If subKey <> "" Then
            Return REG_PATH & "\" & subKey & "\" & regKey
        Else
            Return REG_PATH & "\" & regKey
        End If
    End Function

    Private Function ValueName(ByVal regKey As String, ByVal subKey As String) As String
        If subKey <> "" Then Return subKey
        Return regKey
    End Function

    ''' <summary>
    ''' Returns the stored value, or defaultVal when the key or the value is absent or empty.
    ''' </summary>
    Public Function GetRegKey(ByVal regKey As String, ByVal defaultVal As String, ByVal subKey As String, Optional ByVal rkTopLevel As RegistryKey = Nothing) As String
        Try
            If rkTopLevel Is Nothing Then rkTopLevel = Registry.CurrentUser
            Using theKey As RegistryKey = rkTopLevel.OpenSubKey(KeyPath(regKey, subKey), False)
                If theKey Is Nothing Then Return defaultVal
                Dim value As Object = theKey.GetValue(ValueName(regKey, subKey))
                If value Is Nothing OrElse value.ToString = "" Then Return defaultVal
                Return value.ToString
            End Using
        Catch ex As Exception
            Return defaultVal
        End Try
    End Function

    ''' <summary>
    ''' Writes keyVal, creating the key path as needed. Returns 0 on success, -1 on failure.
    ''' </summary>
    Public Function SetRegKey(ByVal regKey As String, ByVal keyVal As String, ByVal subKey As String, Optional ByVal rkTopLevel As RegistryKey = Nothing) As Integer
        Try
            If rkTopLevel Is Nothing Then rkTopLevel = Registry.CurrentUser
            Using theKey As RegistryKey = rkTopLevel.CreateSubKey(KeyPath(regKey, subKey))
                If theKey Is Nothing Then Return -1
                theKey.SetValue(ValueName(regKey, subKey), keyVal)
            End Using
            Return 0
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Deletes the value valueName of key ...\regKey. A value that is not there is no error.
    ''' Returns 0 on success, -1 on failure.
    ''' </summary>
    Public Function DelRegKey(ByVal regKey As String, ByVal valueName As String, Optional ByVal rkTopLevel As RegistryKey = Nothing) As Integer
        Try
            If rkTopLevel Is Nothing Then rkTopLevel = Registry.CurrentUser
            Using theKey As RegistryKey = rkTopLevel.OpenSubKey(REG_PATH & "\" & regKey, True)
                If theKey Is Nothing Then Return 0
                theKey.DeleteValue(valueName, False)
            End Using
            Return 0
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Reads a machine-wide value of Software\Dorrovel\Workstation 4.3 in HKEY_LOCAL_MACHINE, or
    ''' defaultVal when it is absent.
    ''' </summary>
    Public Function GetLocalMachineRegKey(ByVal valueName As String, ByVal defaultVal As String) As String
        Try
            Using theKey As RegistryKey = Registry.LocalMachine.OpenSubKey(REG_PATH, False)
                If theKey Is Nothing Then Return defaultVal
                Dim value As Object = theKey.GetValue(valueName)
                If value Is Nothing OrElse value.ToString = "" Then Return defaultVal
                Return value.ToString
            End Using
        Catch ex As Exception
            Return defaultVal
        End Try
    End Function

End Module
