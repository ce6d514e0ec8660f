''' <summary>
''' Ordered collection of EvreniaPin records for vias, optionally keyed, wrapping a Visual Basic
''' Collection. Positions are 1-based as in that Collection, and items stay in insertion order.
''' </summary>
Friend Class Vias
    Implements System.Collections.IEnumerable

    ''' <summary>
    ''' Created in New, so every instance has a collection before Add, Item, Count or Remove can
    ''' run.
    ''' </summary>
    Private mCol As Collection

    ''' <summary>
    ''' Builds a EvreniaPin from the arguments, appends it and returns it. On any failure, such as a
    ''' Nothing RefDes (its Length throws) or a duplicate sKey, it reports the error, returns
    ''' Nothing and adds nothing. The arguments are ByRef, but none is reassigned, so the caller's
    ''' variables are unchanged.
    ''' </summary>
    Public Function Add(ByRef PinNumber As String, ByRef GeometryName As String, ByRef Rotation As String, ByRef Side As String, ByRef PinName As String, ByRef AccessSurface As String, ByRef NetName As String, ByRef NetPotential As String, ByRef PinFunction As String, ByRef PinDirection As String, ByRef XLoc As String, ByRef YLoc As String, ByRef XSize As String, ByRef YSize As String, ByRef PadShape As String, ByRef Technology As String, ByRef DrillSize As String, ByRef Comment As String, ByRef RefDes As String, Optional ByRef sKey As String = "") As EvreniaPin
        Try
            'create a new object
            Dim objNewMember As New EvreniaPin

            ' Pin references must be 8 characters long
            Dim sRefDes As String = RefDes
            ' Pads with leading zeros to five characters, and the VIA prefix then gives eight:
            ' "42" becomes "00042" and then "VIA00042". A RefDes of six or more characters is left
            ' unpadded, which gives a longer name.
            While (sRefDes.Length < 5)
                sRefDes = "0" & sRefDes
            End While
            sRefDes = "VIA" & sRefDes
            objNewMember.RefDes = sRefDes
            objNewMember.GeometryName = GeometryName
            objNewMember.XLoc = XLoc
            objNewMember.YLoc = YLoc
            objNewMember.Rotation = Rotation
            objNewMember.Side = Side
            objNewMember.Comment = Comment

            'set the properties passed into the method
            objNewMember.PinNumber = PinNumber
            objNewMember.Rotation = Rotation
            objNewMember.Side = Side
            objNewMember.PinName = PinName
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

            ' An empty key appends without one, so such an item can be reached only by position or
            ' enumeration.
            If Len(sKey) = 0 Then
                mCol.Add(objNewMember)
            Else
                ' The Collection throws on a key that is already present, which lands in the Catch
                ' below.
                mCol.Add(objNewMember, sKey)
            End If


            'return the object created
            Add = objNewMember
        Catch ex As Exception

            Call DisplayError("LanmeRo", "Vias Add")

            Add = Nothing
        End Try
    End Function


    ''' <summary>
    ''' Takes an Integer, so lookup here is by 1-based position only and not by the key given to
    ''' Add. An index outside 1 to Count is reported and yields Nothing.
    ''' </summary>
    Public Default ReadOnly Property Item(ByVal vntIndexKey As Integer) As EvreniaPin
        Get
            Try
                'used when referencing an element in the collection
                Item = mCol.Item(vntIndexKey)
            Catch ex As Exception

                Call DisplayError("LanmeRo", "Vias Get Item")

                Item = Nothing
            End Try
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            'used when retrieving the number of elements in the
            'collection. Syntax: Debug.Print x.Count
            Try
                Count = mCol.Count()
            Catch ex As Exception

                Call DisplayError("LanmeRo", "Vias Get Count")

                Count = 0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Removes by 1-based position; later items shift down by one, so any index held from before
    ''' the call then refers to a different item.
    ''' </summary>
    Public Sub Remove(ByRef vntIndexKey As Integer)
        Try
            'used when removing an element from the collection
            'Syntax: x.Remove(xyz)

            mCol.Remove(vntIndexKey)
        Catch ex As Exception

            Call DisplayError("LanmeRo", "Vias Remove")

        End Try
    End Sub


    ''' <summary>
    ''' Yields the items as Object in insertion order. Unlike the other members, it has no Try
    ''' around it.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        'this property allows you to enumerate
        'this collection with the For...Each syntax
        GetEnumerator = mCol.GetEnumerator
    End Function


    Public Sub New()
        MyBase.New()
        'creates the collection when this class is created
        mCol = New Collection
    End Sub
End Class
