Option Strict Off
Option Explicit On
Imports Microsoft.Win32
Imports System.Security
Imports System.Security.AccessControl
''' <summary>
''' Reads, writes and deletes the workstation's settings as registry values.
''' </summary>
Module ModRegistry
	
	
    ''' <summary>
    ''' Writes keyVal under Software\Dorrovel\Workstation 4.3 of the given root, HKEY_CURRENT_USER by
    ''' default, and returns 0 on success or -1 on any failure. With regKey ConversionDBName and no
    ''' subKey, the value ConversionDBName is written in key ...\ConversionDBName. With subKey Opt,
    ''' the key is ...\Opt\ConversionDBName and the value is named Opt.
    ''' </summary>
    Public Function SetRegistryKey(ByVal regKey As String, ByVal keyVal As String, ByVal subKey As String, Optional ByVal rkTopLevel As RegistryKey = Nothing) As Integer
        Dim thekey As RegistryKey
        Dim regPath As String
        Dim myTopLevel As RegistryKey
        Try
            If rkTopLevel Is Nothing Then
                'Opens the HKEY_CURRENT_USER Registry Node 
                myTopLevel = Registry.CurrentUser
            Else
                myTopLevel = rkTopLevel
            End If
            ' If Software cannot be opened, this is Nothing and the next call throws, which the
            ' Catch turns into -1.
            Dim SoftwareKey As RegistryKey = myTopLevel.OpenSubKey("Software", True)
            regPath = "Dorrovel\Workstation 4.3\"
            If subKey <> "" Then
                regPath = regPath & subKey & "\" & regKey
            Else
                regPath = regPath & regKey
            End If

            'Opens the registry key for writing, creating the path if it doesn't already exist
            thekey = SoftwareKey.CreateSubKey(regPath, RegistryKeyPermissionCheck.ReadWriteSubTree)
            ' CreateSubKey opens the key when it exists and creates every missing level otherwise.
            If thekey Is Nothing Then
                SetRegistryKey = -1
                Exit Function
            End If
            If subKey <> "" Then
                thekey.SetValue(subKey, keyVal)
            Else
                thekey.SetValue(regKey, keyVal)
            End If
        Catch exp As Exception
            SetRegistryKey = -1
            Exit Function
        End Try
        SetRegistryKey = 0
    End Function
	
    ''' <summary>
    ''' Builds the same path and value name as SetRegistryKey, so a write and a read with equal
    ''' arguments address the same value. A missing key gives defaultVal, and with a subKey so does
    ''' an empty value. A missing value, or any failure to read, gives defaultVal as well.
    ''' </summary>
    Public Function ReadRegistryKey(ByVal regKey As String, ByVal defaultVal As String, ByVal subKey As String, Optional ByVal rkTopLevel As RegistryKey = Nothing) As String
        Dim myTopLevel As RegistryKey
        Try
            Dim regPath As String
            If rkTopLevel Is Nothing Then
                myTopLevel = Registry.CurrentUser
            Else
                myTopLevel = rkTopLevel
            End If
            Dim SubRegKey As RegistryKey = myTopLevel.OpenSubKey("Software", True)
            regPath = "Dorrovel\Workstation 4.3\"
            If subKey <> "" Then
                regPath = regPath & subKey & "\" & regKey
            Else
                regPath = regPath & regKey
            End If
            Dim value As RegistryKey = SubRegKey.OpenSubKey(regPath, RegistryKeyPermissionCheck.ReadSubTree, RegistryRights.QueryValues)
            If value Is Nothing Then
                Return defaultVal
            End If
            If subKey <> "" Then
                Dim testVal As String = value.GetValue(subKey).ToString()
                If testVal = "" Then
                    Return defaultVal
                End If
                Return value.GetValue(subKey).ToString()
            End If
            Return value.GetValue(regKey).ToString()
        Catch exp As Exception
            Return defaultVal
        End Try
    End Function
    ''' <summary>
    ''' Deletes one value from Software\Dorrovel\Workstation 4.3\regKey and returns 0, or -1 on
    ''' failure. CreateSubKey makes the key if it is absent. The $MISSING$ default tells an absent
    ''' value from a present one, so deleting a value that does not exist is not an error.
    ''' </summary>
    Public Function DelRegKey(ByVal regKey As String, ByVal valueName As String, Optional ByVal rkTopLevel As RegistryKey = Nothing) As Integer
        Dim myTopLevel As RegistryKey
        Try
            Dim regPath As String
            If rkTopLevel Is Nothing Then
                myTopLevel = Registry.CurrentUser
            Else
                myTopLevel = rkTopLevel
            End If
            regPath = "Software\Dorrovel\Workstation 4.3\" & regKey
            Dim SubRegKey As RegistryKey = myTopLevel.CreateSubKey(regPath)
            Dim value As String = SubRegKey.GetValue(valueName, "$MISSING$").ToString
            If value <> "$MISSING$" Then
                SubRegKey.DeleteValue(valueName)
            End If
            Return 0
        Catch exp As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Does the same check-then-delete on HKEY_LOCAL_MACHINE with a full path; it returns True on
    ''' success and False on any exception.
    ''' </summary>
    Public Function DelLocalMachineFullKey(ByVal sFullPath As String, ByVal sKeyName As String, ByVal bShowException As Boolean) As Boolean
        Try
            Dim SubRegKey As RegistryKey = Registry.LocalMachine
            Dim tmpRegKey As RegistryKey = SubRegKey.CreateSubKey(sFullPath)
            Dim value As String = tmpRegKey.GetValue(sKeyName, "$MISSING$").ToString
            If value <> "$MISSING$" Then
                tmpRegKey.DeleteValue(sKeyName)
            End If
            Return True
        Catch exp As Exception
            If bShowException Then
                Return False
            End If
        End Try
        Return False
    End Function
    Public Function Read3xRegistryKey(ByVal regKey As String, ByVal regValue As String, ByRef keyVal As Integer) As Integer
        Dim myTopLevel As RegistryKey
        Try
            Dim regPath As String
            myTopLevel = Registry.CurrentUser
            Dim SoftwareKey As RegistryKey = myTopLevel.OpenSubKey("Software", True)
            ' Reads from the Dorrovel Workstation (32Bit) key of the current user, a different
            ' branch from the other routines here.
            regPath = "Dorrovel\Dorrovel Workstation (32Bit)\"
            regPath = regPath & regKey
            Dim value As RegistryKey = SoftwareKey.OpenSubKey(regPath, RegistryKeyPermissionCheck.ReadSubTree, RegistryRights.QueryValues)
            keyVal = CInt(value.GetValue(regValue).ToString())
        Catch exp As Exception
            Read3xRegistryKey = -1
            Exit Function
        End Try
        Read3xRegistryKey = 0
    End Function
End Module
