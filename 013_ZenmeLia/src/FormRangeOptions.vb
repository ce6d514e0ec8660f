Option Strict Off
Option Explicit On

Public Class FormRangeOptions

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Same as the default constructor, but replaces the caption set in the designer with the
    ''' caller's title.
    ''' </summary>
    Public Sub New(ByVal sTitle As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.Text = sTitle
    End Sub

    ''' <summary>
    ''' Each choice is returned as its own DialogResult code, so the caller must decode it: Retry
    ''' means current pin, OK all pins, Ignore all component/nets, Abort all sequences.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If RadioCurrentPin.Checked Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Retry
        ElseIf RadioPins.Checked Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        ElseIf RadioComponentNets.Checked Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Ignore
        ElseIf RadioSequences.Checked Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Abort
        End If

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Cancel stays distinct from the four scope codes that btnOK_Click returns.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

End Class
