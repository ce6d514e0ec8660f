<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives GardeRix as its user does: sets the command line that Command() reads, answers the
''' modal file dialogs and message boxes that appear while a button's handler runs, and picks items
''' in the CAD program's window.
''' </summary>
Friend Module Harness

    <DllImport("__Internal")>
    Private Function mono_runtime_set_main_args(ByVal argc As Integer, ByVal argv() As String) As Integer
    End Function

    ''' <summary>Makes Command() return sArgs, as when the Workstation starts GardeRix with them.</summary>
    Friend Sub SetCommandLine(ByVal sArgs As String)
        mono_runtime_set_main_args(2, {"GardeRix.exe", sArgs})
    End Sub

    Friend ReadOnly Property Folder As String
        Get
            Return IO.Path.GetDirectoryName(GetType(Harness).Assembly.Location)
        End Get
    End Property

    ''' <summary>A fresh CAD program with its window shown, and the state that Main sets before the wizard opens.</summary>
    Friend Sub StartCAD()
        objCAMCAD = New CAMCAD.Application
        objCAMCAD.ShowMainWindow(1)
        gbDeveloper = True
        bTopView = True
        gsAlignTop1 = "" : gsAlignTop2 = "" : gsAlignBottom1 = "" : gsAlignBottom2 = ""
        IO.File.ReadAllLines(IO.Path.Combine(Folder, "documents", "RSIWebLinks.txt")).CopyTo(gsaRSIWebLinks, 0)
        CCFileList = Nothing
    End Sub

    ''' <summary>A fresh CAD program holding the test board, imported through its own import command.</summary>
    Friend Sub StartWithBoard()
        StartCAD()
        Using d As New Dialogs(IO.Path.Combine(Folder, "TestBoard.cc"))
            objCAMCAD.IssueCommand(32771)
            Assert.Empty(d.Messages)
        End Using
    End Sub

    ''' <summary>Runs the message loop for a while, idle time included, as the program's own loop does.</summary>
    Friend Sub Pump(Optional ByVal iMilliseconds As Integer = 150)
        Dim t = Date.Now.AddMilliseconds(iMilliseconds)
        Do
            Application.DoEvents()
            Application.RaiseIdle(EventArgs.Empty)
            Threading.Thread.Sleep(5)
        Loop While Date.Now < t
    End Sub

    ''' <summary>Shows a step form without a modal loop and lets its Shown handler run.</summary>
    Friend Function Shown(Of T As Form)(ByVal f As T) As T
        f.Show()
        Pump()
        Return f
    End Function

    ''' <summary>Picks the line of the CAD program's window that starts with sLine.</summary>
    Friend Sub Pick(ByVal sLine As String)
        Dim lst = objCAMCAD.Window.lstItems
        Dim i = lst.FindString(sLine)
        Assert.True(i >= 0, sLine & " is not listed")
        lst.SelectedIndex = i
    End Sub

    ''' <summary>The attributes of a board item or, with a pin name, of a component pin.</summary>
    Friend Function AttribsOf(ByVal sName As String, Optional ByVal sPin As String = Nothing) As Dictionary(Of String, String)
        Dim doc = objCAMCAD.Document
        Dim item = doc.Blocks(doc.BoardFile().Block).Data.First(Function(e) e.Name = sName)
        If sPin Is Nothing Then Return item.Attribs
        Return doc.Blocks(item.Block).Data.First(Function(p) p.Name = sPin).Attribs
    End Function

    ''' <summary>
    ''' While in use, answers every file dialog with sFile and closes every message box, keeping
    ''' its text.
    ''' </summary>
    Friend Class Dialogs
        Implements IDisposable

        Public ReadOnly Messages As New List(Of String)
        Private ReadOnly m_File As String
        Private ReadOnly m_Step As Action(Of Form)
        Private ReadOnly m_Handled As New HashSet(Of Form)
        Private WithEvents m_Timer As New Timer With {.Interval = 50}

        ''' <param name="stepAction">What the user does in a step dialog that the wizard opens.</param>
        Public Sub New(Optional ByVal sFile As String = Nothing, Optional ByVal stepAction As Action(Of Form) = Nothing)
            m_File = sFile
            m_Step = stepAction
            m_Timer.Start()
        End Sub

        Private Sub m_Timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_Timer.Tick
            For Each f In Application.OpenForms.Cast(Of Form).ToList()
                If Not f.Visible Then Continue For
                Select Case f.GetType().Name
                    Case "MessageBoxForm"
                        Messages.Add(CStr(Field(f, "msgbox_text")))
                        f.Close()
                    Case "DialogForm"
                        Dim dlg = Field(f, "owner")
                        If m_File Is Nothing Then
                            CType(Field(dlg, "cancelButton"), Button).PerformClick()
                        Else
                            CType(Field(dlg, "fileNameComboBox"), ComboBox).Text = m_File
                            CType(Field(dlg, "openSaveButton"), Button).PerformClick()
                        End If
                    Case Else
                        ' Run from the message loop, not inside Tick, so that the timer answers the dialogs the step opens.
                        If f.Modal AndAlso m_Step IsNot Nothing AndAlso m_Handled.Add(f) Then f.BeginInvoke(m_Step, f)
                End Select
            Next
        End Sub

        Private Shared Function Field(ByVal o As Object, ByVal sName As String) As Object
            Dim t = o.GetType()
            Do
                Dim fi = t.GetField(sName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
                If fi IsNot Nothing Then Return fi.GetValue(o)
                t = t.BaseType
            Loop
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            m_Timer.Dispose()
        End Sub
    End Class

End Module
