''' <summary>
''' Ordered list of EvreniaPin records for holes, wrapped around a VB Collection whose positions
''' start at 1. Every member reports its own errors through DisplayError and does not throw, so
''' callers must check for Nothing or zero.
''' </summary>
Friend Class Holes
    Implements System.Collections.IEnumerable

    '-- local variable to hold collection
    Private mCol As New Collection

    ''' <summary>
    ''' Builds a EvreniaPin from the text fields exactly as given, with no parsing or unit
    ''' conversion, and appends it at the end. The ByRef arguments are only read, never changed. A
    ''' non-empty sKey must be unique: a repeated key makes Collection.Add throw, so nothing is
    ''' added, an error box appears and Nothing is returned.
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
            objNewMember.RefDes = RefDes
            objNewMember.GeometryName = GeometryName
            objNewMember.XLoc = XLoc
            objNewMember.YLoc = YLoc
            objNewMember.Rotation = Rotation
            objNewMember.Side = Side
            objNewMember.Comment = Comment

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

            'If key is not specified do not try to create one
            If Len(sKey) = 0 Then
                ' With no key, the hole can be reached only by its position or by enumeration.
                mCol.Add(objNewMember)
            Else
                mCol.Add(objNewMember, sKey)
            End If

            'return the object created
            Add = objNewMember
        Catch ex As Exception
            ' Any failure in building or adding lands here, and the caller gets Nothing.
            DisplayError("LanmeRo", "Holes Add")
            Add = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Looks up by 1-based position only, so a key passed to Add can't be used here. A position of
    ''' 0, or one past Count, shows an error and yields Nothing.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vntIndexKey As Integer) As EvreniaPin
        Get

            Try
                'used to retrieve an element
                Item = mCol.Item(vntIndexKey)
            Catch ex As Exception
                DisplayError("LanmeRo", "Holes Get Item")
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
                DisplayError("LanmeRo", "Holes Get Count")
                Count = 0
            End Try
        End Get
    End Property


    ''' <summary>
    ''' Enumerates the holes in the order they were added.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        '--this property allows you to enumerate
        'this collection with the For...Each syntax
        GetEnumerator = mCol.GetEnumerator
    End Function

    ''' <summary>
    ''' Removes by 1-based position, and every later hole moves down by one. A loop that removes
    ''' while stepping up through positions therefore skips the hole that moves into the gap. A bad
    ''' position shows an error and leaves the list unchanged.
    ''' </summary>
    Public Sub Remove(ByRef vntIndexKey As Integer)
        'used when removing an element from the collection
        'Syntax: x.Remove(xyz)

        Try
            mCol.Remove(vntIndexKey)
        Catch ex As Exception
            DisplayError("LanmeRo", "Holes Remove")
        End Try
    End Sub

    Public Sub New()
    End Sub

End Class
