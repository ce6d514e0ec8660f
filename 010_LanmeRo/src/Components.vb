''' <summary>
''' Holds EvreniaComponent objects in insertion order from position 1, and unlike the other
''' collections it can also look a member up by its string key.
''' </summary>
Friend Class Components
    Implements System.Collections.IEnumerable

    Private mCol As Collection

    ''' <summary>
    ''' Coordinates, rotation, height and tolerances arrive as strings and are stored as given, with
    ''' no parsing or range check here.
    ''' </summary>
    Public Function Add(ByRef Pins As Pins, ByRef RefDes As String, ByRef DeviceClass As String, ByRef GeometryName As String, _
                        ByRef PartNumber As String, ByRef BoundaryScan As String, ByRef Package As String, ByRef Value As String, _
                        ByRef PTol As String, ByRef NTol As String, ByRef NumberOfPins As String, ByRef XLoc As String, _
                        ByRef YLoc As String, ByRef Rotation As String, ByRef Side As String, ByRef Height As String, _
                        ByRef Test As Boolean, ByRef Comment As String, _
                        Optional ByRef sKey As String = "") As EvreniaComponent

        'create a new object
        Dim objNewMember As EvreniaComponent

        Try

            objNewMember = New EvreniaComponent

            'set the properties passed into the method
            objNewMember.Pins = Pins
            objNewMember.RefDes = RefDes
            objNewMember.DeviceClass = DeviceClass
            objNewMember.GeometryName = GeometryName
            objNewMember.PartNumber = PartNumber
            objNewMember.BoundaryScan = BoundaryScan
            objNewMember.Package = Package
            objNewMember.Value = Value
            objNewMember.PTol = PTol
            objNewMember.NTol = NTol
            objNewMember.NumberOfPins = NumberOfPins
            objNewMember.XLoc = XLoc
            objNewMember.YLoc = YLoc
            objNewMember.Rotation = Rotation
            objNewMember.Side = Side
            objNewMember.Height = Height
            objNewMember.Test = Test
            objNewMember.Comment = Comment
            ' Every new component starts with Exclude set to False, since Add takes no argument
            ' for it.
            objNewMember.Exclude = False

            ' Supplying a key is what lets the string Item below find the component later; a
            ' duplicate key throws, and Add returns Nothing.
            If Len(sKey) = 0 Then
                mCol.Add(objNewMember)
            Else
                mCol.Add(objNewMember, sKey)
            End If

            'return the object created
            Add = objNewMember
            objNewMember = Nothing

        Catch ex As Exception
            DisplayError("LanmeRo", "Components Add")

            Add = Nothing

        End Try

    End Function

    ''' <summary>
    ''' Positional read: Item(1) is the first component added, and 0 or a value above Count reports
    ''' an error and returns Nothing.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vntIndexKey As Integer) As EvreniaComponent
        Get

            Try

                Item = mCol(vntIndexKey)

            Catch ex As Exception
                DisplayError("LanmeRo", "Components Get Item")

                Item = Nothing

            End Try

        End Get
    End Property

    ''' <summary>
    ''' This overload is chosen when the argument is a String, so Item("5") looks up the key "5",
    ''' not the fifth position.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vntIndexKey As String) As EvreniaComponent
        Get

            Try

                ' Checking Contains first turns a missing key into a quiet Nothing with no error
                ' report, whereas a bad position in the Integer overload does report one.
                If mCol.Contains(vntIndexKey) Then
                    Item = mCol(vntIndexKey)
                Else
                    Item = Nothing
                End If

            Catch ex As Exception
                DisplayError("LanmeRo", "Components Get Item")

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
                DisplayError("LanmeRo", "Components Get Count")

                ' Returns 0 on failure, the Integer value of Nothing.
                Count = Nothing

            End Try
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        'this property allows you to enumerate
        'this collection with the For...Each syntax
        GetEnumerator = mCol.GetEnumerator
    End Function

    ''' <summary>
    ''' Only a position can be given, so removing by key needs the position found first; later
    ''' members then move down one place.
    ''' </summary>
    Public Sub Remove(ByRef vntIndexKey As Integer)
        'used when removing an element from the collection
        'Syntax: x.Remove(xyz)

        Try

            mCol.Remove(vntIndexKey)

        Catch ex As Exception
            DisplayError("LanmeRo", "Components Remove")

        End Try

    End Sub

    Public Sub New()
        mCol = New Collection
    End Sub
End Class
