''' <summary>
''' Holds fiducial pins as EvreniaPin objects in insertion order from position 1; every field,
''' including sizes and coordinates, is kept as a string.
''' </summary>
Friend Class Fiducials
    Implements System.Collections.IEnumerable

    Private mCol As Collection

    ''' <summary>
    ''' Returns the stored pin, or Nothing when building or storing it throws; RefDes is the last
    ''' required argument even though it is assigned first.
    ''' </summary>
    Public Function Add(ByRef PinNumber As String, ByRef GeometryName As String, ByRef Rotation As String, ByRef Side As String, _
                        ByRef PinName As String, ByRef AccessSurface As String, ByRef NetName As String, ByRef NetPotential As String, _
                        ByRef PinFunction As String, ByRef PinDirection As String, ByRef XLoc As String, ByRef YLoc As String, _
                        ByRef XSize As String, ByRef YSize As String, ByRef PadShape As String, ByRef Technology As String, _
                        ByRef DrillSize As String, ByRef Comment As String, ByRef RefDes As String, _
                        Optional ByRef sKey As String = "") As EvreniaPin

        'create a new object
        Dim objNewMember As EvreniaPin

        Try

            objNewMember = New EvreniaPin

            ' Rotation, Side, XLoc, YLoc and Comment are assigned here and again below from the
            ' same arguments, so a change to how one of them is set must be made in both places.
            objNewMember.RefDes = RefDes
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

            ' A duplicate key throws in the collection, so the pin is not stored and the catch
            ' returns Nothing instead of the new object.
            If Len(sKey) = 0 Then
                mCol.Add(objNewMember)
            Else
                mCol.Add(objNewMember, sKey)
            End If

            'return the object created
            Add = objNewMember
            objNewMember = Nothing

        Catch ex As Exception
            DisplayError("LanmeRo", "Fiducials Add")

            Add = Nothing

        End Try


    End Function

    ''' <summary>
    ''' There is no key lookup, so a pin stored under a key is still read by position: with four
    ''' pins, Item(4) is the last and Item(5) yields Nothing after the error report.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vntIndexKey As Integer) As EvreniaPin
        Get

            Try

                Item = mCol(vntIndexKey)

            Catch ex As Exception
                DisplayError("LanmeRo", "Fiducials Get Item")

                Item = Nothing

            End Try
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Try

                'used when retrieving the number of elements in the
                'collection. Syntax: Debug.Print x.Count
                Count = mCol.Count

            Catch ex As Exception
                DisplayError("LanmeRo", "Fiducials Get Count")

                ' A failure here gives 0, the Integer value of Nothing, so it cannot be told apart
                ' from an empty collection.
                Count = Nothing

            End Try
        End Get
    End Property

    ''' <summary>
    ''' Returns the collection's own enumerator, so For Each sees pins in the order they were added.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        'this property allows you to enumerate
        'this collection with the For...Each syntax
        GetEnumerator = mCol.GetEnumerator
    End Function

    ''' <summary>
    ''' Removing shifts later pins down one place, so a loop deleting by rising position skips the
    ''' pin after each one removed.
    ''' </summary>
    Public Sub Remove(ByRef vntIndexKey As Integer)
        'used when removing an element from the collection
        'Syntax: x.Remove(xyz)
        Try

            mCol.Remove(vntIndexKey)

        Catch ex As Exception
            DisplayError("LanmeRo", "Fiducials Remove")

        End Try

    End Sub

    Public Sub New()
        mCol = New Collection
    End Sub

End Class
