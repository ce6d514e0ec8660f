''' <summary>
''' Ordered list of panel holes held as EvreniaPin records inside a VB Collection indexed from 1.
''' Members catch their own errors and report them through DisplayError, so a failed call shows up
''' as Nothing or zero, not as an exception.
''' </summary>
Friend Class PanelHoles
    Implements System.Collections.IEnumerable

    '-- local variable to hold collection
    Private mCol As New Collection

    ''' <summary>
    ''' Fills a new EvreniaPin with the text fields as passed, with no conversion, and appends it.
    ''' The ByRef arguments are read but never written. A non-empty sKey must not already be
    ''' present: a duplicate makes Collection.Add throw, so the hole isn't stored and Nothing is
    ''' returned after an error box.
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
                ' With no key, the hole can be reached only by position or by enumeration.
                mCol.Add(objNewMember)
            Else
                mCol.Add(objNewMember, sKey)
            End If

            'return the object created
            Add = objNewMember
        Catch ex As Exception
            ' Any failure while creating or storing the hole ends here, returning Nothing.
            DisplayError("LanmeRo", "Panel Holes Add")
            Add = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Position lookup only, starting at 1; keys from Add can't be passed. A position of 0 or past
    ''' Count shows an error and yields Nothing.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vntIndexKey As Integer) As EvreniaPin
        Get
            Try
                'used to retrieve an element
                Item = mCol.Item(vntIndexKey)
            Catch ex As Exception
                DisplayError("LanmeRo", "Panel Holes Get Item")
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
                DisplayError("LanmeRo", "Panel Holes Get Count")
                Count = 0
            End Try
        End Get
    End Property


    ''' <summary>
    ''' Enumerates the panel holes in the order they were inserted.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        '--this property allows you to enumerate
        'this collection with the For...Each syntax
        GetEnumerator = mCol.GetEnumerator
    End Function

    ''' <summary>
    ''' Removes by 1-based position, after which every later hole moves down by one. A loop that
    ''' removes while counting upward skips the entry that moves into the gap. A bad position shows
    ''' an error and removes nothing.
    ''' </summary>
    Public Sub Remove(ByRef vntIndexKey As Integer)
        'used when removing an element from the collection
        'Syntax: x.Remove(xyz)
        Try
            mCol.Remove(vntIndexKey)
        Catch ex As Exception
            DisplayError("LanmeRo", "Panel Holes Remove")
        End Try
    End Sub

    Public Sub New()
    End Sub

End Class
