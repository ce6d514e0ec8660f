''' <summary>
''' Drives FormMain the way a user does: the form is shown, menu items and buttons are clicked
''' through their own Click events, and the modal file dialogs and About box are answered by a
''' timer while they are open. Each test runs on its own STA thread with a time limit.
''' </summary>
Friend Module FormDriver

    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

    Public Sub RunSta(ByVal body As Action)
        Dim failure As Exception = Nothing
        Dim t As New Thread(Sub()
                                Try
                                    body()
                                Catch ex As Exception
                                    failure = ex
                                End Try
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        If Not t.Join(60000) Then Throw New TimeoutException("The form did not finish (a modal box left open?)")
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    Public Function ShowForm() As FormMain
        Dim f As New FormMain
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>A designer control (Friend WithEvents) or a private field of the form.</summary>
    Public Function Member(Of T)(ByVal f As Object, ByVal sName As String) As T
        Dim p As PropertyInfo = f.GetType().GetProperty(sName, Flags)
        If p IsNot Nothing Then Return CType(p.GetValue(f, Nothing), T)
        Return CType(f.GetType().GetField(sName, Flags).GetValue(f), T)
    End Function

    Public Sub SetField(ByVal f As Object, ByVal sName As String, ByVal value As Object)
        f.GetType().GetField(sName, Flags).SetValue(f, value)
    End Sub

    ''' <summary>Raises the Click event of a button or menu item.</summary>
    Public Sub ClickOn(ByVal item As Object)
        item.GetType().GetMethod("OnClick", Flags, Nothing, New Type() {GetType(EventArgs)}, Nothing).Invoke(item, New Object() {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    Public Sub ClickOn(ByVal f As FormMain, ByVal sName As String)
        ClickOn(Member(Of Object)(f, sName))
    End Sub

    ''' <summary>Types sPath into the next file dialog that opens and confirms it.</summary>
    Public Sub AnswerFileDialog(ByVal dialog As FileDialog, ByVal sPath As String)
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 300}
        AddHandler timer.Tick, Sub()
                                   timer.Stop()
                                   Dim fileName As Control = CType(GetType(FileDialog).GetField("fileNameComboBox", Flags).GetValue(dialog), Control)
                                   fileName.Text = sPath
                                   CType(GetType(FileDialog).GetField("openSaveButton", Flags).GetValue(dialog), Button).PerformClick()
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>Closes the next open form of type T with OK, after handing it to inspect.</summary>
    Public Sub AnswerForm(Of T As Form)(ByVal inspect As Action(Of T))
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 300}
        AddHandler timer.Tick, Sub()
                                   For Each frm As Form In Application.OpenForms
                                       If TypeOf frm Is T Then
                                           timer.Stop()
                                           inspect(CType(frm, T))
                                           frm.DialogResult = DialogResult.OK
                                           Exit For
                                       End If
                                   Next
                               End Sub
        timer.Start()
    End Sub

    Public Function TempXml(ByVal sName As String) As String
        Dim sDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "stimulus-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(sDir)
        Return IO.Path.Combine(sDir, sName)
    End Function

    ''' <summary>File > New through its dialog.</summary>
    Public Sub NewFile(ByVal f As FormMain, ByVal sPath As String)
        AnswerFileDialog(Member(Of SaveFileDialog)(f, "SaveFileDialog1"), sPath)
        ClickOn(f, "NewToolStripMenuItem")
    End Sub

End Module
