Imports VB = Microsoft.VisualBasic
Friend Class frmMoreInfo
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		' A form created directly becomes the shared instance only while DefInstance is building
		' it, or when this form's type declares the assembly's entry point. The empty Catch
		' absorbs the exception raised when there is no entry point.
		If m_vb6FormDefInstance Is Nothing Then
			If m_InitializingDefInstance Then
				m_vb6FormDefInstance = Me
			Else
				Try
					If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
						m_vb6FormDefInstance = Me
					End If
				Catch
				End Try
			End If
		End If
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	Public Shared Property DefInstance() As frmMoreInfo
		Get
			' A new form is created when none exists or the last one was disposed, for example
			' after it was closed. The flag is set around New so the constructor stores the new
			' form as the shared instance.
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmMoreInfo()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set
			m_vb6FormDefInstance = Value
		End Set
	End Property
	'Making the form non-creatable and global eliminates the need for an instance variable
	Private Shared m_vb6FormDefInstance As frmMoreInfo
	Private Shared m_InitializingDefInstance As Boolean
#End Region
	Private Sub frmMoreInfo_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated, MyBase.Shown
		On Error GoTo CatchError
		Dim sPath, sTitle As String
		' Tag must hold a file path before the form is shown. LoadFile reads it as rich text when the
		' form is shown and each time it activates, so the box's contents are replaced by the file
		' each time. A missing path or a file that is not valid RTF raises an error, which is handled
		' at CatchError.
		sPath = Me.Tag
		RichTextBox1.LoadFile(sPath)
		Exit Sub
CatchError:
		sTitle = "More Info Form Load"
		' Only fixed strings are passed to DisplayError, so the user sees where the failure
		' happened but not its cause.
		DisplayError("LanmeRo", sTitle)
		Exit Sub
	End Sub
    Private Sub frmMoreInfo_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo CatchError
        Exit Sub
CatchError:
        Dim sTitle As String
        sTitle = "More Info Form Load"
        DisplayError("LanmeRo", sTitle)
        Exit Sub
    End Sub
End Class
