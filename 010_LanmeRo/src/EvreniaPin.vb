''' <summary>
''' Holds one pin's or via's record, with every attribute kept as the text it was given. No property
''' parses, validates or converts its value, so coordinates, sizes, rotation and drill size must be
''' converted by whoever reads them. Each property is a getter and setter pair over one private
''' field, wrapped in Try so that a failure is reported through DisplayError instead of being
''' thrown.
''' </summary>
Friend Class EvreniaPin
    'local variable(s) to hold property value(s)
    Private mvarPinNumber As String 'local copy
    ''' <summary>
    ''' Backs the GeometryName property rather than a property of its own name; no other member of
    ''' the class reads or writes it.
    ''' </summary>
    Private mvarDeviceClass As String 'local copy
    Private mvarRotation As String 'local copy
    Private mvarSide As String 'local copy
    Private mvarPinName As String 'local copy
    Private mvarAccessSurface As String 'local copy
    Private mvarNetName As String 'local copy
    Private mvarNetPotential As String 'local copy
    Private mvarPinFunction As String 'local copy
    Private mvarPinDirection As String 'local copy
    ''' <summary>
    ''' Coordinates and sizes are strings, so their units, decimal separator and number format are
    ''' whatever the writer supplied.
    ''' </summary>
    Private mvarXLoc As String 'local copy
    Private mvarYLoc As String 'local copy
    Private mvarXSize As String 'local copy
    Private mvarYSize As String 'local copy
    Private mvarPadShape As String 'local copy
    Private mvarTechnology As String 'local copy
    Private mvarDrillSize As String 'local copy
    Private mvarComment As String 'local copy
    ''' <summary>
    ''' Unlike the other fields, Vias.Add fills this with a VIA-prefixed, zero-padded name built
    ''' from its argument rather than the raw value.
    ''' </summary>
    Private mvarRefDes As String

    ''' <summary>
    ''' Every field starts as Nothing, so this getter, like all the others, returns Nothing until
    ''' its setter has run; the empty string in the Catch is returned only when the Try itself
    ''' fails.
    ''' </summary>
    Public Property RefDes() As String

        Get
            Try
                RefDes = mvarRefDes
            Catch ex As Exception

                ' The error is reported and the getter falls back to an empty string without
                ' rethrowing, so a caller reading the value gets no exception from this block.
                Call DisplayError("LanmeRo", "Evrenia Net Get Ref Des")

                RefDes = ""
            End Try

        End Get
        Set(ByVal Value As String)
            Try
                mvarRefDes = Value
            Catch ex As Exception

                ' A failed assignment is reported but not rethrown, leaving the previous value in
                ' place; the caller gets no other signal.
                Call DisplayError("LanmeRo", "Evrenia Net Let Ref Des")

            End Try

        End Set
    End Property

    ''' <summary>
    ''' Free text carried with the record; nothing in this class or in Vias reads it back.
    ''' </summary>
    Public Property Comment() As String
        Get
            Try
                Comment = mvarComment
            Catch ex As Exception

                Call DisplayError("LanmeRo", "Evrenia Net Get Comment")

                Comment = ""
            End Try

        End Get
        Set(ByVal Value As String)
            Try
                mvarComment = Value
            Catch ex As Exception

                Call DisplayError("LanmeRo", "Evrenia Net Let Comment")

            End Try

        End Set
    End Property

    ''' <summary>
    ''' Stored as given, including an empty string or Nothing, so a consumer must decide what a
    ''' missing drill size means.
    ''' </summary>
    Public Property DrillSize() As String
        Get
            Try
                DrillSize = mvarDrillSize
            Catch ex As Exception

                Call DisplayError("LanmeRo", "Evrenia Net Get Drill Size")

                DrillSize = ""
            End Try

        End Get
        Set(ByVal Value As String)
            Try
                mvarDrillSize = Value
            Catch ex As Exception

                Call DisplayError("LanmeRo", "Evrenia Net Let Drill Size")

            End Try

        End Set
    End Property

    ''' <summary>
    ''' The technology value is kept verbatim, with no check against any set of allowed values.
    ''' </summary>
    Public Property Technology() As String
        Get
            Try
                Technology = mvarTechnology
            Catch ex As Exception

                Call DisplayError("LanmeRo", "Evrenia Net Get Technology")

                Technology = ""
            End Try

        End Get
        Set(ByVal Value As String)
            Try
                mvarTechnology = Value
            Catch ex As Exception

                Call DisplayError("LanmeRo", "Evrenia Net Let Technology")

            End Try

        End Set
    End Property

    ''' <summary>
    ''' The shape name is stored verbatim; the pad's dimensions are held separately in XSize and
    ''' YSize.
    ''' </summary>
    Public Property PadShape() As String
        Get
            Try
                PadShape = mvarPadShape
            Catch ex As Exception

                Call DisplayError("LanmeRo", "Evrenia Net Get Pad Shape")

                PadShape = ""
            End Try

        End Get
        Set(ByVal Value As String)
            Try
                mvarPadShape = Value
            Catch ex As Exception

                Call DisplayError("LanmeRo", "Evrenia Net Let Pad Shape")

            End Try

        End Set
    End Property

    ''' <summary>
    ''' Pad extent along Y, kept apart from XSize so a non-square pad keeps both dimensions as text.
    ''' </summary>
    Public Property YSize() As String
        Get
            Try
                YSize = mvarYSize
            Catch ex As Exception

                Call DisplayError("LanmeRo", "Evrenia Net Get Y Size")

                YSize = ""
            End Try

        End Get
        Set(ByVal Value As String)
            Try
                mvarYSize = Value
            Catch ex As Exception

                Call DisplayError("LanmeRo", "Evrenia Net Let Y Size")

            End Try

        End Set
    End Property

    ''' <summary>
    ''' Pad extent along X; Vias.Add always sets it together with YSize from the same call.
    ''' </summary>
    Public Property XSize() As String
        Get
            Try
                XSize = mvarXSize
            Catch ex As Exception
                Call DisplayError("LanmeRo", "Evrenia Net Get X Size")

                XSize = ""
            End Try

        End Get
        Set(ByVal Value As String)
            Try
                mvarXSize = Value
            Catch ex As Exception
                Call DisplayError("LanmeRo", "Evrenia Net Let X Size")

            End Try

        End Set
    End Property

    ''' <summary>
    ''' Vertical placement; Vias.Add writes it alongside XLoc, so a via created there always gets
    ''' both coordinates from one call.
    ''' </summary>
    Public Property YLoc() As String
        Get
            Try
                YLoc = mvarYLoc
            Catch ex As Exception

                Call DisplayError("LanmeRo", "Evrenia Net Get Y Loc")

                YLoc = ""
            End Try

        End Get
        Set(ByVal Value As String)
            Try
                mvarYLoc = Value
            Catch ex As Exception

                Call DisplayError("LanmeRo", "Evrenia Net Let Y Loc")

            End Try

        End Set
    End Property

    ''' <summary>
    ''' Horizontal placement as text, paired with YLoc; no origin, offset or unit is applied here.
    ''' </summary>
    Public Property XLoc() As String
        Get
            Try
                XLoc = mvarXLoc
            Catch ex As Exception

                Call DisplayError("LanmeRo", "Evrenia Net Get X Loc")

                XLoc = ""
            End Try

        End Get
        Set(ByVal Value As String)
            Try
                mvarXLoc = Value
            Catch ex As Exception

                Call DisplayError("LanmeRo", "Evrenia Net Let X Loc")

            End Try

        End Set
    End Property

    ''' <summary>
    ''' Direction text is stored as given; nothing in this class relates it to PinFunction.
    ''' </summary>
    Public Property PinDirection() As String
        Get
            Try
                PinDirection = mvarPinDirection
            Catch ex As Exception

                Call DisplayError("LanmeRo", "Evrenia Net Get Pin Direction")

                PinDirection = ""
            End Try

        End Get
        Set(ByVal Value As String)
            Try
                mvarPinDirection = Value
            Catch ex As Exception

                Call DisplayError("LanmeRo", "Evrenia Net Let Pin Direction")

            End Try

        End Set
    End Property

    ''' <summary>
    ''' Function text for the pin, stored verbatim and independent of PinDirection.
    ''' </summary>
    Public Property PinFunction() As String
        Get
            Try
                PinFunction = mvarPinFunction
            Catch ex As Exception

                Call DisplayError("LanmeRo", "Evrenia Net Get Pin Function")

                PinFunction = ""
            End Try

        End Get
        Set(ByVal Value As String)
            Try
                mvarPinFunction = Value
            Catch ex As Exception

                Call DisplayError("LanmeRo", "Evrenia Net Let Pin Function")

            End Try

        End Set
    End Property

    ''' <summary>
    ''' Potential is kept as text next to NetName, with no link between the two checked here.
    ''' </summary>
    Public Property NetPotential() As String
        Get
            Try
                NetPotential = mvarNetPotential
            Catch ex As Exception

                Call DisplayError("LanmeRo", "Evrenia Net Get Net Potential")

                NetPotential = ""
            End Try

        End Get
        Set(ByVal Value As String)
            Try
                mvarNetPotential = Value
            Catch ex As Exception

                Call DisplayError("LanmeRo", "Evrenia Net Let Net Potential")

            End Try

        End Set
    End Property

    ''' <summary>
    ''' The net name is stored verbatim, so nets that differ only by case or spacing remain distinct
    ''' strings.
    ''' </summary>
    Public Property NetName() As String
        Get
            Try
                NetName = mvarNetName
            Catch ex As Exception

                Call DisplayError("LanmeRo", "Evrenia Net Get Net Name")

                NetName = ""
            End Try

        End Get
        Set(ByVal Value As String)
            Try
                mvarNetName = Value
            Catch ex As Exception

                Call DisplayError("LanmeRo", "Evrenia Net Let Net Name")

            End Try

        End Set
    End Property

    ''' <summary>
    ''' Access surface is stored separately from Side, and the class does not compare the two.
    ''' </summary>
    Public Property AccessSurface() As String
        Get
            Try
                AccessSurface = mvarAccessSurface
            Catch ex As Exception

                Call DisplayError("LanmeRo", "Evrenia Net Get Access Surface")

                AccessSurface = ""
            End Try

        End Get
        Set(ByVal Value As String)
            Try
                mvarAccessSurface = Value
            Catch ex As Exception

                Call DisplayError("LanmeRo", "Evrenia Net Let Access Surface")

            End Try

        End Set
    End Property

    ''' <summary>
    ''' The pin name is independent of PinNumber; either can be set without the other.
    ''' </summary>
    Public Property PinName() As String
        Get
            Try
                PinName = mvarPinName
            Catch ex As Exception

                Call DisplayError("LanmeRo", "Evrenia Net Get Pin Name")

                PinName = ""
            End Try

        End Get
        Set(ByVal Value As String)
            Try
                mvarPinName = Value
            Catch ex As Exception

                Call DisplayError("LanmeRo", "Evrenia Net Let Pin Name")

            End Try

        End Set
    End Property

    ''' <summary>
    ''' Board side as text; Vias.Add sets this from its Side argument.
    ''' </summary>
    Public Property Side() As String
        Get
            Try
                Side = mvarSide
            Catch ex As Exception

                Call DisplayError("LanmeRo", "Evrenia Net Get Side")

                Side = ""
            End Try

        End Get
        Set(ByVal Value As String)
            Try
                mvarSide = Value
            Catch ex As Exception

                Call DisplayError("LanmeRo", "Evrenia Net Let Side")

            End Try

        End Set
    End Property

    ''' <summary>
    ''' Rotation stays a string, so an angle such as 90 or 90.0 keeps whichever spelling it arrived
    ''' with.
    ''' </summary>
    Public Property Rotation() As String
        Get
            Try
                Rotation = mvarRotation
            Catch ex As Exception

                Call DisplayError("LanmeRo", "Evrenia Net Get Rotation")

                Rotation = ""
            End Try

        End Get
        Set(ByVal Value As String)
            Try
                mvarRotation = Value
            Catch ex As Exception

                Call DisplayError("LanmeRo", "Evrenia Net Let Rotation")

            End Try

        End Set
    End Property

    ''' <summary>
    ''' Reads and writes mvarDeviceClass, so the geometry name is the only value that field holds.
    ''' </summary>
    Public Property GeometryName() As String
        Get
            Try
                GeometryName = mvarDeviceClass
            Catch ex As Exception

                Call DisplayError("LanmeRo", "Evrenia Net Get Geometry Name")

                GeometryName = ""
            End Try

        End Get
        Set(ByVal Value As String)
            Try
                mvarDeviceClass = Value
            Catch ex As Exception

                Call DisplayError("LanmeRo", "Evrenia Net Let Geometry Name")

            End Try

        End Set
    End Property

    ''' <summary>
    ''' Stored as a string, so pin numbers with leading zeros or letters keep their exact text.
    ''' </summary>
    Public Property PinNumber() As String
        Get
            Try
                PinNumber = mvarPinNumber
            Catch ex As Exception

                Call DisplayError("LanmeRo", "Evrenia Net Get Pin Number")

                PinNumber = ""
            End Try

        End Get
        Set(ByVal Value As String)
            Try
                mvarPinNumber = Value
            Catch ex As Exception

                Call DisplayError("LanmeRo", "Evrenia Net Let Pin Number")

            End Try

        End Set
    End Property
End Class
