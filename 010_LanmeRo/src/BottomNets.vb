''' <summary>
''' Holds EvreniaNet entries, each pairing a net name and pin name with an X/Y point, in insertion
''' order from position 1.
''' </summary>
Friend Class BottomNets
    Implements System.Collections.IEnumerable

    Private mCol As Collection

    ''' <summary>
    ''' Returns the stored object itself, or Nothing when building or storing it fails, so callers
    ''' must check the result before use.
    ''' </summary>
    Public Function Add(ByRef NetName As String, ByRef PinName As String, ByRef XLocation As Double, ByRef YLocation As Double, _
                        Optional ByRef sKey As String = "") As EvreniaNet

        'create a new object
        Dim objNewMember As EvreniaNet

        Try

            objNewMember = New EvreniaNet

            'set the properties passed into the method
            objNewMember.NetName = NetName
            objNewMember.PinName = PinName
            objNewMember.XLocation = XLocation
            objNewMember.YLocation = YLocation

            ' Keyed storage lets the collection refuse a second entry with the same key; that
            ' refusal throws, lands in the catch and yields Nothing.
            If Len(sKey) = 0 Then
                mCol.Add(objNewMember)
            Else
                mCol.Add(objNewMember, sKey)
            End If

            'return the object created
            Add = objNewMember
            objNewMember = Nothing

        Catch ex As Exception
            DisplayError("LanmeRo", "Bottom Nets Add")

            Add = Nothing

        End Try

    End Function

    ''' <summary>
    ''' Reads by position only: with two nets stored, Item(2) is the second and Item(3) reports an
    ''' error and returns Nothing.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vntIndexKey As Integer) As EvreniaNet
        Get
            Try

                Item = mCol(vntIndexKey)

            Catch ex As Exception
                DisplayError("LanmeRo", "Bottom Nets Get Item")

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
                DisplayError("LanmeRo", "Bottom Nets Get Count")

                Count = Nothing

            End Try
        End Get
    End Property

    ''' <summary>
    ''' Not wrapped in Try, so it yields the nets in insertion order, and an empty collection simply
    ''' gives no iterations.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        'this property allows you to enumerate
        'this collection with the For...Each syntax
        GetEnumerator = mCol.GetEnumerator
    End Function

    ''' <summary>
    ''' An out-of-range position is reported and ignored, leaving the collection as it was.
    ''' </summary>
    Public Sub Remove(ByRef vntIndexKey As Integer)
        'used when removing an element from the collection
        'Syntax: x.Remove(xyz)

        Try

            mCol.Remove(vntIndexKey)

        Catch ex As Exception
            DisplayError("LanmeRo", "Bottom Nets Remove")

        End Try

    End Sub

    Public Sub New()
        mCol = New Collection
    End Sub

End Class
