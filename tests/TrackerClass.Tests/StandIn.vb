<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Test set-up: the tracker stand-in's settings file, and an operator who answers the programs' dialogs.</summary>
Friend Module StandIn

    Friend ReadOnly Property Folder As String
        Get
            Return Path.GetDirectoryName(GetType(LDS.PXIInterface).Assembly.Location)
        End Get
    End Property

    ''' <summary>Puts sLoad across the outputs and starts from a blank device state.</summary>
    Friend Sub Configure(ByVal sLoad As String, Optional ByVal dValue As Double = 1000)
        File.WriteAllText(Path.Combine(Folder, "TrackerStandIn.ini"), "Load=" & sLoad & vbLf & "LoadValue=" & dValue.ToString(Globalization.CultureInfo.InvariantCulture) & vbLf & "StateFile=TrackerStandIn.test.state" & vbLf)
        File.Delete(Path.Combine(Folder, "TrackerStandIn.test.state"))
    End Sub

    <Runtime.InteropServices.DllImport("__Internal")>
    Private Function mono_runtime_set_main_args(ByVal argc As Integer, ByVal argv() As String) As Integer
    End Function

    ''' <summary>Makes Command() read the given words, as a program started with them does.</summary>
    Friend Sub SetCommandLine(ByVal saArgs() As String)
        mono_runtime_set_main_args(saArgs.Length, saArgs)
    End Sub

End Module

''' <summary>
''' Answers frmPrompt with the given readings in turn and presses OK on message boxes, from a timer that
''' ticks inside the modal loop, so no test waits on an operator.
''' </summary>
Friend Class BenchOperator
    Implements IDisposable

    Private WithEvents tmrAnswer As New Timer With {.Interval = 50}
    Private ReadOnly qAnswers As Queue(Of String)
    Friend ReadOnly Seen As New List(Of String)
    ''' <summary>What the operator does before pressing OK on a message box (Seen then holds its title).</summary>
    Friend BeforeOk As Action
    ''' <summary>What the operator reads on a prompt before typing the answer.</summary>
    Friend BeforeAnswer As Action(Of frmPrompt)

    Friend Sub New(ByVal ParamArray sAnswers() As String)
        qAnswers = New Queue(Of String)(sAnswers)
        tmrAnswer.Start()
    End Sub

    Private Sub tmrAnswer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrAnswer.Tick
        For Each fOpen As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
            If Not fOpen.Visible Then Continue For
            If TypeOf fOpen Is frmPrompt Then
                Dim fPrompt As frmPrompt = DirectCast(fOpen, frmPrompt)
                Seen.Add(fPrompt.Text)
                If BeforeAnswer IsNot Nothing Then BeforeAnswer(fPrompt)
                fPrompt.txtPrompt.Text = If(qAnswers.Count > 0, qAnswers.Dequeue(), "")
                fPrompt.cmdOk.PerformClick()
            ElseIf fOpen.Modal Then
                Seen.Add(fOpen.Text)
                If BeforeOk IsNot Nothing Then BeforeOk()
                Dim btnOk As Button = fOpen.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = "OK" OrElse b.Text.Replace("&", "") = "Yes")
                If btnOk IsNot Nothing Then btnOk.PerformClick() Else fOpen.Close()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        tmrAnswer.Stop()
        tmrAnswer.Dispose()
    End Sub

End Class
