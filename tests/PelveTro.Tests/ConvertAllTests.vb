''' <summary>
''' Convert all boards from the board step, as the program joins it: the system is loaded, Select
''' All and Next hand the boards to ConvertBoards and the status form converts each into its own
''' file. The dialogs on the way are answered as a user would: the output folder, a valid name for
''' CPU/X-B.MDB, No to the prober question, OK to the end message.
''' </summary>
<Collection("PelveTro")>
Public Class ConvertAllTests
    Implements IDisposable

    Private ReadOnly m_sRoot As String = Path.Combine(Path.GetTempPath(), "pelvetro_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly m_sSystem As String
    Private ReadOnly m_sFolder As String
    Private ReadOnly m_lstMessages As New List(Of String)

    Public Sub New()
        m_sSystem = LegacySystem.Create(m_sRoot)
        m_sFolder = Path.Combine(m_sRoot, "Boards")
        Directory.CreateDirectory(m_sFolder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(m_sRoot, True)
    End Sub

    ''' <summary>Answers the modal dialog that is open, if any.</summary>
    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not f.Visible Then Continue For
            ' A common dialog is shown by a form that holds the dialog in its owner field.
            Dim fiOwner As FieldInfo = f.GetType().GetField("owner", BindingFlags.Instance Or BindingFlags.NonPublic)
            If TypeOf f Is PelveTro.frmDefaultName Then
                DirectCast(f, PelveTro.frmDefaultName).txtName.Text = "CPU-X-B.MDB"
                DirectCast(f, PelveTro.frmDefaultName).cmdOK.PerformClick()
            ElseIf fiOwner IsNot Nothing AndAlso TypeOf fiOwner.GetValue(f) Is FolderBrowserDialog Then
                DirectCast(fiOwner.GetValue(f), FolderBrowserDialog).SelectedPath = m_sFolder
                f.AcceptButton.PerformClick()
            ElseIf fiOwner IsNot Nothing Then
                m_lstMessages.Add(f.Text)
                f.Close()
            ElseIf f.GetType().Name = "MessageBoxForm" Then
                m_lstMessages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)))
                Dim buttons As List(Of System.Windows.Forms.Button) = f.Controls.OfType(Of System.Windows.Forms.Button)().ToList()
                Dim no As System.Windows.Forms.Button = buttons.FirstOrDefault(Function(b) b.Text.Replace("&", "") = "No")
                If no IsNot Nothing Then no.PerformClick() Else buttons.First().PerformClick()
            End If
        Next
    End Sub

    <Fact>
    Public Sub SelectAllAndNext_ConvertEveryBoardIntoItsOwnFile()
        Dim answerer As New Timer()
        answerer.Interval = 200
        AddHandler answerer.Tick, AddressOf Answer
        ' Main's set-up before the board step.
        GetType(PelveTro.CvtWzd).GetMethod("SetStringConstants", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)
        PelveTro.CvtWzd.bAutomated = False
        PelveTro.CvtWzd.DoAbort = False
        PelveTro.CvtWzd.cb = CodeBase.code4init()
        PelveTro.CvtWzd.cnnDatabase = New ADODB.Connection
        PelveTro.CvtWzd.formBoard = New PelveTro.frmBoard
        PelveTro.CvtWzd.formStatus = New PelveTro.frmStatus
        PelveTro.CvtWzd.formDefaultName = New PelveTro.frmDefaultName
        PelveTro.CvtWzd.db = -1
        PelveTro.CvtWzd.fPath = m_sSystem
        Try
            Assert.Equal(1, PelveTro.CvtWzd.LoadSystem())
            PelveTro.CvtWzd.formBoard.Show()
            answerer.Start()
            PelveTro.CvtWzd.formBoard.cmdSelAll.PerformClick()
            PelveTro.CvtWzd.formBoard.cmdNext.PerformClick()
            answerer.Stop()

            Dim sPrompt As String = "Was the test created with a Dorrovel Prober?"
            Assert.Equal({sPrompt, sPrompt, "Conversion Complete!"}, m_lstMessages.ToArray())
            Assert.False(PelveTro.CvtWzd.formBoard.Visible)
            Assert.Equal({"CPU-X-B.MDB", "PSU-A.MDB"}, Directory.GetFiles(m_sFolder).Select(Function(s) Path.GetFileName(s)).OrderBy(Function(s) s).ToArray())
        Finally
            answerer.Dispose()
            If PelveTro.CvtWzd.cnnDatabase IsNot Nothing AndAlso PelveTro.CvtWzd.cnnDatabase.State = ADODB.ObjectStateEnum.adStateOpen Then PelveTro.CvtWzd.cnnDatabase.Close()
            PelveTro.CvtWzd.formBoard.Dispose()
            PelveTro.CvtWzd.formStatus.Dispose()
            PelveTro.CvtWzd.formDefaultName.Dispose()
            CodeBase.code4initUndo(PelveTro.CvtWzd.cb)
            ' The result name the status form handed back; Mono keeps a key it has read in memory, so
            ' the key goes, and the command-line tests read theirs afresh.
            Registry.CurrentUser.DeleteSubKeyTree("Software\Dorrovel\Workstation 4.3\ConversionDBName", False)
        End Try

        ' Each file holds its own board, with that board's section and components.
        For Each board As Object() In {New Object() {"PSU-A.MDB", "PSU", "A", "Top Side"}, New Object() {"CPU-X-B.MDB", "CPU/X", "B", "Bottom Side"}}
            Dim sMdb As String = Path.Combine(m_sFolder, CStr(board(0)))
            Assert.Equal(New Object() {board(1), board(2)}, ConversionTests.Query(sMdb, "SELECT Name, Revision FROM Board").Single())
            Assert.Equal(board(3), ConversionTests.Query(sMdb, "SELECT Name FROM Sequence").Single()(0))
            Assert.Equal({"U1", "R1"}, ConversionTests.Query(sMdb, "SELECT Name FROM Component ORDER BY OrderNumber").Select(Function(r) r(0)).ToArray())
        Next
    End Sub

End Class
