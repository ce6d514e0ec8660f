<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Reaches the program module ModGlobal (Friend in ZenmeLia) the way Sub Main does: its globals
''' and its Startup.
''' </summary>
Friend Module Program

    Private ReadOnly m_ModGlobal As Type = GetType(ZenmeLia.ClsDefaults).Assembly.GetType("ZenmeLia.ModGlobal")

    Friend Function GetGlobal(ByVal sName As String) As Object
        Return m_ModGlobal.GetField(sName, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
    End Function

    Friend Sub SetGlobal(ByVal sName As String, ByVal oValue As Object)
        Dim f As FieldInfo = m_ModGlobal.GetField(sName, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static)
        If f.FieldType.IsEnum Then oValue = [Enum].ToObject(f.FieldType, oValue)
        f.SetValue(Nothing, oValue)
    End Sub

    Friend Function CallGlobal(ByVal sName As String, ByVal ParamArray args() As Object) As Object
        Return m_ModGlobal.GetMethod(sName, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, args)
    End Function

    ''' <summary>
    ''' Control mode (what /Control sets): DisplayMessage and DisplayException log instead of
    ''' showing a modal box, so nothing waits for a user.
    ''' </summary>
    Friend Sub ControlMode()
        SetGlobal("g_SoftwareMode", 6)
    End Sub

End Module
