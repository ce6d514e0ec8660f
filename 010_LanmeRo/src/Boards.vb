''' <summary>
''' Holds EvreniaBoard objects in a Visual Basic Collection, so positions run from 1 to Count in
''' insertion order and any string key must be unique.
''' </summary>
Friend Class Boards
    Implements System.Collections.IEnumerable

    Private mCol As Collection

    ''' <summary>
    ''' Copies the arguments onto a new board, stores it and returns the same reference, so later
    ''' edits through the result show in the collection.
    ''' </summary>
    Public Function Add(ByRef XLocation As Double, ByRef BoardType As String, ByRef RefDes As String, ByRef YLocation As Double, ByRef Rotation As Double, _
                        ByRef Side As String, ByRef XSize As Double, ByRef YSize As Double, Optional ByRef sKey As String = "") As EvreniaBoard

        'create a new object
        Dim objNewMember As EvreniaBoard

        Try

            objNewMember = New EvreniaBoard

            'set the properties passed into the method
            objNewMember.XLocation = XLocation
            objNewMember.BoardType = BoardType
            objNewMember.RefDes = RefDes
            objNewMember.YLocation = YLocation
            objNewMember.Rotation = Rotation
            objNewMember.Side = Side
            objNewMember.XSize = XSize
            objNewMember.YSize = YSize

            ' A key that is already in use makes the Add below throw, so the catch returns Nothing
            ' and no board is stored.
            If Len(sKey) = 0 Then
                mCol.Add(objNewMember)
            Else
                mCol.Add(objNewMember, sKey)
            End If

            'return the object created
            Add = objNewMember
            objNewMember = Nothing

        Catch ex As Exception
            DisplayError("LanmeRo", "Boards Add")

            Add = Nothing

        End Try

    End Function

    ''' <summary>
    ''' After three Adds, Item(1) is the first board, while Item(0) or Item(4) reaches the catch and
    ''' yields Nothing.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vntIndexKey As Integer) As EvreniaBoard
        Get

            Try

                Item = mCol(vntIndexKey)

            Catch ex As Exception
                DisplayError("LanmeRo", "Boards Get Item")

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
                DisplayError("LanmeRo", "Boards Get Count")

                ' Nothing assigned to an Integer gives 0, so a failure reads like an empty
                ' collection.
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
    ''' Removal shifts later boards down one place: deleting item 2 of 5 makes the old item 3 the
    ''' new item 2.
    ''' </summary>
    Public Sub Remove(ByRef vntIndexKey As Integer)
        'used when removing an element from the collection
        'Syntax: x.Remove(xyz)

        Try

            mCol.Remove(vntIndexKey)

        Catch ex As Exception
            DisplayError("LanmeRo", "Boards Remove")

        End Try

    End Sub

    Public Sub New()
        mCol = New Collection
    End Sub


End Class
