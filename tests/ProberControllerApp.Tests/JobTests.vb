' One stand-in controller serves the whole process, so the tests run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives frmMain as its buttons do, behind the /Mfg gate: the form is made but not shown, the
''' lists are filled as frmMain_Load fills them once the gate has passed, and the button handlers
''' are called.
''' </summary>
Friend Class MainFormDriver
    Implements IDisposable

    ''' <summary>
    ''' The frmMain under test. It is never shown, so its Load handler does not run, and the
    ''' constructor fills the lists instead.
    ''' </summary>
    Public ReadOnly Form As frmMain

    Public Sub New()
        Form = New frmMain
        ' Reads the form's private pcProber field by reflection, so the lists come from the same
        ' controller object the handlers use. Renaming that field breaks every test here.
        Dim pcProber As clsProberController = CType(GetType(frmMain).GetField("pcProber", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Form), clsProberController)
        Ctl(Of ComboBox)("cbController").Items.AddRange(pcProber.GetControllers())
        Ctl(Of ComboBox)("cbCommand").Items.AddRange(pcProber.GetCommands())
    End Sub

    ''' <summary>
    ''' Looks controls up by name as properties, which is how VB exposes WithEvents controls. A
    ''' wrong name finds no property and throws.
    ''' </summary>
    Public Function Ctl(Of T)(ByVal sName As String) As T
        Return CType(GetType(frmMain).GetProperty(sName, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(Form, Nothing), T)
    End Function

    Public Function Text(ByVal sName As String) As String
        Return Ctl(Of Control)(sName).Text
    End Function

    Public Sub SetText(ByVal sName As String, ByVal sText As String)
        Ctl(Of Control)(sName).Text = sText
    End Sub

    ''' <summary>
    ''' Calls a private handler by name, with the form as sender and empty event arguments, so the
    ''' handler must take (Object, EventArgs).
    ''' </summary>
    Public Sub Click(ByVal sHandler As String)
        GetType(frmMain).GetMethod(sHandler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Form, New Object() {Form, EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' The controller is matched by the start of its list text, and the last matching item wins.
    ''' The command and sub-command are set by equality with a list item.
    ''' </summary>
    Public Sub Pick(ByVal sController As String, ByVal sCommand As String, ByVal sSubCommand As String)
        Dim cb As ComboBox = Ctl(Of ComboBox)("cbController")
        For Each o As Object In cb.Items
            If o.ToString.StartsWith(sController) Then cb.SelectedItem = o
        Next
        Ctl(Of ComboBox)("cbCommand").SelectedItem = sCommand
        Ctl(Of ComboBox)("cbSubCommand").SelectedItem = sSubCommand
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Click("btnClose_Click")
        Form.Dispose()
    End Sub
End Class

Public Class JobTests
    <Fact>
    Public Sub Job1_InitShowsVersions_FlushAndClose()
        Using d As New MainFormDriver
            d.Click("btnInit_Click")
            ' The error box is passed as the assertion message, so a failed init shows why.
            Assert.True(d.Text("txtVersions") <> "", d.Text("txtError"))
            Assert.Equal("1.00 : 1.00 [1.00  1.00  1.00  1.00] [1.00  1.00  1.00  1.00]", d.Text("txtVersions"))
            Assert.StartsWith(vbCrLf & "Last Error: ", d.Text("txtError"))
            d.Click("btnFlushUSB_Click")
            d.Click("btnClose_Click")
            Assert.Equal("Message Successful", d.Text("txtError"))
            ' Closed: the next query finds no port.
            d.Click("btnQueryMotor_Click")
            ' After the close, the same controller object reports that it is not open.
            Assert.Contains("USB.Net: Prober controller is not open", d.Text("txtError"))
        End Using
    End Sub

    <Fact>
    Public Sub Job2_ComposeSendShowsSentReturnAndErrors()
        Using d As New MainFormDriver
            d.Click("btnInit_Click")
            ' Timeouts of motor controller 1 set as two fields typed into one box with the [7] button.
            d.Pick("1", "C", "TO")
            d.SetText("txtParamenter1", "500")
            ' The prefix button appends a [7] separator, so the box ends up as 500[7]600 and the
            ' command carries two fields.
            d.Click("btnParameterPrefix_Click")
            d.SetText("txtParamenter1", d.Text("txtParamenter1") & "600")
            d.SetText("txtParamenter2", "")
            d.Click("btnAddToMessage_Click")
            ' Query replaces the parameters with ?, so the second command asks for the timeouts
            ' just set.
            d.Click("btnQuery_Click")
            d.Click("btnAddToMessage_Click")
            Assert.Equal("Motor Controller 1", d.Text("txtController"))
            ' Each command starts with three hex digits that count all its bytes, those digits
            ' included. 0111C[6]TO[7]500[7]600[8] is 3 + 14 = 17 = 0x011, and the query is 11 =
            ' 0x00B. The box shows control bytes as [n] and ends with [0].
            Assert.Equal("0111C[6]TO[7]500[7]600[8]00B1C[6]TO[7]?[8][0]", d.Text("txtMessage"))
            d.Click("btnSend_Click")
            ' What was sent lacks the trailing [0] that the message box shows.
            Assert.Equal("0111C[6]TO[7]500[7]600[8]00B1C[6]TO[7]?[8]", d.Text("txtSent"))
            ' The reply echoes the values just set, then two more fields, then one [CommandOk] per
            ' command.
            Assert.StartsWith("[7]500[7]600[7]0[7]0[", d.Text("txtReturn"))
            Assert.EndsWith("[CommandOk][CommandOk]", d.Text("txtReturn"))
            Assert.Contains("Command Successful" & vbCrLf & "Command Successful" & vbCrLf & "Message Successful", d.Text("txtError"))
            ' The same reply in hex.
            d.Ctl(Of RadioButton)("rbReturnHex").Checked = True
            d.Click("btnSend_Click")
            ' In hex each byte is written without a leading zero: 7 for [7], then 35 30 30 for
            ' 500.
            Assert.StartsWith("7353030", d.Text("txtReturn"))
        End Using
    End Sub

    <Fact>
    Public Sub Job3_MessageToFileAndBack()
        Dim sFile As String = Path.Combine(Path.GetTempPath, "job3.msg")
        Using d As New MainFormDriver
            ' There is no init here: composing and saving a message need no open controller.
            d.Pick("0", "C", "SN")
            d.Click("btnQuery_Click")
            d.Click("btnAddToMessage_Click")
            Dim sMessage As String = d.Text("txtMessage")
            d.SetText("txtFilename", sFile)
            d.Click("btnMessageToFile_Click")
            d.Click("btnClearMessage_Click")
            Assert.Equal("", d.Text("txtMessage"))
            d.Click("btnMessageFromFile_Click")
            Assert.Equal(sMessage, d.Text("txtMessage"))
            ' 3 + 8 = 11 bytes, hence the 00B prefix.
            Assert.Equal("00B0C[6]SN[7]?[8][0]", sMessage)
        End Using
        File.Delete(sFile)
    End Sub

    <Fact>
    Public Sub Job4_WriteReadDeleteSDFile()
        Dim sPC As String = Path.Combine(Path.GetTempPath, "job4.bin")
        Dim sBack As String = Path.Combine(Path.GetTempPath, "job4.back")
        ' Indices 0 to 8000 give an 8001-byte file.
        Dim baData(8000) As Byte
        For i As Integer = 0 To baData.Length - 1
            baData(i) = CByte(i Mod 256)
        Next
        File.WriteAllBytes(sPC, baData)
        Using d As New MainFormDriver
            d.Click("btnInit_Click")
            ' txtFWFilename names the file on the controller's SD card, and txtFilename names the
            ' file on the PC.
            d.SetText("txtFWFilename", "job4.bin")
            d.SetText("txtFilename", sPC)
            d.Click("btnWriteSDFile_Click")
            ' The send log lists a block 2 of 833 bytes.
            Assert.Contains("Block: 2  Size: 833", d.Text("txtSent"))
            d.SetText("txtFilename", sBack)
            d.Click("btnReadSDFile_Click")
            ' The read-back must match byte for byte.
            Assert.Equal(baData, File.ReadAllBytes(sBack))
            d.Click("btnDeleteSDFile_Click")
            Assert.Contains("File Deleted", d.Text("txtSent"))
            d.Click("btnReadSDFile_Click")
            ' After the delete, the same read fails with the cannot-open error.
            Assert.Equal("Hardware Cannot Open File ()", d.Text("txtError"))
        End Using
        File.Delete(sPC)
        File.Delete(sBack)
    End Sub

    <Fact>
    Public Sub Job4_SDFileOnAClosedController_ReportsNothingDeleted()
        Dim sPC As String = Path.Combine(Path.GetTempPath, "job4-closed.bin")
        File.WriteAllBytes(sPC, New Byte() {1, 2, 3})
        ' There is no init here, so both buttons meet a closed controller.
        Using d As New MainFormDriver
            d.SetText("txtFWFilename", "job4.bin")
            d.SetText("txtFilename", sPC)
            d.Click("btnWriteSDFile_Click")
            Assert.DoesNotContain("File Deleted", d.Text("txtSent"))
            Assert.Equal("USB.Net: Prober controller is not open", d.Text("txtError"))
            d.Click("btnDeleteSDFile_Click")
            Assert.DoesNotContain("File Deleted", d.Text("txtSent"))
        End Using
        File.Delete(sPC)
    End Sub

    <Fact>
    Public Sub Job5_CannedEncoderAndMotorQueries()
        Using d As New MainFormDriver
            d.Click("btnInit_Click")
            ' Move motor 2 of controller 2 to 1234, then ask with the canned buttons.
            d.Pick("2", "T", "P")
            ' As the comment above says, X with 1234 moves motor 2 of controller 2.
            d.SetText("txtParamenter1", "X")
            d.SetText("txtParamenter2", "1234")
            d.Click("btnAddToMessage_Click")
            d.Click("btnSend_Click")
            d.Click("btnQueryEncoder2_Click")
            ' The second field holds the new position, 1234.
            Assert.StartsWith("[7]0[7]1234[7]0[7]0[", d.Text("txtReturn"))
            Assert.Contains("Command Successful", d.Text("txtError"))
            d.Click("btnQueryMotor2_Click")
            Assert.StartsWith("[7]0[7]1234[7]0[7]0[", d.Text("txtReturn"))
            d.Click("btnQueryEncoder_Click")
            ' Controller 1's motors were not moved, so only the leading field separator is
            ' checked.
            Assert.StartsWith("[7]", d.Text("txtReturn"))
            d.Click("btnQueryMotor_Click")
            Assert.StartsWith("[7]", d.Text("txtReturn"))
            d.Click("btnQuery_Click")
            ' Query sets the first parameter to ? and clears the second.
            Assert.Equal("?", d.Text("txtParamenter1"))
            Assert.Equal("", d.Text("txtParamenter2"))
        End Using
    End Sub
End Class
