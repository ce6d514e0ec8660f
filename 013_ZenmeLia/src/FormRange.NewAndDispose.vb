Partial Public Class FormRange
    Inherits System.Windows.Forms.Form

#Region " INITIALIZE "

    ''' <summary>
    ''' Callers listen through AddHandler or through a WithEvents field of this form's type, and the
    ''' delegate type fixes the arguments each handler receives.
    ''' </summary>
    Public Event RangeDataChanged As RangeDataChangedEventHandler
    Public Event RangeDelSignature As RangeDelSignatureEventHandler

    ''' <summary>
    ''' Parameterless constructor for plain use: no range number and no edit mode, with the title
    ''' left as InitializeComponent set it.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Mode fields are set only after InitializeComponent, so the controls already exist by the
        ' time any code reads these values.
        m_forEdit = False
        m_RangeNumber = 0
    End Sub
    ''' <summary>
    ''' flag is stored as m_forEdit, and bTracker2800 is assigned only by this constructor; the
    ''' other two constructors leave m_Tracker2800 at its initial value.
    ''' </summary>
    Public Sub New(ByVal flag As Boolean, ByVal sTitle As String, ByVal bTracker2800 As Boolean)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        m_forEdit = flag
        m_Tracker2800 = bTracker2800
        ' The range number is reset to zero here too, so only the RangeNumber constructor ever
        ' gives it a nonzero value.
        m_RangeNumber = 0
        ' The title is replaced only outside edit mode; for example New(False, "Add", True) shows
        ' "Add" as the caption, while New(True, "Add", True) ignores sTitle and keeps the title
        ' from InitializeComponent.
        If Not m_forEdit Then Me.Text = sTitle
    End Sub
    ''' <summary>
    ''' Opens the form on a given range number outside edit mode without touching the title; a
    ''' RangeNumber of 0 leaves the same state as the parameterless constructor.
    ''' </summary>
    Public Sub New(ByVal RangeNumber As Integer)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Explicitly not in edit mode, matching the parameterless constructor.
        m_forEdit = False

        m_RangeNumber = RangeNumber
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call; during finalization other managed
        ' objects may already be gone, so the container is released only in the True case.
        If disposing Then
            ' components holds the designer's container and stays Nothing when no component was
            ' added to it, so the check avoids a null reference here.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Always called, in both the True and False cases, so the base Form releases its window
        ' handle and child controls even when there was no container to dispose.
        MyBase.Dispose(disposing)
    End Sub

#End Region
End Class
