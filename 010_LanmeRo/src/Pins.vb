''' <summary>
''' Ordered list of component pins, each a EvreniaPin, kept in a VB Collection whose positions start
''' at 1. Each member traps its own errors and reports them through DisplayError, so callers see
''' Nothing or zero, never an exception.
''' </summary>
Friend Class Pins
    Implements System.Collections.IEnumerable

    '-- local variable to hold collection
    Private mCol As New Collection

    ''' <summary>
    ''' Copies every text field into a new EvreniaPin unchanged, including RefDes and GeometryName,
    ''' and appends it at the end. The ByRef arguments are only read. A non-empty sKey already in
    ''' use makes Collection.Add throw; the pin is then not stored, an error box appears and Nothing
    ''' is returned.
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
            objNewMember.RefDes = RefDes

            'If key is not specified do not try to create one
            If Len(sKey) = 0 Then
                ' A pin added without a key can be found only by its position or by For Each.
                mCol.Add(objNewMember)
            Else
                mCol.Add(objNewMember, sKey)
            End If

            'return the object created
            Add = objNewMember

        Catch ex As Exception
            ' Failure to build or store the pin returns Nothing to the caller.
            DisplayError("LanmeRo", "Pins Add")
            Add = Nothing
        End Try


    End Function

    ''' <summary>
    ''' Looks up by 1-based position only, so keys given to Add can't be used here. Position 0 or
    ''' one beyond Count shows an error and returns Nothing.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vntIndexKey As Integer) As EvreniaPin

        Get

            'used to retrieve an element
            Try

                Item = mCol.Item(vntIndexKey)
            Catch ex As Exception
                DisplayError("LanmeRo", "Pins Get Item")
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
                DisplayError("LanmeRo", "Pins Get Count")
                Count = 0
            End Try
        End Get
    End Property


    ''' <summary>
    ''' For Each returns the pins in the order they were added.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        '--this property allows you to enumerate
        'this collection with the For...Each syntax
        GetEnumerator = mCol.GetEnumerator
    End Function

    ''' <summary>
    ''' Removes by 1-based position, and later pins each move down one place. When removing several,
    ''' go from the highest position down so that none is skipped. A position out of range shows an
    ''' error and leaves the list unchanged.
    ''' </summary>
    Public Sub Remove(ByRef vntIndexKey As Integer)
        'used when removing an element from the collection
        'Syntax: x.Remove(xyz)

        Try
            mCol.Remove(vntIndexKey)
        Catch ex As Exception
            DisplayError("LanmeRo", "Pins Remove")
        End Try
    End Sub

    Public Sub New()
    End Sub

End Class
