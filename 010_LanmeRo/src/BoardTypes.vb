''' <summary>
''' Holds EvreniaBoardType objects in insertion order from position 1, each one referring to the
''' component, via, test point, probe, fiducial and hole collections handed to Add.
''' </summary>
Friend Class BoardTypes
    Implements System.Collections.IEnumerable

    Private mCol As Collection

    ''' <summary>
    ''' The collection arguments go onto the new member's properties as they are, and nothing here
    ''' checks them for Nothing.
    ''' </summary>
    Public Function Add(ByRef BoardID As String, ByRef Components As Components, ByRef Vias As Vias, ByRef TestPoints As TestPoints, ByRef Probes As Probes, _
                        ByRef Fiducials As Fiducials, ByRef Holes As Holes, Optional ByRef sKey As String = "") As EvreniaBoardType

        'create a new object
        Dim objNewMember As EvreniaBoardType

        Try

            objNewMember = New EvreniaBoardType

            'set the properties passed into the method
            objNewMember.BoardID = BoardID
            objNewMember.Components = Components
            objNewMember.Vias = Vias
            objNewMember.TestPoints = TestPoints
            objNewMember.Probes = Probes
            objNewMember.Fiducials = Fiducials
            objNewMember.Holes = Holes

            ' With an empty key the member is reachable only by position; a repeated key throws,
            ' and Add returns Nothing without storing it.
            If Len(sKey) = 0 Then
                mCol.Add(objNewMember)
            Else
                mCol.Add(objNewMember, sKey)
            End If

            'return the object created
            Add = objNewMember
            objNewMember = Nothing

        Catch ex As Exception
            DisplayError("LanmeRo", "Board Types Add")

            Add = Nothing

        End Try

    End Function

    ''' <summary>
    ''' Only positional lookup exists here, so a key given to Add serves just to reject duplicates;
    ''' position 0 or anything above Count gives Nothing after the error report.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vntIndexKey As Integer) As EvreniaBoardType
        Get

            Try

                Item = mCol(vntIndexKey)

            Catch ex As Exception
                DisplayError("LanmeRo", "Board Types Get Item")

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
                DisplayError("LanmeRo", "Board Types Get Count")

                ' A failed count returns 0 because Nothing converts to the Integer default.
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
    ''' Takes a position, not a key; members after it move down one place, so remove from the
    ''' highest position first when deleting several.
    ''' </summary>
    Public Sub Remove(ByRef vntIndexKey As Integer)
        'used when removing an element from the collection
        'Syntax: x.Remove(xyz)

        Try

            mCol.Remove(vntIndexKey)

        Catch ex As Exception
            DisplayError("LanmeRo", "Board Types Remove")

        End Try

    End Sub

    Public Sub New()
        mCol = New Collection
    End Sub


End Class
