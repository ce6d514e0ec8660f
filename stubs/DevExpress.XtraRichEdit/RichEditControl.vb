' Stand-in for the rich-text editor control (DevExpress.XtraRichEdit.RichEditControl) over the Windows Forms RichTextBox; only the members ZenmeLia calls.

Namespace DevExpress.XtraRichEdit

    Public Enum RichEditViewType
        Simple = 0
        Draft = 1
    End Enum

    ''' <summary>The editor: a RichTextBox whose Document gives the text as RTF.</summary>
    Public Class RichEditControl
        Inherits RichTextBox

        Public ReadOnly Property Document As API.Native.Document
        Public Property ActiveViewType As RichEditViewType = RichEditViewType.Simple

        Public Sub New()
            Document = New API.Native.Document(Me)
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraRichEdit.API.Native

    Public Class Document
        Private ReadOnly m_Editor As RichEditControl

        Friend Sub New(ByVal editor As RichEditControl)
            m_Editor = editor
        End Sub

        ''' <summary>The content as RTF; text that is not RTF is taken as plain text.</summary>
        Public Property RtfText As String
            Get
                Return m_Editor.Rtf
            End Get
            Set(ByVal value As String)
                If value IsNot Nothing AndAlso value.TrimStart().StartsWith("{\rtf", StringComparison.Ordinal) Then
                    Try
                        m_Editor.Rtf = value
                        Exit Property
                    Catch ex As ArgumentException
                    End Try
                End If
                m_Editor.Text = If(value, "")
            End Set
        End Property

        ''' <summary>The number of characters in the document.</summary>
        Public ReadOnly Property Length As Integer
            Get
                Return m_Editor.TextLength
            End Get
        End Property
    End Class
End Namespace
