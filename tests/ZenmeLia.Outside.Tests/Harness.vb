<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the main window the way Sub Main does once the start-up checks (activation among
''' them) have passed: the options read as Startup reads them, then a new frmDorrovel shown and
''' loaded. Control mode makes the program log its messages instead of showing modal boxes.
''' </summary>
Friend Module Harness

    Friend ReadOnly m_ModGlobal As Type = GetType(ClsDefaults).Assembly.GetType("ZenmeLia.ModGlobal")

    Friend Function GetGlobal(ByVal sName As String) As Object
        Return m_ModGlobal.GetField(sName, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
    End Function

    Friend Sub SetGlobal(ByVal sName As String, ByVal oValue As Object)
        Dim f As FieldInfo = m_ModGlobal.GetField(sName, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static)
        If f.FieldType.IsEnum Then oValue = [Enum].ToObject(f.FieldType, oValue)
        f.SetValue(Nothing, oValue)
    End Sub

    ''' <summary>A field of a form (the designer's controls and the pane fields are not public).</summary>
    Friend Function Field(ByVal o As Object, ByVal sName As String) As Object
        Dim t As Type = o.GetType()
        While t IsNot Nothing
            ' A WithEvents field is a property over a field of the same name with a leading underscore.
            Dim f As FieldInfo = t.GetField(sName, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
            If f Is Nothing Then f = t.GetField("_" & sName, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
            If f IsNot Nothing Then Return f.GetValue(o)
            t = t.BaseType
        End While
        Throw New MissingFieldException(o.GetType().Name, sName)
    End Function

    ''' <summary>Lets the window system and the program's timers run for a while.</summary>
    Friend Sub Pump(ByVal iMilliseconds As Integer)
        Dim until As Date = Date.Now.AddMilliseconds(iMilliseconds)
        While Date.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>
    ''' Runs the finalizers while no window draws: Mono's finalizer thread deleting GDI+ objects while the UI
    ''' thread draws corrupts libgdiplus's heap (a test host then dies or hangs in Mono's crash report).
    ''' </summary>
    Friend Sub RunFinalizers()
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub

    Friend Function StartMainWindow(ByVal bFirstTime As Boolean, Optional ByVal sBoard As String = Nothing) As Form
        RunFinalizers()
        SetGlobal("g_SoftwareMode", 6)
        Dim defaults As New ClsDefaults
        defaults.VerifyFixOptions()
        SetGlobal("g_Defaults", defaults)
        For Each sName As String In {"General", "Hardware", "SwitchCard", "Color", "Scan", "Tree", "Signature", "Prober", "Image", "Sequence", "Component", "Net", "Pin", "Range", "Test", "External1", "External2", "External3", "External4"}
            SetGlobal("g_Opt" & sName, Split(CStr(CallByName(defaults, "Get" & sName & "Defaults", CallType.Method)), vbTab))
        Next
        Dim sFolder As String = IO.Path.Combine(IO.Path.GetTempPath(), "outside-boards")
        IO.Directory.CreateDirectory(sFolder)
        SetGlobal("g_BoardFilePath", sFolder)
        Dim log As New clsLogFile
        SetGlobal("g_LogFile", log)
        log.Init(sFolder, CType(GetGlobal("g_OptGeneral"), String())(22))
        SetGlobal("g_RemotePort", "")
        SetGlobal("g_ArgBoard", sBoard)
        SetGlobal("g_bFirstTime", bFirstTime)
        SetGlobal("frmSplash", Activator.CreateInstance(GetType(ClsDefaults).Assembly.GetType("ZenmeLia.FormSplash")))
        Dim main As New frmDorrovel
        SetGlobal("g_Dorrovel", main)
        main.Show()
        Pump(3000)
        Return main
    End Function

    Friend Sub CloseMainWindow(ByVal main As Form)
        main.Close()
        main.Dispose()
        SetGlobal("g_Dorrovel", Nothing)
        Pump(500)
        RunFinalizers()
    End Sub

    ''' <summary>Does what a click starts and answers the modal dialog it opens with the given action.</summary>
    Friend Sub Answer(ByVal isDialog As Func(Of Form, Boolean), ByVal answerIt As Action(Of Form), ByVal click As Action)
        Dim before As New List(Of Form)(Application.OpenForms.Cast(Of Form))
        Dim answered As Boolean
        Dim timer As New Timer With {.Interval = 300}
        AddHandler timer.Tick, Sub()
                                   Dim dialog As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) Not before.Contains(f) AndAlso f.Visible AndAlso isDialog(f))
                                   If dialog IsNot Nothing AndAlso Not answered Then
                                       answered = True
                                       answerIt(dialog)
                                   End If
                               End Sub
        timer.Start()
        Try
            click()
            Pump(300)
        Finally
            timer.Stop()
            timer.Dispose()
        End Try
        Assert.True(answered)
    End Sub

    Friend Function SaveButton(ByVal dialog As Form) As Button
        Dim pending As New Queue(Of Control)({dialog})
        While pending.Count > 0
            Dim c As Control = pending.Dequeue()
            If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = "Save" Then Return CType(c, Button)
            For Each child As Control In c.Controls
                pending.Enqueue(child)
            Next
        End While
        Throw New InvalidOperationException("no Save button on " & dialog.GetType().Name)
    End Function

    ''' <summary>What the program logs (its messages and shown exceptions) while the action runs.</summary>
    Friend Function LoggedWhile(ByVal action As Action) As String
        Dim sFolder As String = IO.Path.Combine(IO.Path.GetTempPath(), "i18b-log")
        IO.Directory.CreateDirectory(sFolder)
        IO.File.Delete(IO.Path.Combine(sFolder, "WorkstationLog1.txt"))
        Dim log As New clsLogFile
        log.Init(sFolder, "1")
        Dim before As Object = GetGlobal("g_LogFile")
        SetGlobal("g_LogFile", log)
        Try
            action()
        Finally
            log.Close()
            SetGlobal("g_LogFile", before)
        End Try
        Return IO.File.ReadAllText(IO.Path.Combine(sFolder, "WorkstationLog1.txt"))
    End Function
End Module
