''' <summary>
''' Drives frmProberDiagnostics as its controls do: the form is made but not shown, controls are
''' set and the handlers that its buttons are joined to are called. Message boxes and file
''' dialogs that a handler opens are answered from a timer (OK, with FileToPick as the file), and
''' their texts are kept in Messages.
''' </summary>
Friend Class FormDriver
    Implements IDisposable

    Public ReadOnly Form As frmProberDiagnostics
    Public ReadOnly Messages As New List(Of String)
    Public FileToPick As String = ""
    Private WithEvents mTimer As New Timer

    Public Sub New(Optional ByVal bMfgMode As Boolean = False)
        Form = New frmProberDiagnostics
        GetType(frmProberDiagnostics).GetField("bMfgMode", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Form, bMfgMode)
        mTimer.Interval = 50
        mTimer.Start()
    End Sub

    Public Function Ctl(Of T)(ByVal sName As String) As T
        Return CType(GetType(frmProberDiagnostics).GetProperty(sName, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(Form, Nothing), T)
    End Function

    Public Function Text(ByVal sName As String) As String
        Return Ctl(Of Control)(sName).Text
    End Function

    Public Sub SetText(ByVal sName As String, ByVal sText As String)
        Ctl(Of Control)(sName).Text = sText
    End Sub

    Public Function Field(ByVal sName As String) As Object
        Return GetType(frmProberDiagnostics).GetField(sName, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Form)
    End Function

    ''' <summary>Raises the click of a button or check box as the user does.</summary>
    Public Sub Click(ByVal sControl As String)
        Dim c As Control = Ctl(Of Control)(sControl)
        If TypeOf c Is CheckBox Then
            CType(c, CheckBox).Checked = Not CType(c, CheckBox).Checked
        Else
            GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {EventArgs.Empty})
        End If
    End Sub

    Public Sub Tick()
        GetType(Timer).GetMethod("OnTick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Ctl(Of Timer)("timerNMCUpdate"), New Object() {EventArgs.Empty})
    End Sub

    Private Sub mTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTimer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If Not f.Modal Then Continue For
            Dim fdOwner As FileDialog = Nothing
            For Each sDialog As String In New String() {"OpenFileDialog1", "SaveFileDialog1"}
                Dim fd As FileDialog = Ctl(Of FileDialog)(sDialog)
                If GetType(FileDialog).GetField("form", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(fd) Is f Then fdOwner = fd
            Next
            If fdOwner IsNot Nothing Then
                ' As the user does: the name typed into the dialog, then its Open/Save button.
                Dim cbName As ComboBox = f.Controls.OfType(Of ComboBox).First(Function(c) c.Visible AndAlso c.DropDownStyle = ComboBoxStyle.DropDown)
                cbName.Text = FileToPick
                Messages.Add("[file dialog] " & FileToPick)
                f.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Open" Or b.Text.Replace("&", "") = "Save").PerformClick()
                Continue For
            Else
                Dim fi As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Messages.Add(If(fi IsNot Nothing, CStr(fi.GetValue(f)), f.Text))
            End If
            f.DialogResult = DialogResult.OK
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mTimer.Stop()
        Try
            Dim gcSerial As Object = Field("gcSerial")
            If gcSerial IsNot Nothing Then CallByName(gcSerial, "SerialClose", CallType.Method)
            Dim pc As Object = Field("gProberController")
            If pc IsNot Nothing Then CallByName(pc, "Close", CallType.Method)
        Catch
        End Try
        Form.Dispose()
    End Sub
End Class
