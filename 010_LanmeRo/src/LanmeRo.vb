Option Strict Off
Option Explicit On

Imports System.Math
Imports System.Windows.Forms.MessageBox
Imports HWShared
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports System.Drawing


#Region "boards"
''' <summary>
''' Stores the results of a Evrenia fixture import in plain containers. EvreniaBoard records one
''' board placement. EvreniaBoardType owns the collections for one board type, and its getters
''' create each collection on first read, so an importer can add members without null checks.
''' TestPoints and TopNets each wrap a Microsoft.VisualBasic.Collection, and their Add builds the
''' member object, stores it under an optional key and returns it. No member lets an exception
''' escape: each reports it through DisplayError and hands back a neutral value such as 0, an empty
''' string or Nothing, so callers must test results rather than catch.
''' </summary>
Friend Class EvreniaBoard
    ''' <summary>
    ''' The backing fields start at 0 or Nothing. Until a property is set, a String getter returns
    ''' Nothing, not an empty string; the empty string is returned only when the Try fails.
    ''' </summary>
    Private mvarXLocation As Double 'local copy
    Private mvarBoardType As String 'local copy
    ''' <summary>
    ''' mvarID backs the RefDes property, and no property is named ID.
    ''' </summary>
    Private mvarID As String 'local copy
    Private mvarYLocation As Double 'local copy
    Private mvarRotation As Double 'local copy
    Private mvarSide As String 'local copy
    Private mvarXSize As Double 'local copy
    Private mvarYSize As Double 'local copy

    ''' <summary>
    ''' Every property here follows one pattern. The field is copied in or out inside a Try; on an
    ''' exception DisplayError gets the "LanmeRo" title and a label naming the member, and a
    ''' getter returns 0.0 or "" instead of throwing.
    ''' </summary>
    Public Property YSize() As Double
        Get
            Try
                YSize = mvarYSize
            Catch ex As Exception
                Call DisplayError("LanmeRo", "Board Get YSize")
                YSize = 0.0#
            End Try
        End Get
        Set(ByVal value As Double)
            Try
                mvarYSize = value
            Catch ex As Exception
                Call DisplayError("LanmeRo", "Board Set YSize")
            End Try
        End Set
    End Property

    Public Property XSize() As Double
        Get
            Try
                XSize = mvarXSize
            Catch ex As Exception
                Call DisplayError("LanmeRo", "Board Get XSize")
                XSize = 0.0#
            End Try
        End Get
        Set(ByVal value As Double)
            Try
                mvarXSize = value
            Catch ex As Exception
                Call DisplayError("LanmeRo", "Board Set XSize")
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Side is free text and is not checked against any fixed set of values.
    ''' </summary>
    Public Property Side() As String
        Get
            Try
                Side = mvarSide
            Catch ex As Exception
                Call DisplayError("LanmeRo", "Board Get Side")
                Side = ""
            End Try
        End Get
        Set(ByVal value As String)
            Try
                mvarSide = value
            Catch ex As Exception
                Call DisplayError("LanmeRo", "Board Set Side")
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Rotation is stored exactly as given, with no wrap into a 0–360 range, so a value of 450
    ''' stays 450.
    ''' </summary>
    Public Property Rotation() As Double
        Get
            Try
                Rotation = mvarRotation
            Catch ex As Exception
                Call DisplayError("LanmeRo", "Board Get Rotation")
                Rotation = 0.0#
            End Try
        End Get
        Set(ByVal value As Double)
            Try
                mvarRotation = value
            Catch ex As Exception
                Call DisplayError("LanmeRo", "Board Set Rotation")
            End Try
        End Set
    End Property

    Public Property YLocation() As Double
        Get
            Try
                YLocation = mvarYLocation
            Catch ex As Exception
                Call DisplayError("LanmeRo", "Board Get Ylocation")
                YLocation = 0.0#
            End Try
        End Get
        Set(ByVal value As Double)
            Try
                mvarYLocation = value
            Catch ex As Exception
                Call DisplayError("LanmeRo", "Board Set Ylocation")
            End Try
        End Set
    End Property

    ''' <summary>
    ''' RefDes reads and writes mvarID.
    ''' </summary>
    Public Property RefDes() As String
        Get
            Try
                RefDes = mvarID
            Catch ex As Exception
                Call DisplayError("LanmeRo", "Board Get RefDes")
                RefDes = ""
            End Try
        End Get
        Set(ByVal value As String)
            Try
                mvarID = value
            Catch ex As Exception
                Call DisplayError("LanmeRo", "Board Set RefDes")
            End Try
        End Set
    End Property

    Public Property BoardType() As String
        Get
            Try
                BoardType = mvarBoardType
            Catch ex As Exception
                Call DisplayError("LanmeRo", "Board Get Board Type")
                BoardType = ""
            End Try
        End Get
        Set(ByVal value As String)
            Try
                mvarBoardType = value
            Catch ex As Exception
                Call DisplayError("LanmeRo", "Board Set Board Type")
            End Try
        End Set
    End Property

    Public Property XLocation() As Double
        Get
            Try
                XLocation = mvarXLocation
            Catch ex As Exception
                Call DisplayError("LanmeRo", "Board Get XLocation")
                XLocation = 0.0#
            End Try
        End Get
        Set(ByVal value As Double)
            Try
                mvarXLocation = value
            Catch ex As Exception
                Call DisplayError("LanmeRo", "Board Set XLocation")
            End Try
        End Set
    End Property

End Class
#End Region
#Region "Board Type"
''' <summary>
''' Groups the collections of one board type under a BoardID. A board placement stores its own
''' BoardType string, and this class holds no position data.
''' </summary>
Friend Class EvreniaBoardType
    Private mvarBoardID As String 'local copy
    Private mvarComponents As Components 'local copy
    Private mvarVias As Vias 'local copy
    Private mvarTestPoints As TestPoints 'local copy
    Private mvarFiducials As Fiducials 'local copy
    Private mvarHoles As Holes 'local copy
    ''' <summary>
    ''' Like the other collection fields, mvarProbes stays Nothing until the Probes getter first
    ''' runs.
    ''' </summary>
    Private mvarProbes As Probes

    ''' <summary>
    ''' Every read returns the same stored instance, so members added through the returned object
    ''' stay with this board type.
    ''' </summary>
    Public Property Probes() As Probes
        Get
            Try
                ' Lazy creation: the first read builds an empty Probes, so callers never receive
                ' Nothing unless the Try fails.
                If mvarProbes Is Nothing Then
                    mvarProbes = New Probes
                End If
                Probes = mvarProbes
            Catch ex As Exception
                Call DisplayError("LanmeRo", "Boards Type Get Probes")
                Probes = Nothing
            End Try
        End Get
        Set(ByVal value As Probes)
            ' Assigning Nothing is accepted. The next read then builds a fresh empty Probes, so
            ' callers see the earlier contents as gone.
            Try
                mvarProbes = value
            Catch ex As Exception
                Call DisplayError("LanmeRo", "Boards Type Set Probes")
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Uses the same lazy create-on-read pattern as Probes, and assigning Nothing likewise yields
    ''' an empty Holes on the next read.
    ''' </summary>
    Public Property Holes() As Holes
        Get
            Try
                If mvarHoles Is Nothing Then
                    mvarHoles = New Holes
                End If
                Holes = mvarHoles
            Catch ex As Exception
                Call DisplayError("LanmeRo", "Boards Type Get Holes")
                Holes = Nothing
            End Try
        End Get
        Set(ByVal value As Holes)
            Try
                mvarHoles = value
            Catch ex As Exception
                Call DisplayError("LanmeRo", "Boards Type Set Holes")
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Uses the same lazy pattern, so a board type with no fiducials still returns an empty
    ''' Fiducials collection whose Count can be read.
    ''' </summary>
    Public Property Fiducials() As Fiducials
        Get
            Try
                If mvarFiducials Is Nothing Then
                    mvarFiducials = New Fiducials
                End If
                Fiducials = mvarFiducials
            Catch ex As Exception
                Call DisplayError("LanmeRo", "Boards Type Get Fiducials")
                Fiducials = Nothing
            End Try
        End Get
        Set(ByVal value As Fiducials)
            Try
                mvarFiducials = value
            Catch ex As Exception
                Call DisplayError("LanmeRo", "Boards Type Set Fiducials")
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Lazily creates the TestPoints wrapper, whose constructor builds the inner Collection, so Add
    ''' can be called on the first read.
    ''' </summary>
    Public Property TestPoints() As TestPoints
        Get
            Try
                If mvarTestPoints Is Nothing Then
                    mvarTestPoints = New TestPoints
                End If
                TestPoints = mvarTestPoints
            Catch ex As Exception
                Call DisplayError("LanmeRo", "Boards Type Get Test Points")
                TestPoints = Nothing
            End Try
        End Get
        Set(ByVal value As TestPoints)
            Try
                mvarTestPoints = value
            Catch ex As Exception
                Call DisplayError("LanmeRo", "Boards Type Set Test Points")
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Uses the same lazy pattern for Vias.
    ''' </summary>
    Public Property Vias() As Vias
        Get
            Try
                If mvarVias Is Nothing Then
                    mvarVias = New Vias
                End If
                Vias = mvarVias
            Catch ex As Exception
                Call DisplayError("LanmeRo", "Boards Type Get Vias")
                Vias = Nothing
            End Try
        End Get
        Set(ByVal value As Vias)
            Try
                mvarVias = value
            Catch ex As Exception
                Call DisplayError("LanmeRo", "Boards Type Set Vias")
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Uses the same lazy pattern for Components.
    ''' </summary>
    Public Property Components() As Components
        Get
            Try
                If mvarComponents Is Nothing Then
                    mvarComponents = New Components
                End If
                Components = mvarComponents
            Catch ex As Exception
                Call DisplayError("LanmeRo", "Boards Type Get Components")
                Components = Nothing
            End Try
        End Get
        Set(ByVal value As Components)
            Try
                mvarComponents = value
            Catch ex As Exception
                Call DisplayError("LanmeRo", "Boards Type Set Components")
            End Try
        End Set
    End Property

    ''' <summary>
    ''' BoardID has no default: it returns Nothing until it is set, and "" only if the Try fails.
    ''' </summary>
    Public Property BoardID() As String
        Get
            'used when retrieving value of a property, on the right side of an assignment.
            Try
                BoardID = mvarBoardID
            Catch ex As Exception
                Call DisplayError("LanmeRo", "Boards Type Get Board ID")
                BoardID = ""
            End Try
        End Get
        Set(ByVal value As String)
            'used when assigning a value to the property, on the left side of an assignment.
            Try
                mvarBoardID = value
            Catch ex As Exception
                Call DisplayError("LanmeRo", "Boards Type Let Board ID")
            End Try
        End Set
    End Property

