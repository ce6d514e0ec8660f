''' <summary>
''' Ordered list of probes, stored as EvreniaPin records in a VB Collection indexed from 1. Failures
''' are shown through DisplayError and never thrown, so callers must check for Nothing or zero.
''' </summary>
Friend Class Probes
    Implements System.Collections.IEnumerable

    '-- local variable to hold collection
    Private mCol As New Collection

    ''' <summary>
    ''' Builds a EvreniaPin from the text fields and appends it. The PinName argument is not stored;
    ''' the pin name is built from RefDes. A duplicate non-empty sKey makes Collection.Add throw, so
    ''' the probe isn't added and Nothing is returned after an error box.
    ''' </summary>
    Public Function Add(ByRef PinNumber As String, ByRef GeometryName As String, ByRef Rotation As String, _
                        ByRef Side As String, ByRef PinName As String, ByRef AccessSurface As String, ByRef NetName As String, _
                        ByRef NetPotential As String, ByRef PinFunction As String, ByRef PinDirection As String, _
                        ByRef XLoc As String, ByRef YLoc As String, ByRef XSize As String, ByRef YSize As String, _
                        ByRef PadShape As String, ByRef Technology As String, ByRef DrillSize As String, _
                        ByRef Comment As String, ByRef RefDes As String, Optional ByRef sKey As String = "") As EvreniaPin

        'create a new object
        Dim objNewMember As EvreniaPin

        Try
            objNewMember = New EvreniaPin()

            'set the properties passed into the method
            objNewMember.PinNumber = PinNumber
            objNewMember.GeometryName = GeometryName
            objNewMember.Rotation = Rotation
            objNewMember.Side = Side
            ' The name comes from RefDes: a RefDes of "12" gives "Probe12", and an empty RefDes
            ' gives just "Probe".
            objNewMember.PinName = "Probe" & RefDes
            objNewMember.AccessSurface = AccessSurface
            objNewMember.NetName = NetName
            objNewMember.NetPotential = NetPotential
            objNewMember.PinFunction = PinFunction
            objNewMember.PinDirection = PinDirection
            objNewMember.XLoc = XLoc
            objNewMember.YLoc = YLoc
            objNewMember.XSize = XSize
            objNewMember.YSize = YSize
            objNewMember.PadShape = PadShape
            objNewMember.Technology = Technology
            objNewMember.DrillSize = DrillSize
            objNewMember.Comment = Comment
            objNewMember.RefDes = RefDes

            'If key is not specified do not try to create one
            If Len(sKey) = 0 Then
                ' Keyless probes can be reached only by position or by enumeration.
                mCol.Add(objNewMember)
            Else
                mCol.Add(objNewMember, sKey)
            End If

            'return the object created
            Add = objNewMember
        Catch ex As Exception
            ' Any failure while building or adding the probe returns Nothing.
            DisplayError("LanmeRo", "Probes Add")
            Add = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Takes a 1-based position, not a key. Position 0 or one past Count shows an error and yields
    ''' Nothing.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vntIndexKey As Integer) As EvreniaPin
        Get

            Try
                'used to retrieve an element
                Item = mCol.Item(vntIndexKey)
            Catch ex As Exception
                DisplayError("LanmeRo", "Probes Get Item")
                Item = Nothing
            End Try
        End Get

    End Property


    Public ReadOnly Property Count() As Integer
        Get

            Try
                'used when retrieving the number of elements in the 
                'collection.
                Count = mCol.Count()
            Catch ex As Exception
                DisplayError("LanmeRo", "Probes Get Count")
                Count = 0
            End Try
        End Get
    End Property


    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        '--this property allows you to enumerate
        'this collection with the For...Each syntax
        GetEnumerator = mCol.GetEnumerator
    End Function

    ''' <summary>
    ''' Removes by 1-based position, and every later probe moves down by one. Removing while
    ''' counting upward skips the probe that moves into the gap. A bad position shows an error and
    ''' removes nothing.
    ''' </summary>
    Public Sub Remove(ByRef vntIndexKey As Integer)
        'used when removing an element from the collection
        'Syntax: x.Remove(xyz)

        Try
            mCol.Remove(vntIndexKey)
        Catch ex As Exception
            DisplayError("LanmeRo", "Probes Remove")
        End Try
    End Sub

    Public Sub New()
    End Sub

End Class
