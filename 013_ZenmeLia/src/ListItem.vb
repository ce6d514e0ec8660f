''' <summary>
''' Pairs display text with an integer value, so a list control can show the text and give back the
''' number of the chosen item.
''' </summary>
Public Class ListItem

    Private m_Text As String
    Private m_ItemData As Integer
    Public Sub New(ByVal Text As String, ByVal ItemData As Integer)

        m_Text = Text
        m_ItemData = ItemData

    End Sub
    Public Property Text() As String
        Get
            Return m_Text
        End Get
        Set(ByVal Value As String)
            m_Text = Value
        End Set
    End Property
    Public Property ItemData() As Integer
        Get
            Return m_ItemData
        End Get
        Set(ByVal Value As Integer)
            m_ItemData = Value
        End Set
    End Property
    ''' <summary>
    ''' List controls display an item by calling ToString, so only the text is shown.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return m_Text
    End Function
End Class
