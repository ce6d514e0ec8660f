Partial Public Class FormComponent
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A Boolean argument selects this overload and an Integer argument selects the next one;
    ''' InitializeComponent runs first in both, so every control exists before the constructor
    ''' returns.
    ''' </summary>
    Public Sub New(ByVal flag As Boolean)

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_forEdit = flag
        ' The order number is always reset here, so New(True) gives editing mode with order number
        ' 0, and New(False) leaves the form in the same state as New(0).
        m_OrderNumber = 0
    End Sub
    ''' <summary>
    ''' The given order number is kept as it is, with no range check, and editing mode is always
    ''' switched off.
    ''' </summary>
    Public Sub New(ByVal OrderNumber As Integer)

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_OrderNumber = OrderNumber
        ' m_forEdit is always False after this constructor, so only the Boolean overload can put
        ' the form into editing mode.
        m_forEdit = False
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container is released only when disposing is True, that is, on an
        ' explicit Dispose call, because during finalization the objects it holds may already have
        ' been collected.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs in both cases, so Form.Dispose still releases the child controls and
        ' the window handle.
        MyBase.Dispose(disposing)
    End Sub

End Class
