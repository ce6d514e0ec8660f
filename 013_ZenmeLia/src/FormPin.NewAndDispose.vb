Imports Microsoft.VisualBasic.ControlChars
Imports Microsoft.VisualBasic

Imports System.Xml.XPath
Imports System.Xml.Xsl

Partial Public Class FormPin
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    ''' <summary>
    ''' Creates every child control through InitializeComponent and then records the caller's flag
    ''' in m_forEdit, so the flag must be supplied when the form is constructed.
    ''' </summary>
    Public Sub New(ByVal flag As Boolean)
        ' The base Form constructor has to run first so that the Form's own state exists before
        ' the designer code adds controls to it.
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' This assignment comes after InitializeComponent, so any handler that fires while the
        ' designer code sets control properties still sees m_forEdit at its default value.
        m_forEdit = flag
    End Sub
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose call; when disposing is
        ' False the call comes from finalization, and those objects may already be gone.
        If disposing Then
            ' components can be Nothing, so it is checked before Dispose is called on it.
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        ' The base Form is disposed on both paths, which releases the window handle and the child
        ' controls even when components is Nothing.
        MyBase.Dispose(disposing)
    End Sub
#End Region

End Class
