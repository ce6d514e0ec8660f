''' <summary>
''' Ordered list of panel fiducials, each stored as a EvreniaPin, wrapped around a VB Collection
''' with positions starting at 1. Failures are shown through DisplayError and never thrown, so
''' results of Nothing or zero must be checked.
''' </summary>
Friend Class PanelFiducials
    Implements System.Collections.IEnumerable

    '-- local variable to hold collection
    Private mCol As New Collection

    ''' <summary>
    ''' Copies every text field into a new EvreniaPin unchanged and appends it at the end. The ByRef
    ''' arguments are only read. A key that is already in the list makes Collection.Add throw; the
    ''' fiducial is then not stored, an error box appears and Nothing is returned.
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
            objNewMember.PinNumber = PinNumber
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
                ' A fiducial added without a key can be found only by position or by For Each.
                mCol.Add(objNewMember)
            Else
                mCol.Add(objNewMember, sKey)
            End If

            'return the object created
            Add = objNewMember
        Catch ex As Exception
            ' The caller gets Nothing for any failure during building or adding.
            DisplayError("LanmeRo", "Panel Fiducials Add")
            Add = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Takes a 1-based position, not a key, so a key given to Add doesn't help here. A position of
    ''' 0 or greater than Count shows an error and returns Nothing.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vntIndexKey As Integer) As EvreniaPin
        Get
            Try
                'used to retrieve an element
                Item = mCol.Item(vntIndexKey)
            Catch ex As Exception
                DisplayError("LanmeRo", "Panel Fiducials Get Item")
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
                DisplayError("LanmeRo", "Panel Fiducials Get Count")
                Count = 0
            End Try
        End Get
    End Property


    ''' <summary>
    ''' For Each visits the fiducials in the order they were added.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        '--this property allows you to enumerate
        'this collection with the For...Each syntax
        GetEnumerator = mCol.GetEnumerator
    End Function

    ''' <summary>
    ''' Removes by 1-based position, and every later fiducial moves down one place. To remove
    ''' several, work from the highest position down so that no entry is skipped. An out-of-range
    ''' position shows an error and changes nothing.
    ''' </summary>
    Public Sub Remove(ByRef vntIndexKey As Integer)
        'used when removing an element from the collection
        'Syntax: x.Remove(xyz)
        Try
            mCol.Remove(vntIndexKey)
        Catch ex As Exception
            DisplayError("LanmeRo", "Panel Fiducials Remove")
        End Try
    End Sub

    Public Sub New()
    End Sub

End Class
