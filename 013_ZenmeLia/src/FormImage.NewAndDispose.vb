Imports ZenmeLia.TaltaRio
Imports ZenmeLia.DorrovelControls
Imports ZenmeLia.DorrovelComponent
Imports ZenmeLia.DorrovelCamera
Imports ZenmeLia.DorrovelPack
Imports ZenmeLia.DorrovelAlign
Imports ZenmeLia.DorrovelMotion
Imports DevExpress.XtraRichEdit.Commands
Imports DevExpress.XtraRichEdit.Commands.Internal
Imports FunctionLibrary

Partial Public Class FormImage
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' The four public settings are plain fields whose only values in this code are these
    ''' initializers; nothing here reads or checks them, so their ranges are kept by whatever code
    ''' assigns them.
    ''' </summary>
    Public gLiveDevice As Integer = -1
    Public gFrameRate As Integer = 5
    Public gDeviceName As String = ""
    Public gFormatName As String = ""

    Public m_ImageTop As Boolean = False
    ''' <summary>
    ''' Declared as Long with a starting value of -1, so code that compares it with an Integer id
    ''' widens the Integer rather than narrowing this value.
    ''' </summary>
    Public m_GridCompId As Long = -1
    Private time As Integer = 0
    ''' <summary>
    ''' Both private fields keep their initial values here, since no method in this code writes to
    ''' them.
    ''' </summary>
    Private bRunning As Boolean = False


    ''' <summary>
    ''' InitializeComponent must run before anything else, because it creates the WithEvents
    ''' controls and connects their Handles clauses; touching a control before this call would find
    ''' Nothing.
    ''' </summary>
    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_FormLoaded = False
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The managed cleanup runs only when disposing is True, the path taken by an explicit
        ' Dispose or Close, because when called from the finalizer the managed objects may already
        ' be gone.
        If disposing Then
            ' The camera preview is stopped before the component container is disposed, so the
            ' grabber still exists when StopPreview is called.
            VideoGrabber1.StopPreview()
            ' components stays Nothing when the designer added no non-visual components, so the
            ' check avoids a null reference.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs on both paths, so the form's own window handle and child controls are
        ' released whether or not disposing is True.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer


End Class
