''' <summary>
''' Holds the stimulus XML document that FormMain builds and reads. FileCreate starts an empty
''' document with the Stimulus root, FileAddInstrument appends an instrument fragment made in that
''' document, FileWrite saves it; FileRead loads a file, after which FileGetInstrument finds an
''' instrument element by its name.
''' </summary>
Public Class clsXMLFiles

    Private Const RootName As String = "Stimulus"

    ' The document the calls above work on.
    Private xDocument As XmlDocument

    Public Function FileCreate() As XmlDocument
        xDocument = New XmlDocument
        xDocument.AppendChild(xDocument.CreateXmlDeclaration("1.0", "utf-8", Nothing))
        xDocument.AppendChild(xDocument.CreateElement(RootName))
        Return xDocument
    End Function

    Public Sub FileAddInstrument(ByVal xFragment As XmlDocumentFragment)
        If xFragment IsNot Nothing Then xDocument.DocumentElement.AppendChild(xFragment)
    End Sub

    Public Sub FileWrite(ByVal sFilePath As String)
        xDocument.Save(sFilePath)
    End Sub

    Public Function FileRead(ByVal sFilePath As String) As XmlDocument
        xDocument = New XmlDocument
        xDocument.Load(sFilePath)
        Return xDocument
    End Function

    ''' <summary>
    ''' Nothing when the file holds no element of that name; the XmlGet routines then leave their
    ''' tab as it is.
    ''' </summary>
    Public Function FileGetInstrument(ByVal sInstrument As String) As XmlNode
        Return xDocument.DocumentElement.SelectSingleNode(sInstrument)
    End Function

End Class