End Class
#End Region
#Region "Test points"
''' <summary>
''' Keeps test-point pins in a VB Collection, where positions are 1-based and keys are optional and
''' compared without regard to case.
''' </summary>
Friend Class TestPoints
    Implements System.Collections.IEnumerable
    'local variable to hold collection
    Private mCol As Microsoft.VisualBasic.Collection

    ''' <summary>
    ''' Every field arrives as a String and is copied onto a new EvreniaPin. The parameters are
    ''' ByRef, but Add never assigns them, so the caller's variables keep their values.
    ''' </summary>
    Public Function Add(ByRef PinNumber As String, ByRef GeometryName As String, ByRef Rotation As String, _
            ByRef Side As String, ByRef PinName As String, ByRef AccessSurface As String, _
            ByRef NetName As String, ByRef NetPotential As String, ByRef PinFunction As String, _
            ByRef PinDirection As String, ByRef XLoc As String, ByRef YLoc As String, _
            ByRef XSize As String, ByRef YSize As String, ByRef PadShape As String, _
            ByRef Technology As String, ByRef DrillSize As String, ByRef Comment As String, _
            ByRef RefDes As String, Optional ByRef sKey As String = "") As EvreniaPin
        'create a new object
        Try
            ' Each call builds a separate pin object, and no existing member is ever updated in
            ' place.
            Dim objNewMember As EvreniaPin
            objNewMember = New EvreniaPin

            'set the properties passed into the method
            objNewMember.RefDes = RefDes
            objNewMember.GeometryName = GeometryName
            objNewMember.XLoc = XLoc
            objNewMember.YLoc = YLoc
            objNewMember.Rotation = Rotation
            objNewMember.Side = Side
            objNewMember.Comment = Comment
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

            ' An omitted or empty key stores the pin without a key. With sKey "TP1" the pin goes
            ' under "TP1", and a later Add with "TP1" or "tp1" throws inside Collection.Add; the
            ' duplicate is then caught, reported and not stored.
            If Len(sKey) = 0 Then
                mCol.Add(objNewMember)
            Else
                mCol.Add(objNewMember, sKey)
            End If

            'return the object created
            Add = objNewMember
        Catch ex As Exception
            ' On any failure, including a duplicate key, the new pin is discarded and Nothing is
            ' returned, so callers must test the result before using it.
            Call DisplayError("LanmeRo", "TestPoints Add")
            Add = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Items are looked up only by 1-based position, because the parameter is an Integer. Item(1)
    ''' is the first pin added, while Item(0) or Item(Count + 1) reports an error and returns
    ''' Nothing.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vntIndexKey As Integer) As EvreniaPin
        Get
            'used when referencing an element in the collection
            Try
                Item = mCol.Item(vntIndexKey)
            Catch ex As Exception
                Call DisplayError("LanmeRo", "TestPoints Get Item")
                Item = Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' An empty collection gives 0. The fallback of 0 on an error cannot be told apart from a truly
    ''' empty list.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            'used when retrieving the number of elements in the
            'collection.
            Try
                Count = mCol.Count
            Catch ex As Exception
                Call DisplayError("LanmeRo", "TestPoints Get Count")
                Count = 0
            End Try
        End Get
    End Property


    ''' <summary>
    ''' This method is not wrapped in a Try. It gives For Each the members in insertion order, typed
    ''' as Object.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = mCol.GetEnumerator
    End Function


    ''' <summary>
    ''' Removal is by position, and later members shift down. With five pins, Remove(2) makes the
    ''' old third pin Item(2) and leaves Count at 4, so removing by ascending index in a loop skips
    ''' the pin after each removal.
    ''' </summary>
    Public Sub Remove(ByRef vntIndexKey As Integer)
        'used when removing an element from the collection
        Try
            mCol.Remove(vntIndexKey)
        Catch ex As Exception
            Call DisplayError("LanmeRo", "TestPoints Remove")
        End Try
    End Sub

    ''' <summary>
    ''' The inner Collection is built here, so Add, Count and enumeration work on a new instance,
    ''' with Count starting at 0.
    ''' </summary>
    Public Sub New()
        'creates the collection when this class is created
        mCol = New Microsoft.VisualBasic.Collection
    End Sub

End Class
#End Region
#Region "Top Nets"
''' <summary>
''' Keeps net records as EvreniaNet objects, using the same keyed 1-based Collection wrapper as
''' TestPoints.
''' </summary>
Friend Class TopNets
    Implements System.Collections.IEnumerable
    'local variable to hold collection
    Private mCol As Microsoft.VisualBasic.Collection

    ''' <summary>
    ''' Unlike TestPoints.Add, the coordinates here are Doubles, and only the net name, pin name and
    ''' position are copied onto the new EvreniaNet.
    ''' </summary>
    Public Function Add(ByRef NetName As String, ByRef PinName As String, ByRef XLocation As Double, ByRef YLocation As Double, Optional ByRef sKey As String = "") As EvreniaNet
        'create a new object
        Try
            Dim objNewMember As EvreniaNet
            objNewMember = New EvreniaNet

            'set the properties passed into the method
            objNewMember.NetName = NetName
            objNewMember.PinName = PinName
            objNewMember.XLocation = XLocation
            objNewMember.YLocation = YLocation

            ' A blank key adds without a key, and a repeated key, compared without regard to case,
            ' fails in Collection.Add and is caught below.
            If Len(sKey) = 0 Then
                mCol.Add(objNewMember)
            Else
                mCol.Add(objNewMember, sKey)
            End If

            'return the object created
            Add = objNewMember
        Catch ex As Exception
            ' Returns Nothing after reporting the error, so the net is not stored and callers must
            ' check the result.
            Call DisplayError("LanmeRo", "Top Nets Add")
            Add = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Lookup is by 1-based position only; a position outside 1 to Count reports an error and
    ''' returns Nothing.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vntIndexKey As Integer) As EvreniaNet
        Get
            'used when referencing an element in the collection
            Try
                Item = mCol.Item(vntIndexKey)
            Catch ex As Exception
                Call DisplayError("LanmeRo", "Top Nets Get Item")
                Item = Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Returns 0 for an empty list and also when the Try fails.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            'used when retrieving the number of elements in the
            'collection.
            Try
                Count = mCol.Count
            Catch ex As Exception
                Call DisplayError("LanmeRo", "Top Nets Get Count")
                Count = 0
            End Try
        End Get
    End Property


    ''' <summary>
    ''' Not wrapped in a Try; enumerates the nets in the order they were added.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = mCol.GetEnumerator
    End Function


    ''' <summary>
    ''' Removal is by position, so every later net moves down one place and Count drops by one.
    ''' </summary>
    Public Sub Remove(ByRef vntIndexKey As Integer)
        'used when removing an element from the collection
        Try
            mCol.Remove(vntIndexKey)
        Catch ex As Exception
            Call DisplayError("LanmeRo", "Top Nets Remove")
        End Try
    End Sub

    ''' <summary>
    ''' Creates the inner Collection so that the wrapper can be used as soon as it is constructed.
    ''' </summary>
    Public Sub New()
        'creates the collection when this class is created
        mCol = New Microsoft.VisualBasic.Collection
    End Sub

End Class

#End Region
