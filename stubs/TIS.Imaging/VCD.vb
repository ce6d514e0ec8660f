' Stand-in for the TIS.Imaging VCD property tree (device properties by category, item, element and interface):
' only the members 003_ProberSquaring calls, holding the Lens / Focus item of a camera with one-push focus.

''' <summary>Identifiers of VCD items, elements and interfaces.</summary>
Public NotInheritable Class VCDIDs
    Public Const VCDID_Focus As String = "Focus"
    Public Const VCDElement_Value As String = "Value"
    Public Const VCDElement_OnePush As String = "OnePush"
    Public Const VCDElement_OnePushRunning As String = "OnePushRunning"
    Public Const VCDElement_AutoRoiEnable As String = "AutoRoiEnable"
    Public Const VCDElement_AutoRoiLeft As String = "AutoRoiLeft"
    Public Const VCDElement_AutoRoiRight As String = "AutoRoiRight"
    Public Const VCDElement_AutoRoiTop As String = "AutoRoiTop"
    Public Const VCDElement_AutoRoiBottom As String = "AutoRoiBottom"
    Public Const VCDInterface_Range As String = "Range"
    Public Const VCDInterface_Switch As String = "Switch"
    Public Const VCDInterface_Button As String = "Button"
End Class

''' <summary>An interface of a property element.</summary>
Public MustInherit Class VCDPropertyInterface
End Class

''' <summary>
''' This class is empty here, so a range interface that is found has no value and no limits to read
''' or set, unlike the library's range interface, which has Value, RangeMin and RangeMax.
''' </summary>
Public Class VCDRangeProperty
    Inherits VCDPropertyInterface
End Class

''' <summary>
''' This class is empty here, with no switch state to read or set, unlike the library's switch
''' interface.
''' </summary>
Public Class VCDSwitchProperty
    Inherits VCDPropertyInterface
End Class

''' <summary>
''' This class is empty here, with no push to start one-push focus, unlike the library's button
''' interface.
''' </summary>
Public Class VCDButtonProperty
    Inherits VCDPropertyInterface
End Class

''' <summary>An element of a property item, with its interfaces by identifier.</summary>
Public Class VCDPropertyElement
    Private ReadOnly m_Interfaces As New Dictionary(Of String, VCDPropertyInterface)

    Friend Sub New(ByVal sInterface As String, ByVal Interface1 As VCDPropertyInterface)
        m_Interfaces(sInterface) = Interface1
    End Sub

    Public Function FindInterface(ByVal sInterface As String) As VCDPropertyInterface
        Dim result As VCDPropertyInterface = Nothing
        m_Interfaces.TryGetValue(sInterface, result)
        Return result
    End Function
End Class

''' <summary>The elements of a property item.</summary>
Public Class VCDPropertyElements
    Private ReadOnly m_Elements As New Dictionary(Of String, VCDPropertyElement)

    Friend Sub Add(ByVal sElement As String, ByVal Element As VCDPropertyElement)
        m_Elements(sElement) = Element
    End Sub

    Public Function FindElement(ByVal sElement As String) As VCDPropertyElement
        Dim result As VCDPropertyElement = Nothing
        m_Elements.TryGetValue(sElement, result)
        Return result
    End Function
End Class

''' <summary>A device property such as Focus.</summary>
Public Class VCDPropertyItem
    Private ReadOnly m_sName As String
    Private ReadOnly m_Elements As New VCDPropertyElements

    Friend Sub New(ByVal sName As String)
        m_sName = sName
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return m_sName
        End Get
    End Property

    Public ReadOnly Property Elements As VCDPropertyElements
        Get
            Return m_Elements
        End Get
    End Property
End Class

''' <summary>Item identifiers by category.</summary>
Public Class VCDCategoryMap
    Private ReadOnly m_Categories As New Dictionary(Of String, List(Of String))

    Friend Sub Add(ByVal sCategory As String, ByVal sItem As String)
        If Not m_Categories.ContainsKey(sCategory) Then m_Categories(sCategory) = New List(Of String)
        m_Categories(sCategory).Add(sItem)
    End Sub

    Public ReadOnly Property Categories As String()
        Get
            Return New List(Of String)(m_Categories.Keys).ToArray()
        End Get
    End Property

    Public Function ItemsInCategory(ByVal sCategory As String) As String()
        If Not m_Categories.ContainsKey(sCategory) Then Return New String() {}
        Return m_Categories(sCategory).ToArray()
    End Function
End Class

''' <summary>The properties of the open device.</summary>
Public Class VCDPropertyItems
    Private ReadOnly m_Map As New VCDCategoryMap
    Private ReadOnly m_Items As New Dictionary(Of String, VCDPropertyItem)

    Friend Sub New()
        Dim focus As New VCDPropertyItem("Focus")
        focus.Elements.Add(VCDIDs.VCDElement_Value, New VCDPropertyElement(VCDIDs.VCDInterface_Range, New VCDRangeProperty))
        focus.Elements.Add(VCDIDs.VCDElement_OnePush, New VCDPropertyElement(VCDIDs.VCDInterface_Button, New VCDButtonProperty))
        focus.Elements.Add(VCDIDs.VCDElement_OnePushRunning, New VCDPropertyElement(VCDIDs.VCDInterface_Switch, New VCDSwitchProperty))
        focus.Elements.Add(VCDIDs.VCDElement_AutoRoiEnable, New VCDPropertyElement(VCDIDs.VCDInterface_Switch, New VCDSwitchProperty))
        For Each sRoi As String In New String() {VCDIDs.VCDElement_AutoRoiLeft, VCDIDs.VCDElement_AutoRoiRight, VCDIDs.VCDElement_AutoRoiTop, VCDIDs.VCDElement_AutoRoiBottom}
            focus.Elements.Add(sRoi, New VCDPropertyElement(VCDIDs.VCDInterface_Range, New VCDRangeProperty))
        Next
        m_Items(VCDIDs.VCDID_Focus) = focus
        m_Map.Add("Lens", VCDIDs.VCDID_Focus)
    End Sub

    Public ReadOnly Property CategoryMap As VCDCategoryMap
        Get
            Return m_Map
        End Get
    End Property

    Public Function FindItem(ByVal sItem As String) As VCDPropertyItem
        Dim result As VCDPropertyItem = Nothing
        m_Items.TryGetValue(sItem, result)
        Return result
    End Function
End Class
